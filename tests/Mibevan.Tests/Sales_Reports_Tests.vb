' Drives the sales, payment, receipt, voucher, chit, estimate, return, order and session report
' screens end to end. Rows are written straight into the tables or saved through FrmOutAdjust;
' then each report menu is opened through Back_Office, its date pickers are set, it is refreshed
' with F5, a leaf of its report bar tree is selected, and rows are read from the report's table.
' Report_Rows carries that path for most tests, while With_Ledgers, With_Sales and
' With_Customer_Bill insert shared rows, run the test body and delete the rows in a Finally block,
' so cleanup runs even when an assertion fails. Every inserted key is Code or an offset of it, so
' the tests that share a table use distinct keys. Some tests change globals such as
' Installed_Business_Type, Inst_Module_SalesMan and Cfg_Central_Collection and set them back in
' Finally.
Imports Xunit
Imports Mibevan

''' <summary>
''' The report screens of sales (FrmRep_Sales) and payments (FrmRep_Payment) against the SQL Server stand-in: the
''' rows a sale, receipt or voucher save writes, then the report opened from FrmMain, shown for its day (F5) and read
''' back from the report its report bar shows. The rows a test adds are removed again.
''' </summary>
Public Class Sales_Reports_Tests

    ''' <summary>
    ''' Base key for every row the tests insert. Offsets keep tests apart: +1 is the till ledger, +2
    ''' the distributor, +3 to +6 and +11 customers or documents, +7 and +8 the two sales bills, +9
    ''' the session, +10 the bill-wise customer, salesman, coupon and wallet, +12 and +13 the return
    ''' and order. The chit receipts use Code * 10 + 1 and + 2, which is 9878511 and 9878512.
    ''' </summary>
    Private Const Code As Long = 987851

    ''' <summary>
    ''' The shared constructor runs once, before the first test of the class. It builds the main
    ''' form that Open_Menu opens the screens from.
    ''' </summary>
    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    ''' <summary>Opens menu Menu_Id, shows today's rows (F5), picks entry Node of its report bar and returns the report's rows that fit Filter; Prepare, if given, works the screen before F5.</summary>
    Private Shared Function Report_Rows(ByVal Menu_Id As Integer, ByVal Node As String, ByVal Filter As String, Optional ByVal Day As Date = Nothing, Optional ByVal Prepare As Action(Of Form) = Nothing) As DataRow()
        ' The form is disposed in the Finally block whether the assertions pass or throw. The rows
        ' are selected before that, inside the Using block.
        Dim Frm As Form = Back_Office.Open_Menu(Menu_Id)
        Try
            ' The closer gathers the text of each message shown while the screen works. The
            ' assertion below turns any such message into a failure that shows its text.
            Using Closer As New Modal_Closer
                ' Day is a Date, so Nothing is its default value and the comparison is true only
                ' when no day was passed. In that case no picker is touched and the screen keeps
                ' its own default range. Otherwise From and To both take Day, so the report covers
                ' that single day; for example, 15 Jan 2020 gives a range of 15 Jan to 15 Jan.
                For Each Dtp As String In If(Day = Nothing, {}, {"DtpFromDt", "DtpToDt"})
                    ' The pickers are reached by reflection as non-public instance properties, so
                    ' this helper works for any report form type without a cast.
                    CType(Frm.GetType().GetProperty(Dtp, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), DateTimePicker).Value = Day
                Next
                ' Prepare runs after the dates are set and before F5, so any filter it picks is in
                ' place when the report is refreshed.
                If Prepare IsNot Nothing Then Prepare(Frm)
                Back_Office.Type_Key(Frm, Nothing, Keys.F5)
                Dim Tree As TreeView = CType(Frm.GetType().GetProperty("Tv_RepBar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), TreeView)
                ' Nodes.Find searches the whole tree. When a key matches both a branch and a leaf,
                ' First with no child nodes picks the leaf. The report is read from the form right
                ' after the selection changes, so this assignment is what brings up the report for
                ' that node.
                Tree.SelectedNode = Tree.Nodes.Find(Node, True).First(Function(N) N.Nodes.Count = 0)
                ' Report is read as a public property, so no binding flags are passed here, unlike
                ' the pickers and the tree.
                Dim Rep As ZendeNo.Bp_Report = CType(Frm.GetType().GetProperty("Report").GetValue(Frm), ZendeNo.Bp_Report)
                ' This is checked before the rows are read, so a failing report reports its
                ' message rather than a missing row.
                Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
                ' Filter is a DataTable.Select expression, and an empty string selects every row.
                ' The callers then use Single or Empty to check the number of matching rows.
                Return Rep.Report_View.Table.Select(Filter)
            End Using
        Finally
            Frm.Dispose()
        End Try
    End Function

    ''' <summary>The cash tender row of payment Paym_No, as the tender screen writes it.</summary>
    Private Shared Sub Insert_Cash(ByVal Tran_Type As Integer, ByVal Tran_No As Long, ByVal Paym_No As Long, ByVal Amount As Decimal)
        ' The payment number is the key the receipt rows point to. The chit test passes each
        ' chit's own number here, so the chit's Chit_Paym_Ref_No finds this row.
        Con.Execute_Params("Insert into Tran_Paym_Dtl (Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_No, Bill_Paym_TenderType, Bill_Paym_Amount, User_Id, Ctr_Code) values (@P0, @P1, @P2, 1, @P3, 'admin', 'Serve')",
                           Tran_Type, Tran_No, Paym_No, Amount)
    End Sub

    <Fact>
    Public Sub Chit_Report_Sums_The_Receipts_Of_The_Day_By_Chit_And_Customer()
        ' The customer and the chit both take key Code, and the receipts below use it as both
        ' Chit_Code and Chit_Cust_Code.
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status) values (@P0, 'CR987851', 'Test chit report customer', 1)", Code)
        Con.Execute_Params("Insert into Mast_Chit (Chit_Code, Chit_Name, Chit_ID, Chit_Amount, Chit_Status) values (@P0, 'Test chit 987851', 'TC987851', 1000, 1)", Code)
        Try
            ' Two chit receipts of today, 500 and 300 in cash (the rows FrmOutAdjust's chit save writes).
            For Each Receipt In {({1L, 500D}), ({2L, 300D})}
                ' Parameters map as follows: @P0 and @P3 are the chit number (Code * 10 + 1 or +
                ' 2), @P1 is Code, @P2 is today and @P4 is the amount. The array literal mixes
                ' Long and Decimal, so its elements are Decimal and the numbers are computed in
                ' Decimal.
                Con.Execute_Params("Insert into Tran_Chit_Head (Chit_No, Chit_Code, Chit_Cust_Code, Chit_Date, Chit_RefNo, Chit_Paym_Ref_No, Chit_Amount, User_Id, Ctr_Code) values (@P0, @P1, @P1, @P2, @P0, @P3, @P4, 'admin', 'Serve')",
                                   Code * 10 + Receipt(0), Code, Today, Code * 10 + Receipt(0), Receipt(1))
                ' The tender row takes the chit number as both its transaction number and its
                ' payment number, which ties it to Chit_Paym_Ref_No.
                Insert_Cash(0, Code * 10 + Receipt(0), Code * 10 + Receipt(0), Receipt(1))
            Next
            ' Menu 12003's month summary must hold exactly one row for the test chit, with 500 +
            ' 300 = 800 both in total and in cash.
            Dim Month_Row As DataRow = Report_Rows(12003, "ChitMonSum", "Chit_Name = 'Test chit 987851'").Single
            Assert.Equal({800.0, 800.0}, {Val(Month_Row("Chit_Amount") & ""), Val(Month_Row("Cash") & "")})
            ' The by-customer summary sums the same two receipts to 800 under the test customer's
            ' name.
            Dim Cust_Row As DataRow = Report_Rows(12003, "ChitLedSum", "Chit_Name = 'Test chit 987851'").Single
            Assert.Equal("Test chit report customer", Cust_Row("Cust_Name") & "")
            Assert.Equal(800.0, Val(Cust_Row("Chit_Amount") & ""))
            ' The detail lists one row per receipt. Its amounts are sorted before the comparison,
            ' so the report's row order does not matter.
            Assert.Equal({300.0, 500.0}, Report_Rows(12003, "ChitDetail", "Chit_Name = 'Test chit 987851'").Select(Function(R) Val(R("Chit_Amount") & "")).OrderBy(Function(A) A))
        Finally
            ' Tender rows go first, then the chit receipts, the chit and finally the customer, the
            ' reverse of the order they were inserted in.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (@P0, @P1)", Code * 10 + 1, Code * 10 + 2)
            Con.Execute_Params("Delete from Tran_Chit_Head where Chit_Code = @P0", Code)
            Con.Execute_Params("Delete from Mast_Chit where Chit_Code = @P0", Code)
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Code)
        End Try
    End Sub
    ''' <summary>Types an entry of Amount to the test ledger into voucher screen Menu_Id (FrmOutAdjust), from the till ledger or tendered in cash, and saves it.</summary>
    Private Shared Sub Enter_Voucher(ByVal Menu_Id As Integer, ByVal Amount As String)
        ' Cash_Tender receives Texts and its Timer is kept for the whole save. The list is read
        ' after F2 to find any printing message.
        Dim Texts As New List(Of String)
        ' The Using ends after the Try below, so the form is disposed before the Timer.
        Using Tender As Timer = Sales_Tests.Cash_Tender(Amount, Texts)
            ' Menu_Id must open an FrmOutAdjust, otherwise CType throws an InvalidCastException.
            Dim Frm As FrmOutAdjust = CType(Back_Office.Open_Menu(Menu_Id), FrmOutAdjust)
            Try
                ' The ledger is picked by the name typed into the name box, so it has to match the
                ' name inserted by With_Ledgers.
                Back_Office.Type_Key(Frm.TxtCustName, "Test ledger 987851")
                Back_Office.Type_Key(Frm.TxtAmtRecd, Amount)
                ' Each combo item's itemdata_id is read late-bound and compared with the till
                ' ledger's key, Code + 1. If no item matches, FindIndex returns -1, which clears
                ' the selection; the payment test shows the screen refuses a save in that state.
                Frm.CmbBookEntry.SelectedIndex = Frm.CmbBookEntry.Items.Cast(Of Object).ToList.FindIndex(Function(I) Val(I.itemdata_id) = Code + 1)
                ' F2 saves the entry, and printing runs as part of the same save.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                ' The entry is printed as itself (an expense or income voucher).
                Assert.False(Texts.Any(Function(T) T.Contains("Print")), String.Join(" / ", Texts))
            Finally
                Frm.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>Runs Test with the test ledger (Code, under group Parent) and the till ledger (Code + 1), and removes them and their vouchers after.</summary>
    Private Shared Sub With_Ledgers(ByVal Parent As String, ByVal Test As Action)
        ' Both ledgers go in with one statement. The test ledger's parent group comes from Parent
        ' (@P2), while the till ledger is always placed under '.-15.'.
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent) values (@P0, 'Test ledger 987851', 1, 1, @P2), (@P1, 'Test till 987852', 1, 1, '.-15.')", Code, Code + 1, Parent)
        Try
            Test()
        Finally
            ' This runs before Tran_Voucher is emptied, because its subquery finds the payment
            ' rows through the voucher's Vouch_Paym_Ref_No.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Vouch_Paym_Ref_No from Tran_Voucher where Vouch_Ledger_Code = @P0)", Code)
            ' The table name is joined into the SQL from this fixed list only, and both tables are
            ' cleared for both ledger keys.
            For Each Table As String In {"Acc_Voucher", "Tran_Voucher"}
                Con.Execute_Params("Delete from " & Table & " where Vouch_Ledger_Code in (@P0, @P1)", Code, Code + 1)
            Next
            ' The ledgers are deleted last, after every voucher that names them.
            Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code in (@P0, @P1)", Code, Code + 1)
        End Try
    End Sub

    <Fact>
    Public Sub Expense_Report_Sums_An_Expense_Entry_By_Ledger()
        ' The expense ledger is placed under group '.-5.', saved on menu 11003 for 120, and then
        ' read on report 11007.
        With_Ledgers(".-5.", Sub()
                         Enter_Voucher(11003, "120")
                         ' The ledger summary must have one row for the ledger, with the whole 120
                         ' in both Vouch_Amt and Cash.
                         Dim Led_Row As DataRow = Report_Rows(11007, "ExpenseLedSum", "Ledger_Name = 'Test ledger 987851'").Single
                         Assert.Equal({120.0, 120.0}, {Val(Led_Row("Vouch_Amt") & ""), Val(Led_Row("Cash") & "")})
                         ' The detail must also hold exactly one row for the ledger, with the same
                         ' 120.
                         Assert.Equal(120.0, Val(Report_Rows(11007, "ExpenseDetail", "Ledger_Name = 'Test ledger 987851'").Single()("Vouch_Amt") & ""))
                     End Sub)
    End Sub

    <Fact>
    Public Sub Income_Report_Drills_From_The_Month_To_The_Day_To_The_Entry()
        ' The income ledger is placed under group '.-6.', saved on menu 11004 for 75, and then
        ' drilled on report 11008.
        With_Ledgers(".-6.", Sub()
                         Enter_Voucher(11004, "75")
                         ' The form is opened here rather than through Report_Rows, because it has
                         ' to stay open across the two drill-downs.
                         Dim Frm As Form = Back_Office.Open_Menu(11008)
                         ' Report is read again on each call, because Enter on a row swaps in the
                         ' report below it and the title is checked after each step.
                         Dim Shown = Function() CType(Frm.GetType().GetProperty("Report").GetValue(Frm), ZendeNo.Bp_Report)
                         Try
                             Using Closer As New Modal_Closer
                                 Back_Office.Type_Key(Frm, Nothing, Keys.F5)
                                 Dim Tree As TreeView = CType(Frm.GetType().GetProperty("Tv_RepBar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), TreeView)
                                 ' Index 0 takes the first node found, with no leaf check, unlike
                                 ' Report_Rows.
                                 Tree.SelectedNode = Tree.Nodes.Find("IncomeMonSum", True)(0)
                                 ' Enter on a row opens the report under it: the month's days, then the day's entries.
                                 For Each Title In {"Income Daily Summary", "Income Detail Report"}
                                     ' The current cell has to be visible, because DataGridView
                                     ' refuses a hidden cell as CurrentCell. The first visible
                                     ' cell of row 0 is used.
                                     Shown().Dgv_Body.CurrentCell = Shown().Dgv_Body.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(C) C.Visible)
                                     ' The first pass goes from the month summary to the daily
                                     ' summary, and the second pass goes from the day to its
                                     ' entries.
                                     Back_Office.Type_Key(Shown().Dgv_Body, Nothing, Keys.Enter)
                                     Assert.Equal(Title, Shown().Report_Title)
                                 Next
                                 ' After two drills the detail must list the ledger's single 75
                                 ' entry.
                                 Assert.Equal(75.0, Val(Shown().Report_View.Table.Select("Ledger_Name = 'Test ledger 987851'").Single()("Vouch_Amt") & ""))
                                 Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
                             End Using
                         Finally
                             Frm.Dispose()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub Payment_Report_Sums_A_Distributor_Payment()
        ' Dist is Code + 2, which is 987853, matching the Dist_Id typed below.
        Const Dist As Long = Code + 2
        ' A purchase bill of 800 outstanding to the distributor (as the purchase save leaves it), paid 300 in cash on 5001.
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status) values (@P0, 'DP987853', 'Test report distributor', 1)", Dist)
        ' An outstanding bill of 800 with transaction type 16. Its Out_No is the distributor key,
        ' and Out_AccVouc_No is 0.
        Con.Execute_Params("Insert into Out_Distributor (Out_Dist_Code, Out_Amt, Out_No, Out_Tran_Type, Out_Date, Out_Ref_Date, Out_Ref_No, Ctr_Code, Out_Ref_Amt, Out_Paym_Ref_Dt, Out_Book_Type, Out_Comp, Out_Dis_Amt, Out_AccVouc_No) values (@P0, 800, @P0, 16, getdate(), getdate(), 'INV78', 'Serve', 800, getdate(), 1, 1, 0, 0)", Dist)
        Con.Execute_Params("Insert into Out_Distributor_Dtl (Out_Dist_Code, Out_Ref_Type, Out_Ref_No, Out_Ref_Amt, Out_Tran_No, Out_Tran_Type, Out_Comp) values (@P0, 16, @P0, 800, @P0, 16, 1)", Dist)
        ' Only the till ledger is inserted here, because the payment is made against the
        ' distributor bill, not an expense ledger.
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent) values (@P0, 'Test till 987852', 1, 1, '.-15.')", Code + 1)
        Try
            Using Closer As New Modal_Closer
                ' The screen is opened inside the closer's Using, so the refusal message below is
                ' captured.
                Dim Frm As FrmOutAdjust = CType(Back_Office.Open_Menu(5001), FrmOutAdjust)
                ' The distributor is picked by its Dist_Id, not by its name.
                Back_Office.Type_Key(Frm.TxtCustName, "DP987853")
                Back_Office.Type_Key(Frm.TxtAmtRecd, "300")
                ' Saving with no cash ledger chosen to pay from is the mistake the screen checks.
                Frm.CmbBookEntry.SelectedIndex = -1
                ' This first save must fail with the message checked next, because no ledger is
                ' selected.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                ' Assert.Contains with a predicate passes if any collected message holds the text.
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Select the payment type and ledger"))
                ' The till ledger (Code + 1) is picked so that the second save can go through.
                Frm.CmbBookEntry.SelectedIndex = Frm.CmbBookEntry.Items.Cast(Of Object).ToList.FindIndex(Function(I) Val(I.itemdata_id) = Code + 1)
                ' Saved with the Save button of the key bar.
                Frm.FuncKey_2.PerformClick()
                ' The payment is printed on the default printer (Mono reports no printable area for it).
                Assert.False(Closer.Texts.Any(Function(T) T.Contains("Print")), String.Join(" / ", Closer.Texts))
                ' The form is disposed before the closer, so any message raised on closing is
                ' still collected.
                Frm.Dispose()
            End Using
            ' Menu 5005's distributor summary must have one row, with the 300 paid shown both as
            ' the amount and as cash.
            Dim Row As DataRow = Report_Rows(5005, "PaymDistSum", "Dist_Name = 'Test report distributor'").Single
            Assert.Equal({300.0, 300.0}, {Val(Row("Out_Amt") & ""), Val(Row("Cash") & "")})
            ' The detail filter also matches Out_Amt = 300, so it picks the payment row and not
            ' other rows of the distributor.
            Assert.Equal("DP987853", Report_Rows(5005, "PaymDetail", "Out_Amt = 300 and Dist_Name = 'Test report distributor'").Single()("Dist_Id") & "")
        Finally
            ' Only rows of transaction type 10 are removed here, that is, those the payment save
            ' wrote. Vouchers and tender rows go before Out_Distributor because their subqueries
            ' read it.
            Con.Execute_Params("Delete from Acc_Voucher where Vouch_Tran_Type = 10 and Vouch_Tran_No in (Select Out_No from Out_Distributor where Out_Dist_Code = @P0 and Out_Tran_Type = 10)", Dist)
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Out_Paym_Ref_No from Out_Distributor where Out_Dist_Code = @P0 and Out_Tran_Type = 10)", Dist)
            ' The detail rows are deleted before the head rows of the same distributor.
            For Each Table As String In {"Out_Distributor_Dtl", "Out_Distributor"}
                Con.Execute_Params("Delete from " & Table & " where Out_Dist_Code = @P0", Dist)
            Next
            Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Dist)
            ' Only the till ledger is deleted, since it is the only ledger this test added.
            Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code = @P0", Code + 1)
        End Try
    End Sub

    <Fact>
    Public Sub Receipt_Report_Lists_A_Customer_Receipt_With_Its_Tender()
        ' Cust is Code + 3, which is 987854, matching the Cust_Id 'RC987854'.
        Const Cust As Long = Code + 3
        ' A credit bill of 500 outstanding (as the sale leaves it), and 300 of it received in cash on 6001.
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status) values (@P0, 'RC987854', 'Test report customer', 1)", Cust)
        Con.Execute_Params("Insert into Out_Customer (Out_Cust_Code, Out_Amt, Out_No, Out_Tran_Type, Out_Date, Out_Ref_Date, Out_Ref_No, Ctr_Code, Out_Ref_Amt, Out_Paym_Ref_Dt, Out_Book_Type, Out_Comp, Out_Dis_Amt) values (@P0, 500, @P0, 3, getdate(), getdate(), '4322', 'Serve', 500, getdate(), 1, 1, 0)", Cust)
        Con.Execute_Params("Insert into Out_Customer_Dtl (Out_Cust_Code, Out_Ref_Type, Out_Ref_No, Out_Ref_Amt, Out_Tran_No, Out_Tran_Type, Out_Comp) values (@P0, 3, @P0, 500, @P0, 3, 1)", Cust)
        Dim Texts As New List(Of String)
        Try
            ' The Timer is given 300 to tender for the receipt typed below.
            Using Tender As Timer = Sales_Tests.Cash_Tender("300", Texts)
                Dim Frm As FrmOutAdjust = CType(Back_Office.Open_Menu(6001), FrmOutAdjust)
                Back_Office.Type_Key(Frm.TxtCustName, "RC987854")
                Back_Office.Type_Key(Frm.TxtAmtRecd, "300")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Frm.Dispose()
            End Using
            ' No day is passed, so the screen's default range has to include today, the day the
            ' receipt is saved.
            Dim Row As DataRow = Report_Rows(6007, "RecptDetail", "Cust_Name = 'Test report customer'").Single
            ' The receipt must show 300 received, all of it in the Tend_Cash column.
            Assert.Equal({300.0, 300.0}, {Val(Row("Out_Amt") & ""), Val(Row("Tend_Cash") & "")})
            ' The month's summary sums the day's receipts, with no coupon tendered above its due.
            Dim Month_Row As DataRow = Report_Rows(6007, "RecptMonSum", "").Single
            ' The month row is compared with the sum of all detail rows rather than with 300.
            ' Other receipts of the same period therefore do not break the check, but exactly one
            ' month row must come back.
            Assert.Equal({Report_Rows(6007, "RecptDetail", "").Sum(Function(R) Val(R("Out_Amt") & "")), 0.0}, {Val(Month_Row("Out_Amt") & ""), Val(Month_Row("Coupon_Excess") & "")})
        Finally
            ' Rows of transaction type 9 are the ones the receipt save adds. Their vouchers and
            ' tenders are removed before the Out_Customer rows their subqueries read.
            Con.Execute_Params("Delete from Acc_Voucher where Vouch_Tran_Type = 9 and Vouch_Tran_No in (Select Out_No from Out_Customer where Out_Cust_Code = @P0 and Out_Tran_Type = 9)", Cust)
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Out_Paym_Ref_No from Out_Customer where Out_Cust_Code = @P0 and Out_Tran_Type = 9)", Cust)
            ' The detail rows go before the head rows, and both include the bill of type 3
            ' inserted above.
            For Each Table As String In {"Out_Customer_Dtl", "Out_Customer"}
                Con.Execute_Params("Delete from " & Table & " where Out_Cust_Code = @P0", Cust)
            Next
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Cust)
        End Try
    End Sub

    <Fact>
    Public Sub Estimate_Report_Lists_The_Estimate_With_Its_Tax_As_Pending()
        ' Est is Code + 4. The fixed day is passed to every report call, so the estimate is found
        ' by its own date and not by today.
        Const Est As Long = Code + 4
        Dim Day As New Date(2020, 1, 16)
        ' An estimate of 236 (200 and 36 of tax, half state and half central) as the estimate save writes it.
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status, Cust_Sales_Type) values (@P0, 'ES987855', 'Test estimate customer', 1, 1)", Est)
        ' The header's 236 is 200 of basic amount plus 36 of tax.
        Con.Execute_Params("Insert into Tran_SalesEst_Head (SalEst_No, SalEst_Ref_No, SalEst_Date, SalEst_Cust_Code, SalEst_Net_Amt, SalEst_Basic_Amt, SalEst_Item_Disc_Amt, SalEst_Vat_Amt, SalEst_Cash_Disc1_Perc, SalEst_Cash_Disc1_Amt, SalEst_Round_Off_Amt, SalEst_Total_Qty, SalEst_Token, SalEst_Time, SalEst_Status, SalEst_Comp, SalEst_Loca, User_Id, Ctr_Code)" &
                           " values (@P0, @P0, @P1, @P0, 236, 200, 0, 36, 0, 0, 0, 2, 0, getdate(), 1, 1, 1, 'admin', 'Serve')", Est, Day)
        ' The line splits the 36 of tax into 18 and 18, which the report returns as SGST and CGST.
        Con.Execute_Params("Insert into Tran_SalesEst_Dtl (SalEst_No, SalEst_Sno, SalEst_Item_Code, SalEst_Qty, SalEst_Basic_Amt, SalEst_Vat_Amt, SalEst_Sgst_Amt, SalEst_Cgst_Amt, SalEst_Net_Amt, SalEst_Comp, SalEst_Loca) values (@P0, 1, 1, 2, 200, 36, 18, 18, 236, 1, 1)", Est)
        Try
            ' The estimate detail must have one row for the customer, with net 236 and tax 36 = 18
            ' + 18.
            Dim Row As DataRow = Report_Rows(3013, "EstDetail", "Cust_Name = 'Test estimate customer'", Day).Single
            Assert.Equal({236.0, 36.0, 18.0, 18.0}, {Val(Row("SalEst_Net_Amt") & ""), Val(Row("GST") & ""), Val(Row("SGST") & ""), Val(Row("CGST") & "")})
            ' Not yet turned into a sale, it is pending.
            Assert.Equal("Pending", Report_Rows(3013, "EstPendingDtl", "SalEst_No = " & Est, Day).Single()("Status") & "")
            ' Its lines by product (3014): the 2 Tea for 236 with their tax.
            Dim Prod As DataRow = Report_Rows(3014, "EstProdSum", "", Day).Single
            Assert.Equal({2.0, 236.0, 36.0, 18.0}, {"SalEst_Qty", "SalEst_Net_Amt", "GST", "SGST"}.Select(Function(C) Val(Prod(C) & "")))
        Finally
            Con.Execute_Params("Delete from Tran_SalesEst_Dtl where SalEst_No = @P0", Est)
            Con.Execute_Params("Delete from Tran_SalesEst_Head where SalEst_No = @P0", Est)
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Est)
        End Try
    End Sub

    <Fact>
    Public Sub Sales_Return_Report_Lists_The_Return_With_Its_Cash_Refund_And_Tax()
        Const Ret As Long = Code + 5
        ' A return of 118 (100 and 18 of tax) refunded in cash, as the sales return save writes it (its tender as transaction type 27).
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status, Cust_Sales_Type) values (@P0, 'SR987856', 'Test return customer', 1, 1)", Ret)
        ' The header's net is 118, which is 100 basic plus 18 tax. The payment type is the string
        ' '1' and the profit is 20.
        Con.Execute_Params("Insert into Tran_SalesRet_Head (SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Cust_Code, SalRet_Paym_Type, SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, SalRet_Round_Off_Amt, SalRet_Paym_SrvChrg_Amt, SalRet_Net_Amt, SalRet_Profit_Amt, SalRet_Total_Qty, SalRet_Time, SalRet_Book_Type, SalRet_Comp, User_Id, Ctr_Code)" &
                           " values (@P0, @P0, @P1, @P0, '1', 100, 0, 0, 0, 0, 0, 118, 20, 1, getdate(), 1, 1, 'admin', 'Serve')", Ret, Today)
        ' The line carries the 18 of tax as 9 and 9, with no cess.
        Con.Execute_Params("Insert into Tran_SalesRet_Dtl (SalRet_No, SalRet_Sno, SalRet_Item_Code, SalRet_Qty, SalRet_Basic_Amt, SalRet_Vat_Amt, SalRet_Sgst_Amt, SalRet_Cgst_Amt, SalRet_Cess_Amt, SalRet_Cess_Rate, SalRet_Net_Amt, SalRet_Comp) values (@P0, 1, 1, 1, 100, 18, 9, 9, 0, 0, 118, 1)", Ret)
        ' The refund tender has transaction type 27 and uses the return number as both its
        ' transaction number and its payment number.
        Con.Execute_Params("Insert into Tran_Paym_Dtl (Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_No, Bill_Paym_TenderType, Bill_Paym_Amount, User_Id, Ctr_Code) values (27, @P0, @P0, 1, 118, 'admin', 'Serve')", Ret)
        Try
            ' No day is passed and the return is dated today, so the screen's default range has to
            ' include today.
            Dim Row As DataRow = Report_Rows(3007, "SretDetail", "Cust_Name = 'Test return customer'").Single
            ' The whole 118 must show as cash, and the tax must come out as 18 = 9 + 9.
            Assert.Equal({118.0, 118.0, 18.0, 9.0, 9.0}, {Val(Row("SalRet_Net_Amt") & ""), Val(Row("Cash") & ""), Val(Row("GST") & ""), Val(Row("SGST") & ""), Val(Row("CGST") & "")})
        Finally
            ' The tender row is removed by transaction type and number, because it has no customer
            ' column to delete by.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 27 and Bill_Paym_Tran_No = @P0", Ret)
            Con.Execute_Params("Delete from Tran_SalesRet_Dtl where SalRet_No = @P0", Ret)
            Con.Execute_Params("Delete from Tran_SalesRet_Head where SalRet_No = @P0", Ret)
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Ret)
        End Try
    End Sub

    ''' <summary>
    ''' The item-wise sales return report keeps to the major picked in its filter: a returned Tea (of major Food) is listed
    ''' with no filter and left out with another major picked.
    ''' </summary>
    <Fact>
    Public Sub Item_Wise_Sales_Return_Report_Keeps_To_The_Picked_Major()
        ' Ret is Code + 12. It keys the major and the return, which are in different tables.
        Const Ret As Long = Code + 12
        Con.Execute_Params("Insert into Mast_Category_Major (Maj_Code, Maj_Name, Maj_Order, Maj_Status, Maj_Id) values (@P0, 'Test major 987863', 2, 1, 'TM863')", Ret)
        ' This is a minimal return header of 10 for customer 0, dated today.
        Con.Execute_Params("Insert into Tran_SalesRet_Head (SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Cust_Code, SalRet_Net_Amt, SalRet_Book_Type, SalRet_Comp, User_Id, Ctr_Code) values (@P0, @P0, @P1, 0, 10, 1, 1, 'admin', 'Serve')", Ret, Today)
        Con.Execute_Params("Insert into Tran_SalesRet_Dtl (SalRet_No, SalRet_Sno, SalRet_Item_Code, SalRet_Qty, SalRet_Basic_Amt, SalRet_Vat_Amt, SalRet_Sgst_Amt, SalRet_Cgst_Amt, SalRet_Net_Amt, SalRet_Comp) values (@P0, 1, 1, 1, 10, 0, 0, 0, 10, 1)", Ret)
        Try
            ' With no filter prepared, Tea's return has to give exactly one row.
            Assert.Single(Report_Rows(3008, "SretProdSum", "Item_Name = 'Tea'"))
            Assert.Empty(Report_Rows(3008, "SretProdSum", "Item_Name = 'Tea'", Prepare:=Sub(Frm)
                                                                                          ' Controls.Find searches nested controls, so the
                                                                                          ' combo is found inside the major filter control.
                                                                                          ' Single fails if the name is missing or appears
                                                                                          ' twice.
                                                                                          Dim Pick As ComboBox = CType(Frm.Controls.Find("RepFilt_Major", True).Single.Controls.Find("Cmb_Filter", True).Single, ComboBox)
                                                                                          ' FindStringExact returns -1 when the major is not
                                                                                          ' listed, which would leave nothing picked.
                                                                                          Pick.SelectedIndex = Pick.FindStringExact("Test major 987863")
                                                                                          ' The window and the combo are focused first, so
                                                                                          ' that the simulated keys reach the combo.
                                                                                          Back_Office.Focus_Window(Frm)
                                                                                          Pick.Focus()
                                                                                          ' End and then the empty key press add the picked
                                                                                          ' major to the filter, as the filter test at the end
                                                                                          ' of this class shows. The return's item is not
                                                                                          ' under that major, so it drops out.
                                                                                          Back_Office.Press_Keys(Frm, "", Keys.End)
                                                                                          Back_Office.Press_Keys(Frm, "")
                                                                                      End Sub))
        Finally
            ' The line goes first, then the header, then the major.
            Con.Execute_Params("Delete from Tran_SalesRet_Dtl where SalRet_No = @P0", Ret)
            Con.Execute_Params("Delete from Tran_SalesRet_Head where SalRet_No = @P0", Ret)
            Con.Execute_Params("Delete from Mast_Category_Major where Maj_Code = @P0", Ret)
        End Try
    End Sub

    ''' <summary>
    ''' The item-wise sales order report (3023) sums each line once: an order of two Tea lines taxed at different amounts is
    ''' 2 Tea for 223 in its product summary.
    ''' </summary>
    <Fact>
    Public Sub Item_Wise_Sales_Order_Report_Sums_Two_Lines_Of_An_Item_Taxed_Apart_Once_Each()
        ' Ord is Code + 13. The order number is stored as a string, CStr(Ord), while the reference
        ' number (@P2) is passed as the number itself.
        Const Ord As Long = Code + 13
        Dim Day As New Date(2020, 1, 22)
        ' The header totals match the two lines below: 223 net, 23 tax, 2 quantity.
        Con.Execute_Params("Insert into Tran_SalesOrd_Head (SalOrd_No, SalOrd_Ref_No, SalOrd_Date, SalOrd_Cust_Code, SalOrd_Net_Amt, SalOrd_Vat_Amt, SalOrd_Total_Qty, SalOrd_Status, SalOrd_Comp, User_Id, Ctr_Code) values (@P0, @P2, @P1, 0, 223, 23, 2, 1, 1, 'admin', 'Serve')", CStr(Ord), Day, Ord)
        ' The two Tea lines are 100 + 18 = 118 and 100 + 5 = 105. Together they make 2 Tea for 223
        ' with 23 of tax, and the product summary must add them once each.
        Con.Execute_Params("Insert into Tran_SalesOrd_Dtl (SalOrd_No, SalOrd_Sno, SalOrd_Item_Code, SalOrd_Qty, SalOrd_Basic_Amt, SalOrd_Vat_Amt, SalOrd_Sgst_Amt, SalOrd_cgst_Amt, SalOrd_Net_Amt, SalOrd_Comp) values (@P0, 1, 1, 1, 100, 18, 9, 9, 118, 1), (@P0, 2, 1, 1, 100, 5, 2.5, 2.5, 105, 1)", CStr(Ord))
        Try
            ' A single Tea row is required, so the two lines taxed differently must merge into one
            ' product row.
            Dim Row As DataRow = Report_Rows(3023, "SoProdSum", "Item_Name = 'Tea'", Day).Single
            Assert.Equal({2.0, 223.0, 23.0}, {"SalOrd_Qty", "SalOrd_Net_Amt", "GST"}.Select(Function(C) Val(Row(C) & "")))
        Finally
            For Each Table As String In {"Tran_SalesOrd_Dtl", "Tran_SalesOrd_Head"}
                ' The delete uses the same string form of the number that the inserts used.
                Con.Execute_Params("Delete from " & Table & " where SalOrd_No = @P0", CStr(Ord))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Due_Receipt_Report_Lists_A_Due_Receipt_With_Its_Tender()
        ' Cust is Code + 6, which is 987857, matching 'DU987857'.
        Const Cust As Long = Code + 6
        ' A due bill of 400 (as the sale leaves it), 150 of it received in cash on 6002.
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status) values (@P0, 'DU987857', 'Test due report customer', 1)", Cust)
        ' A due of 400 with transaction type 3, whose Due_No is the customer key.
        Con.Execute_Params("Insert into Due_Customer (Due_Cust_Code, Due_Amt, Due_No, Due_Tran_Type, Due_Date, Due_Ref_Date, Due_Ref_No, Ctr_Code, Due_Ref_Amt, Due_Paym_Ref_Dt, Due_Book_Type, Due_Comp) values (@P0, 400, @P0, 3, getdate(), getdate(), '5556', 'Serve', 400, getdate(), 1, 1)", Cust)
        Con.Execute_Params("Insert into Due_Customer_Dtl (Due_Cust_Code, Due_Ref_Type, Due_Ref_No, Due_Ref_Amt, Due_Tran_No, Due_Tran_Type, Due_Comp) values (@P0, 3, @P0, 400, @P0, 3, 1)", Cust)
        Dim Texts As New List(Of String)
        Try
            ' 150 is tendered against the 400 due.
            Using Tender As Timer = Sales_Tests.Cash_Tender("150", Texts)
                Dim Frm As FrmOutAdjust = CType(Back_Office.Open_Menu(6002), FrmOutAdjust)
                Back_Office.Type_Key(Frm.TxtCustName, "DU987857")
                Back_Office.Type_Key(Frm.TxtAmtRecd, "150")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                ' No message containing "Print" may be seen while the receipt is saved.
                Assert.False(Texts.Any(Function(T) T.Contains("Print")), String.Join(" / ", Texts))
                Frm.Dispose()
            End Using
            ' Menu 6008's detail must show the 150 received, all of it as cash.
            Dim Row As DataRow = Report_Rows(6008, "DueRecptDetail", "Cust_Name = 'Test due report customer'").Single
            Assert.Equal({150.0, 150.0}, {Val(Row("Due_Amt") & ""), Val(Row("Tend_Cash") & "")})
            ' The month summary's Due_Amt must equal the sum of every detail row in the range, so
            ' other dues in the period do not break the check.
            Assert.Equal(Report_Rows(6008, "DueRecptDetail", "").Sum(Function(R) Val(R("Due_Amt") & "")), Val(Report_Rows(6008, "DueRecptMonSum", "").Single()("Due_Amt") & ""))
        Finally
            ' Tender rows are removed only for due rows the save added, meaning any Due_No other
            ' than the inserted one. This runs before the Due_Customer rows are deleted.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Due_Paym_Ref_No from Due_Customer where Due_Cust_Code = @P0 and Due_No <> @P0)", Cust)
            For Each Table As String In {"Due_Customer_Dtl", "Due_Customer"}
                Con.Execute_Params("Delete from " & Table & " where Due_Cust_Code = @P0", Cust)
            Next
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Cust)
        End Try
    End Sub

    <Fact>
    Public Sub Due_Receipt_Prints_No_Bill_Of_Another_Row_Against_A_Due_With_No_Sale()
        ' Cust is Code + 11, which is 987862. The second due uses Cust + 1 as its Due_No.
        Const Cust As Long = Code + 11
        ' Two dues received on 6002: the sale 5557 of 400 (ten days old) and a due of 150 with no sale behind it.
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status) values (@P0, 'DU987862', 'Test due print customer', 1)", Cust)
        ' The sale behind the first due has Bill_No = Cust and reference 5557, and is dated ten
        ' days back.
        Con.Execute_Params("Insert into Tran_Sales_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Book_Type, Bill_Net_Amt, Bill_Cust_Code, Ctr_Code) values (@P0, '5557', @P1, 1, 400, @P0, 'Serve')", Cust, Today.AddDays(-10))
        ' The first due is the sale's 400 of ten days ago, reference 5557. The second is 150 of
        ' today, reference 5558, with no sale row behind it.
        For Each Due In {New With {.No = Cust, .Ref = "5557", .Amt = 400, .Day = Today.AddDays(-10)}, New With {.No = Cust + 1, .Ref = "5558", .Amt = 150, .Day = Today}}
            ' Parameters map as follows: @P0 is the customer, @P1 the due number, @P2 the amount,
            ' @P3 the reference and @P4 the date. The same date fills the due date, the reference
            ' date and the payment date.
            Con.Execute_Params("Insert into Due_Customer (Due_Cust_Code, Due_Amt, Due_No, Due_Tran_Type, Due_Date, Due_Ref_Date, Due_Ref_No, Ctr_Code, Due_Ref_Amt, Due_Paym_Ref_Dt, Due_Book_Type, Due_Comp) values (@P0, @P2, @P1, 3, @P4, @P4, @P3, 'Serve', @P2, @P4, 1, 1)", Cust, Due.No, Due.Amt, Due.Ref, Due.Day)
            Con.Execute_Params("Insert into Due_Customer_Dtl (Due_Cust_Code, Due_Ref_Type, Due_Ref_No, Due_Ref_Amt, Due_Tran_No, Due_Tran_Type, Due_Comp) values (@P0, 3, @P1, @P2, @P1, 3, 1)", Cust, Due.No, Due.Amt)
        Next
        ' The slip is read from the program folder, under the name the due receipt print writes.
        Dim Texts As New List(Of String), Slip As String = IO.Path.Combine(MyappPath, "DueRecptPrint.txt")
        Try
            ' Any old slip is removed first, so the file read below can only be this save's
            ' printout.
            IO.File.Delete(Slip)
            ' 550 is 400 + 150, enough to settle both dues.
            Using Tender As Timer = Sales_Tests.Cash_Tender("550", Texts)
                Dim Frm As FrmOutAdjust = CType(Back_Office.Open_Menu(6002), FrmOutAdjust)
                Back_Office.Type_Key(Frm.TxtCustName, "DU987862")
                Back_Office.Type_Key(Frm.TxtAmtRecd, "550")
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Frm.Dispose()
            End Using
            ' The sale's number and date stand on its own row only.
            Dim Printed As String = IO.File.ReadAllText(Slip)
            ' After the sale's row (its date, 5557/Serve and 400.00), the next text must be
            ' 150.00. So the other due's row starts with its amount and carries no bill number or
            ' date.
            Assert.Matches(Format(Today.AddDays(-10), "dd/MM/yyyy") & " 5557/Serve +400\.00\s+150\.00", Printed)
            ' Splitting on the text and subtracting one counts how often it occurs. A slip with
            ' 5557/Serve once splits into 2 pieces, which gives 1.
            Assert.Equal(1, Printed.Split({"5557/Serve"}, StringSplitOptions.None).Length - 1)
        Finally
            ' Tender rows of every due except the two inserted ones are removed. These are the
            ' rows the receipt save added.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Due_Paym_Ref_No from Due_Customer where Due_Cust_Code = @P0 and Due_No not in (@P0, @P1))", Cust, Cust + 1)
            ' An entry written as "Table:Column" deletes by that column. The others use
            ' Due_Cust_Code. For example, "Tran_Sales_Head:Bill_Cust_Code" becomes "Delete from
            ' Tran_Sales_Head where Bill_Cust_Code = @P0".
            For Each Table As String In {"Due_Customer_Dtl", "Due_Customer", "Tran_Sales_Head:Bill_Cust_Code", "Mast_Customer:Cust_Code"}
                Con.Execute_Params("Delete from " & Split(Table, ":")(0) & " where " & If(Table.Contains(":"), Split(Table, ":")(1), "Due_Cust_Code") & " = @P0", Cust)
            Next
        End Try
    End Sub

    ''' <summary>Runs Test with two sales bills of 15 Jan 2020 as the sale writes them: 118 (2 Tea, 100 and 18 of tax, 20 profit) dine-in in cash, 236 (1 Coffee, 200 and 36, 40) take-away by card; removes them after.</summary>
    Private Shared Sub With_Sales(ByVal Test As Action)
        ' Both bills are dated 15 Jan 2020, the day the tests that use them pass to the reports.
        Dim Day As New Date(2020, 1, 15)
        ' Each array holds, in order, the bill number, order type, tender type, item code,
        ' quantity, basic amount, tax and profit. The mix of Long and Integer makes the elements
        ' Long.
        For Each Bill In {({Code + 7, 1, 1, 1, 2, 100, 18, 20}), ({Code + 8, 3, 4, 2, 1, 200, 36, 40})}
            ' Parameters map as follows: @P2 is the order type and @P3 is the net, basic plus tax,
            ' so 100 + 18 = 118 and 200 + 36 = 236. @P7 is the quantity, Bill(4).
            Con.Execute_Params("Insert into Tran_Sales_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Time, Bill_Book_Type, Bill_Type, Bill_Status, Bill_Order_Type, Bill_Cust_Code, Bill_Net_Amt, Bill_Basic_Amt, Bill_Vat_Amt, Bill_Profit_Amt, Bill_Total_Qty, Bill_Comp, User_Id, Ctr_Code)" &
                               " values (@P0, @P0, @P1, getdate(), 1, 1, 1, @P2, 0, @P3, @P4, @P5, @P6, @P7, 1, 'admin', 'Serve')", Bill(0), Day, Bill(1), Bill(5) + Bill(6), Bill(5), Bill(6), Bill(7), Bill(4))
            ' The one line per bill repeats the basic amount as the selling price. Half the tax,
            ' Bill(6) / 2, goes to both SGST and CGST, giving 9 and 9 or 18 and 18. Both bills are
            ' at 18%, since 18 / 100 and 36 / 200 are both 0.18.
            Con.Execute_Params("Insert into Tran_Sales_Dtl (Bill_No, Bill_Sno, Bill_Item_Code, Bill_Qty, Bill_Selling, Bill_Basic_Amt, Bill_Vat_Perc, Bill_Vat_Amt, Bill_Sgst_Amt, Bill_Cgst_Amt, Bill_Net_Amt, Bill_Profit_Amt, Bill_Comp)" &
                               " values (@P0, 1, @P1, @P2, @P3, @P3, 18, @P4, @P5, @P5, @P6, @P7, 1)", Bill(0), Bill(3), Bill(4), Bill(5), Bill(6), Bill(6) / 2, Bill(5) + Bill(6), Bill(7))
            ' The tender row takes the sales transaction type from the enum as an Integer, uses
            ' the bill number as the payment number, and takes the tender type as both type and
            ' code.
            Con.Execute_Params("Insert into Tran_Paym_Dtl (Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_No, Bill_Paym_TenderType, Bill_Paym_TenderCode, Bill_Paym_Amount, User_Id, Ctr_Code) values (@P0, @P1, @P1, @P2, @P2, @P3, 'admin', 'Serve')",
                               CInt(ClsTransaction.Transaction.nt_sales), Bill(0), Bill(2), Bill(5) + Bill(6))
        Next
        Try
            ' The body runs with both bills in place, and the Finally block removes them whether
            ' it passes or throws.
            Test()
        Finally
            For Each Table As String In {"Tran_Sales_Dtl", "Tran_Sales_Head"}
                ' The lines and heads of both bills are deleted.
                Con.Execute_Params("Delete from " & Table & " where Bill_No in (@P0, @P1)", Code + 7, Code + 8)
            Next
            ' The tender rows are matched by the sales transaction type as well as by the bill
            ' numbers.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = @P0 and Bill_Paym_Tran_No in (@P1, @P2)", CInt(ClsTransaction.Transaction.nt_sales), Code + 7, Code + 8)
        End Try
    End Sub

    <Fact>
    Public Sub Bill_Wise_Sales_Report_Sums_The_Bills_By_Month_Order_Type_And_Tender()
        With_Sales(Sub()
                       Dim Day As New Date(2020, 1, 15)
                       Dim Month_Row As DataRow = Report_Rows(3002, "MonSum", "", Day).Single
                       ' The month row adds both bills: 354 net, 54 tax, 2 bills. The bill of
                       ' order type 1 falls under Order_DINEIN and the one of order type 3 under
                       ' Order_TAKEAWAY. Tender 1 counts as Tend_Cash (118) and tender 2 as
                       ' Tend_Card (236).
                       Assert.Equal({354.0, 118.0, 236.0, 118.0, 236.0, 54.0, 2.0}, {"Bill_Net_Amt", "Order_DINEIN", "Order_TAKEAWAY", "Tend_Cash", "Tend_Card", "GST", "Total_Bills"}.Select(Function(C) Val(Month_Row(C) & "")))
                       ' The detail has one row per bill. The amounts are sorted, so the report's
                       ' order does not matter.
                       Assert.Equal({118.0, 236.0}, Report_Rows(3002, "Detail", "", Day).Select(Function(R) Val(R("Bill_Net_Amt") & "")).OrderBy(Function(A) A))
                       ' Profit is 20 + 40 = 60.
                       Dim Profit_Row As DataRow = Report_Rows(3002, "ProfitMonSum", "", Day).Single
                       ' Profit % is of the sales less their tax unless the configuration says of the net sales.
                       Assert.Equal({60.0, Math.Round(6000 / If(Cfg_Profit_percentage_by_NetSales = 1, 354, 300), 2)}, {Val(Profit_Row("Bill_Profit_Amt") & ""), Math.Round(Val(Profit_Row("Bill_Profit_Perc") & ""), 2)})
                   End Sub)
    End Sub

    <Fact>
    Public Sub Item_Wise_Sales_Report_Sums_The_Lines_By_Product_And_Tax_Rate()
        With_Sales(Sub()
                       Dim Day As New Date(2020, 1, 15)
                       ' Menu 3005's product summary must have a single Tea row.
                       Dim Tea As DataRow = Report_Rows(3005, "ProdSum", "Item_Name = 'Tea'", Day).Single
                       ' Tea's row holds the 2 units and 118 of the first bill, with 9 and 9 of
                       ' tax.
                       Assert.Equal({2.0, 118.0, 9.0, 9.0}, {"Bill_Qty", "Bill_Net_Amt", "SGST", "CGST"}.Select(Function(C) Val(Tea(C) & "")))
                       ' Both lines are at 18%, so the tax summary comes out as one row. Its
                       ' taxable Amount is 100 + 200 = 300, and its GST is 18 + 36 = 54, split 27
                       ' and 27.
                       Dim Tax As DataRow = Report_Rows(3005, "TaxSum", "", Day).Single
                       Assert.Equal({300.0, 18.0, 54.0, 27.0, 27.0}, {"Amount", "Bill_Vat_Perc", "GST", "SGST", "CGST"}.Select(Function(C) Val(Tax(C) & "")))
                       ' The tax detail: a row per bill and rate, its number after the bill's payment type.
                       Dim Tax_Dtl As DataRow = Report_Rows(3005, "TaxDtl", "Bill_No = " & Code + 8, Day).Single
                       ' The second bill's row carries its own 200 of taxable value and 36 of tax.
                       Assert.Equal({200.0, 36.0}, {Val(Tax_Dtl("Amount") & ""), Val(Tax_Dtl("GST") & "")})
                   End Sub)
    End Sub

    ''' <summary>
    ''' A line of 100 with a cess of 5 under a formula whose cess (22) is part of the rate and whose additional cess (16)
    ''' is not: the tax summary takes the cess off its taxable value.
    ''' </summary>
    <Fact>
    Public Sub Item_Wise_Tax_Summary_Takes_A_Cess_In_The_Rate_Off_The_Taxable_Value()
        ' Three parts of formula Code are inserted. Parts 4 and 16 are not part of the rate, and
        ' part 22 is.
        For Each Calc In {({4, 0}), ({16, 0}), ({22, 1})}
            Con.Execute_Params("Insert into Mast_Calc_Config (Calc_Formula_no, Calc_No, Calc_PartOfRate, Calc_AddTax, Calc_Formula) values (@P0, @P1, @P2, 0, '<<1>>')", Code, Calc(0), Calc(1))
        Next
        Try
            With_Sales(Sub()
                           ' This runs inside With_Sales, after the bills exist. It gives the
                           ' first bill's line formula Code and a cess of 5.
                           Con.Execute_Params("Update Tran_Sales_Dtl set Bill_Formula_Id = @P1, Bill_Cess_Amt = 5 where Bill_No = @P0", Code + 7, Code)
                           ' The filter keeps the tax row that carries the cess. Its Amount must
                           ' be 100 − 5 = 95.
                           Dim Tax As DataRow = Report_Rows(3005, "TaxSum", "Bill_Cess_Amt > 0", New Date(2020, 1, 15)).Single
                           Assert.Equal(95.0, Val(Tax("Amount") & ""))
                       End Sub)
        Finally
            ' The formula is deleted after With_Sales has already removed the bills that used it.
            Con.Execute_Params("Delete from Mast_Calc_Config where Calc_Formula_no = @P0", Code)
        End Try
    End Sub

    ''' <summary>The same line and formula in the tax detail: the bill's row takes the cess off its taxable value.</summary>
    <Fact>
    Public Sub Item_Wise_Tax_Detail_Takes_A_Cess_In_The_Rate_Off_The_Taxable_Value()
        For Each Calc In {({4, 0}), ({16, 0}), ({22, 1})}
            Con.Execute_Params("Insert into Mast_Calc_Config (Calc_Formula_no, Calc_No, Calc_PartOfRate, Calc_AddTax, Calc_Formula) values (@P0, @P1, @P2, 0, '<<1>>')", Code, Calc(0), Calc(1))
        Next
        Try
            With_Sales(Sub()
                           ' The same update as the summary test, so the detail is read on the
                           ' same data.
                           Con.Execute_Params("Update Tran_Sales_Dtl set Bill_Formula_Id = @P1, Bill_Cess_Amt = 5 where Bill_No = @P0", Code + 7, Code)
                           Dim Tax_Dtl As DataRow = Report_Rows(3005, "TaxDtl", "Bill_No = " & Code + 7, New Date(2020, 1, 15)).Single
                           ' The first bill's row must show 100 − 5 = 95 as its taxable value.
                           Assert.Equal(95.0, Val(Tax_Dtl("Amount") & ""))
                       End Sub)
        Finally
            Con.Execute_Params("Delete from Mast_Calc_Config where Calc_Formula_no = @P0", Code)
        End Try
    End Sub

    ''' <summary>The hourly reports (PIVOT on the bill's hour): the 10-11 bill and the 11-12 bill each in its hour's column, with its count.</summary>
    <Theory>
    <InlineData(3002, "TimeMonSum", "")> <InlineData(3002, "TimeDailySum", "")> <InlineData(3005, "TimeProdSummary", "Item_Name = 'Tea'")>
    Public Sub Hourly_Sales_Reports_Sum_Each_Hours_Bills_In_Its_Column(ByVal Menu_Id As Integer, ByVal Node As String, ByVal Filter As String)
        With_Sales(Sub()
                       Dim Day As New Date(2020, 1, 15)
                       ' 10.25 hours is 10:15, which falls in the 10–11 column.
                       Con.Execute_Params("Update Tran_Sales_Head set Bill_Time = @P1 where Bill_No = @P0", Code + 7, Day.AddHours(10.25))
                       ' 11.5 hours is 11:30, which falls in the 11–12 column.
                       Con.Execute_Params("Update Tran_Sales_Head set Bill_Time = @P1 where Bill_No = @P0", Code + 8, Day.AddHours(11.5))
                       ' The product hourly summary is a restaurant's report.
                       Dim Business As Relax_Business_Type = Installed_Business_Type
                       If Menu_Id = 3005 Then Installed_Business_Type = Relax_Business_Type.Restaurant
                       Try
                           Dim Row As DataRow = Report_Rows(Menu_Id, Node, Filter, Day).Single
                           ' With no filter the row covers both bills, 118 in 10–11 and 236 in
                           ' 11–12. With the Tea filter, the 11–12 column is 0, because Tea is
                           ' only on the 10:15 bill.
                           Assert.Equal({118.0, If(Filter = "", 236.0, 0.0)}, {Val(Row("Hrs_10_11") & ""), Val(Row("Hrs_11_12") & "")})
                           ' The bill count is checked only for the unfiltered bill reports.
                           If Filter = "" Then Assert.Equal(1.0, Val(Row("Hrs_Bills_10_11") & ""))
                       Finally
                           Installed_Business_Type = Business
                       End Try
                   End Sub)
    End Sub

    <Theory>
    <InlineData("MfrSum")> <InlineData("BrandSum")> <InlineData("MajorSum")> <InlineData("MinorSum")> <InlineData("InterSum")> <InlineData("FloorSum")> <InlineData("FloorMonSum")>
    <InlineData("MfrGrpSum")> <InlineData("BrandGrpSum")> <InlineData("MajorGrpSum")> <InlineData("MinorGrpSum")> <InlineData("InterGrpSum")> <InlineData("ProdDetail")>
    <InlineData("RackWise")> <InlineData("ShelfWise")> <InlineData("ProfitProdSum")> <InlineData("ProfitProdMajor")> <InlineData("ProfitProdMinor")> <InlineData("ProfitProdInter")>
    Public Sub Item_Wise_Sales_Summaries_By_Group_Rack_And_Profit_Total_The_Lines(ByVal Node As String)
        ' Each grouping splits the two bills' lines differently, but its rows must add up to the
        ' whole 354.
        With_Sales(Sub() Assert.Equal(354.0, Report_Rows(3005, Node, "", New Date(2020, 1, 15)).Sum(Function(R) Val(R("Bill_Net_Amt") & ""))))
    End Sub

    <Fact>
    Public Sub Item_Wise_Profit_Summary_Drills_From_A_Product_To_Its_Lines()
        With_Sales(Sub()
                       ' The form and the closer are created together and released in the Finally
                       ' below.
                       Dim Frm As FrmRep_Sales = CType(Back_Office.Open_Menu(3005), FrmRep_Sales), Closer As New Modal_Closer
                       Try
                           ' Here the form type is known, so the pickers and the tree are used
                           ' directly instead of through reflection.
                           Frm.DtpFromDt.Value = New Date(2020, 1, 15) : Frm.DtpToDt.Value = New Date(2020, 1, 15)
                           Back_Office.Type_Key(Frm, Nothing, Keys.F5)
                           ' The leaf node is picked, as Report_Rows does.
                           Frm.Tv_RepBar.SelectedNode = Frm.Tv_RepBar.Nodes.Find("ProfitProdSum", True).First(Function(N) N.Nodes.Count = 0)
                           ' Enter on Tea's row shows the lines of Tea alone.
                           Dim Rep As ZendeNo.Bp_Report = Frm.Report
                           ' Each grid row's Tag holds its DataRowView, so Tea's row is found by
                           ' its Item_Name and its first visible cell is made current.
                           Rep.Dgv_Body.CurrentCell = Rep.Dgv_Body.Rows.Cast(Of DataGridViewRow).First(Function(R) CType(R.Tag, DataRowView)("Item_Name") & "" = "Tea").Cells.Cast(Of DataGridViewCell).First(Function(C) C.Visible)
                           Back_Office.Type_Key(Rep.Dgv_Body, Nothing, Keys.Enter)
                           ' Enter replaces the report, so Report is read again before its title
                           ' is checked.
                           Rep = Frm.Report
                           Assert.Equal("Product wise Profit Detail Report", Rep.Report_Title)
                           ' Only Tea's single line of 118 may be listed. Coffee's line must be
                           ' left out.
                           Assert.Equal({"Tea|118"}, Rep.Report_View.Table.Rows.Cast(Of DataRow).Select(Function(R) R("Item_Name") & "|" & Val(R("Bill_Net_Amt") & "")))
                           Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
                       Finally
                           Closer.Dispose()
                           Frm.Dispose()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub Item_Wise_Salesman_And_Order_Type_Summaries_Follow_The_Module_And_The_Business_Type()
        ' The salesman takes key Code. It is inserted outside With_Sales so that it outlives the
        ' bill rows.
        Con.Execute_Params("Insert into Mast_Sales_Man (SalesMan_Code, SalesMan_Id, SalesMan_Name, SalesMan_Status) values (@P0, 'SM987851', 'Test report salesman', 1)", Code)
        Try
            With_Sales(Sub()
                           ' Both bills' lines are the salesman's, as the sale saves them (Tran_SalesMan_Dtl).
                           For Each Bill As Long In {Code + 7, Code + 8}
                               ' Each bill has one line, so Sno 1 ties the salesman to the whole
                               ' bill.
                               Con.Execute_Params("Insert into Tran_SalesMan_Dtl (SalesMan_Bill_No, SalesMan_Code, SalesMan_Bill_Sno) values (@P0, @P1, 1)", Bill, Code)
                           Next
                           ' The salesman summary is read with the salesman module switched on.
                           Inst_Module_SalesMan = True
                           ' Both bills belong to the salesman, 118 + 236 = 354.
                           Dim Man As DataRow = Report_Rows(3005, "SManItemSum", "SalesMan_Name = 'Test report salesman'", New Date(2020, 1, 15)).Single
                           Assert.Equal(354.0, Val(Man("Bill_Net_Amt") & ""))
                           ' A restaurant's order type summary: Tea came as dine-in (2), Coffee as take-away (1).
                           Installed_Business_Type = Relax_Business_Type.Restaurant
                           Dim Rows As DataRow() = Report_Rows(3005, "OrdProdSum", "", New Date(2020, 1, 15))
                           ' The values are quantities by order type: Tea's 2 under dine-in,
                           ' Coffee's 1 under take-away. The strings are sorted before the
                           ' comparison.
                           Assert.Equal({"Coffee|0|1", "Tea|2|0"}, Rows.Select(Function(R) R("Item_Name") & "|" & Val(R("Order_DINEIN") & "") & "|" & Val(R("Order_TAKEAWAY") & "")).OrderBy(Function(T) T))
                       End Sub)
        Finally
            ' Both globals are set to fixed values here, not to values saved before the test.
            Inst_Module_SalesMan = False : Installed_Business_Type = Relax_Business_Type.Super_Market
            Con.Execute_Params("Delete from Tran_SalesMan_Dtl where SalesMan_Code = @P0", Code)
            Con.Execute_Params("Delete from Mast_Sales_Man where SalesMan_Code = @P0", Code)
        End Try
    End Sub

    ''' <summary>Runs Test with a bill of 250 of 20 Jan 2020 to the test customer, paid by tender Tender (ledger Ledger) and sold by the test salesman; removes it after.</summary>
    Private Shared Sub With_Customer_Bill(ByVal Tender As Integer, ByVal Ledger As Long, ByVal Test As Action)
        ' Bill is Code + 10, which is 987861. The same key serves for the customer, the salesman
        ' and the bill, matching the ids below.
        Const Bill As Long = Code + 10
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Status) values (@P0, 'BW987861', 'Test bill-wise customer', '9000987861', 1)", Bill)
        Con.Execute_Params("Insert into Mast_Sales_Man (SalesMan_Code, SalesMan_Id, SalesMan_Name, SalesMan_Status) values (@P0, 'SM987861', 'Test bill-wise salesman', 1)", Bill)
        ' Bill_Cust_Code is the customer key, so the bill is the test customer's. It is timed
        ' 10:15 on 20 Jan 2020.
        Con.Execute_Params("Insert into Tran_Sales_Head (Bill_No, Bill_Ref_No, Bill_Date, Bill_Time, Bill_Book_Type, Bill_Type, Bill_Status, Bill_Order_Type, Bill_Cust_Code, Bill_Net_Amt, Bill_Basic_Amt, Bill_Vat_Amt, Bill_Profit_Amt, Bill_Total_Qty, Bill_Comp, User_Id, Ctr_Code, Bill_Paym_Type)" &
                           " values (@P0, @P0, @P1, @P2, 1, 1, 1, 1, @P0, 250, 250, 0, 50, 3, 1, 'admin', 'Serve', 'CA')", Bill, New Date(2020, 1, 20), New Date(2020, 1, 20, 10, 15, 0))
        ' The salesman row uses the bill key both as the bill number and as the salesman code.
        Con.Execute_Params("Insert into Tran_SalesMan_Dtl (SalesMan_Bill_No, SalesMan_Code, SalesMan_Bill_Sno) values (@P0, @P0, 1)", Bill)
        ' The tender type and tender code both take Tender, and the ledger is Ledger. The whole
        ' 250 is paid with reference REF861.
        Con.Execute_Params("Insert into Tran_Paym_Dtl (Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_No, Bill_Paym_TenderType, Bill_Paym_TenderCode, Bill_Paym_Ledger, Bill_Paym_Ref_Number, Bill_Paym_Amount, User_Id, Ctr_Code) values (@P0, @P1, @P1, @P2, @P2, @P3, 'REF861', 250, 'admin', 'Serve')",
                           CInt(ClsTransaction.Transaction.nt_sales), Bill, Tender, Ledger)
        Try
            Test()
        Finally
            ' The tender row goes first, then the salesman link, the bill, the salesman and the
            ' customer.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = @P0 and Bill_Paym_Tran_No = @P1", CInt(ClsTransaction.Transaction.nt_sales), Bill)
            For Each Sql As String In {"Delete from Tran_SalesMan_Dtl where SalesMan_Bill_No = @P0", "Delete from Tran_Sales_Head where Bill_No = @P0", "Delete from Mast_Sales_Man where SalesMan_Code = @P0", "Delete from Mast_Customer where Cust_Code = @P0"}
                Con.Execute_Params(Sql, Bill)
            Next
        End Try
    End Sub

    ''' <summary>Each payment-type list of 3002 shows the bill paid by its tender (card, coupon and wallet by the payment's bank, coupon or wallet) with its customer.</summary>
    <Theory>
    <InlineData("Cheque", 2, 0, "Cheque")> <InlineData("Credit", 3, 0, "Credit")> <InlineData("DateCredit", 3, 0, "Credit")> <InlineData("Due", 6, 0, "DueBill")> <InlineData("CreditNote", 13, 0, "CreditNote")>
    <InlineData("CreditCard", 4, 10000008, "CreditCard")> <InlineData("Coupon", 5, Code + 10, "Coupon")> <InlineData("Wallet", 14, Code + 10, "Wallet")>
    Public Sub Bill_Wise_Payment_Type_Lists_Show_The_Bill_Paid_By_That_Tender(ByVal Node As String, ByVal Tender As Integer, ByVal Ledger As Long, ByVal Column As String)
        ' A coupon and a wallet with key Code + 10 are inserted for every case. The Coupon and
        ' Wallet cases pass that key as the tender ledger.
        Con.Execute_Params("Insert into Mast_Coupon (Coupon_Code, Coupon_Name, Coupon_Status) values (@P0, 'Test coupon 987861', 1)", Code + 10)
        Con.Execute_Params("Insert into Mast_Wallet (Wallet_Code, Wallet_Name, Wallet_Status) values (@P0, 'Test wallet 987861', 1)", Code + 10)
        Try
            With_Customer_Bill(Tender, Ledger, Sub()
                                                   ' No filter is used, so on 20 Jan 2020 the list must
                                                   ' hold the test bill alone.
                                                   Dim Row As DataRow = Report_Rows(3002, Node, "", New Date(2020, 1, 20)).Single
                                                   ' Val(...).ToString turns the numeric columns into
                                                   ' "250" for the comparison. DateCredit shares tender
                                                   ' 3 and the Credit column with the Credit case.
                                                   Assert.Equal({"250", "250", "Test bill-wise customer"}, {Val(Row("Bill_Net_Amt") & "").ToString, Val(Row(Column) & "").ToString, Row("Cust_Name") & ""})
                                               End Sub)
        Finally
            Con.Execute_Params("Delete from Mast_Coupon where Coupon_Code = @P0", Code + 10)
            Con.Execute_Params("Delete from Mast_Wallet where Wallet_Code = @P0", Code + 10)
        End Try
    End Sub

    <Fact>
    Public Sub Bill_Wise_Customer_Salesman_And_Collection_Reports_Sum_A_Customers_Bill()
        ' The setting is saved so the Finally below can restore it.
        Dim Collection As Integer = Cfg_Central_Collection
        ' The salesman module and central collection are switched on, so the salesman and
        ' collection nodes are available.
        Inst_Module_SalesMan = True : Cfg_Central_Collection = 1
        Try
            With_Customer_Bill(1, 0, Sub()
                                         Dim Day As New Date(2020, 1, 20)
                                         ' The customer summary must have one row, with the bill's
                                         ' 250 and its quantity of 3.
                                         Dim Cust As DataRow = Report_Rows(3002, "CustSum", "", Day).Single
                                         Assert.Equal({"Test bill-wise customer", "250", "3"}, {Cust("Cust_Name") & "", Val(Cust("Total_Amount") & "").ToString, Val(Cust("Total_Qty") & "").ToString})
                                         Assert.Equal("9000987861", Report_Rows(3002, "CustBillWise", "", Day).Single()("Cust_Mobile") & "")
                                         ' Each salesman report must list just the test salesman
                                         ' with the bill's 250.
                                         For Each Node As String In {"SManSum", "SManMonSum", "SManDailySum", "SManDetail"}
                                             Assert.Equal({"Test bill-wise salesman|250"}, Report_Rows(3002, Node, "", Day).Select(Function(R) R("SalesMan_Name") & "|" & Val(R("Bill_Net_Amt") & "")))
                                         Next
                                         ' A bill with no shipping address of its own ships to the customer's.
                                         Assert.Equal("Test bill-wise customer|9000987861", Report_Rows(3002, "ShippBillDtl", "Bill_No = " & Code + 10, Day).Select(Function(R) R("Cust_Name") & "|" & R("Mobile")).Single)
                                         ' The central collection's bill-wise detail lists the bill with its tender.
                                         Dim Collect As DataRow = Report_Rows(3002, "Collectbill", "", Day).Single
                                         ' The collection detail must show the 250 bill with all
                                         ' of it under Tend_Cash.
                                         Assert.Equal({250.0, 250.0}, {Val(Collect("Bill_Net_Amt") & ""), Val(Collect("Tend_Cash") & "")})
                                     End Sub)
        Finally
            ' The module flag is set to False, and the collection setting goes back to the value
            ' saved above.
            Inst_Module_SalesMan = False : Cfg_Central_Collection = Collection
        End Try
    End Sub

    ''' <summary>3002's customer reports (Sp_Cust_BI): the customer first billed on 20 Jan 2020 is new on that day and not after; not repeated after it, and not on it.</summary>
    <Theory>
    <InlineData("CustNew", 20, 21)> <InlineData("CustMis", 21, 20)>
    Public Sub Bill_Wise_New_And_Not_Repeated_Customers_Go_By_Their_Bills_In_The_Period(ByVal Node As String, ByVal Listed_Day As Integer, ByVal Unlisted_Day As Integer)
        ' CustNew is read on 20 Jan, when it must list the customer, and on 21 Jan, when it must
        ' not. CustMis is read the other way round.
        With_Customer_Bill(1, 0, Sub()
                                     Dim Row As DataRow = Report_Rows(3002, Node, "Cust_Code = " & Code + 10, New Date(2020, 1, Listed_Day)).Single
                                     ' The row must hold one bill of 250, last billed on
                                     ' 20/01/2020.
                                     Assert.Equal({"Test bill-wise customer", "9000987861", "1", "250", "20/01/2020"}, {Row("Cust_Name") & "", Row("Cust_Mobile") & "", Val(Row("Tot_Bills") & "").ToString, Val(Row("Tot_Amt") & "").ToString, Format(Row("Last_Bill_Date"), "dd/MM/yyyy")})
                                     Assert.Empty(Report_Rows(3002, Node, "Cust_Code = " & Code + 10, New Date(2020, 1, Unlisted_Day)))
                                 End Sub)
    End Sub

    <Fact>
    Public Sub Matrix_Sales_Report_Sums_The_Lines_By_Product_And_Drills_From_A_Group()
        With_Sales(Sub()
                       Dim Day As New Date(2020, 1, 15)
                       ' Menu 3009's product matrix must give Tea its 2 units, 118 net and 18 of
                       ' tax.
                       Dim Tea As DataRow = Report_Rows(3009, "ProdMatSum", "Item_Name = 'Tea'", Day).Single
                       Assert.Equal({2.0, 118.0, 18.0}, {"Bill_Qty", "Bill_Net_Amt", "Bill_Vat_Amt"}.Select(Function(C) Val(Tea(C) & "")))
                       ' The manufacturer matrix rows must add up to both bills, 354.
                       Assert.Equal(354.0, Report_Rows(3009, "MfrMatSum", "", Day).Sum(Function(R) Val(R("Bill_Net_Amt") & "")))
                       ' Enter on the major summary's row of Food (both items) shows the products of Food.
                       Dim Frm As Form = Back_Office.Open_Menu(3009), Closer As New Modal_Closer
                       Try
                           For Each Dtp As String In {"DtpFromDt", "DtpToDt"}
                               CType(Frm.GetType().GetProperty(Dtp, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), DateTimePicker).Value = Day
                           Next
                           Back_Office.Type_Key(Frm, Nothing, Keys.F5)
                           ' The tree and the report are read through a cast to FrmRep_Sales,
                           ' while the pickers above are read through reflection.
                           Dim Tree As TreeView = CType(Frm, FrmRep_Sales).Tv_RepBar
                           ' Index 0 takes the first MajorMatSum node found.
                           Tree.SelectedNode = Tree.Nodes.Find("MajorMatSum", True)(0)
                           Dim Rep As ZendeNo.Bp_Report = CType(Frm, FrmRep_Sales).Report
                           ' Food's row is found through the DataRowView in each row's Tag, and
                           ' its first visible cell is made current before Enter.
                           Rep.Dgv_Body.CurrentCell = Rep.Dgv_Body.Rows.Cast(Of DataGridViewRow).First(Function(R) CType(R.Tag, DataRowView)("Maj_Name") & "" = "Food").Cells.Cast(Of DataGridViewCell).First(Function(C) C.Visible)
                           Back_Office.Type_Key(Rep.Dgv_Body, Nothing, Keys.Enter)
                           Rep = CType(Frm, FrmRep_Sales).Report
                           Assert.Equal("Matrix Product Sales Summary", Rep.Report_Title)
                           ' Both items are under Food, so the product matrix opened from it must
                           ' list Coffee and Tea.
                           Assert.Equal({"Coffee", "Tea"}, Rep.Report_View.Table.Rows.Cast(Of DataRow).Select(Function(R) R("Item_Name") & "").OrderBy(Function(N) N))
                           Assert.True(Closer.Texts.Count = 0, String.Join(" / ", Closer.Texts))
                       Finally
                           Closer.Dispose()
                           Frm.Dispose()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub Session_Report_Sums_A_Closed_Sessions_Short_Cash_By_User_And_Month()
        ' Sess is Code + 9. The session's day, start time and closing time are all 17 Jan 2020.
        Const Sess As Long = Code + 9
        Dim Day As New Date(2020, 1, 17)
        ' A session closed with 480 of the 500 cash counted, as the session close writes it.
        Con.Execute_Params("Insert into Tran_Session_Head (Sess_Code, Sess_Date, Sess_Ctr_Code, Sess_User_Id, Sess_Start_Time, Sess_Closing_Time, Sess_Status) values (@P0, @P1, 'Serve', 'Test session user', @P1, @P1, 1)", Sess, Day)
        ' 500 was expected, 480 was counted, and the difference is −20.
        Con.Execute_Params("Insert into Tran_Session_Dtl (Sess_Code, Sess_Tender_Type, Sess_Tender_Code, Sess_Amount, Sess_Collection_Amount, Sess_Dif_Amount) values (@P0, 1, 1, 500, 480, -20)", Sess)
        Try
            ' Menu 3028's month summary must give the test user a single row.
            Dim Row As DataRow = Report_Rows(3028, "SessMonSum", "Sess_User_Id = 'Test session user'", Day).Single
            Assert.Equal({500.0, 480.0, -20.0}, {"Actual_Amt", "Collection_Amt", "Diff_Amt"}.Select(Function(C) Val(Row(C) & "")))
            ' A negative difference of −20 must be labelled Short.
            Assert.Equal("Short", Row("Short_Excess") & "")
        Finally
            Con.Execute_Params("Delete from Tran_Session_Dtl where Sess_Code = @P0", Sess)
            Con.Execute_Params("Delete from Tran_Session_Head where Sess_Code = @P0", Sess)
        End Try
    End Sub

    ''' <summary>
    ''' A report filter: the group picked in its combo, the caret moved to the end (End) and Enter pressed, is added
    ''' checked under its name; picked again, it is unchecked rather than added twice.
    ''' </summary>
    <Fact>
    Public Sub Report_Filter_Adds_The_Picked_Entry_Under_Its_Name_And_Unchecks_It_When_Picked_Again()
        ' The filter is used without F5, so no report is built in this test.
        Dim Frm As Form = Back_Office.Open_Menu(3005)
        Try
            ' The filter control is searched for by name through all nested controls, and its
            ' combo and checked list are found inside it.
            Dim Filter As Control = Frm.Controls.Find("RepFilt_Major", True).Single
            Dim Pick As ComboBox = CType(Filter.Controls.Find("Cmb_Filter", True).Single, ComboBox)
            Dim List As CheckedListBox = CType(Filter.Controls.Find("Clb_Filter", True).Single, CheckedListBox)
            ' Index 1 picks the combo's second entry, whose text becomes the expected list entry.
            Pick.SelectedIndex = 1
            ' Both the window and the combo get focus, so the key presses reach the combo.
            Back_Office.Focus_Window(Frm)
            Pick.Focus()
            ' The first pass must add the pick checked, and the second pass, with the same pick,
            ' must uncheck it. Both passes require exactly one entry in the list.
            For Each Checked As Boolean In {True, False}
                Back_Office.Press_Keys(Frm, "", Keys.End)
                Back_Office.Press_Keys(Frm, "")
                ' The overload of Select with an index pairs each entry with its checked state.
                Assert.Equal({Pick.Text & "|" & Checked}, List.Items.Cast(Of Object).Select(Function(Entry, N) Entry.ToString & "|" & List.GetItemChecked(N)))
            Next
        Finally
            ' The form is disposed whatever the assertions found.
            Frm.Dispose()
        End Try
    End Sub
End Class
