Imports Xunit
Imports Mibevan

''' <summary>
''' Accounts jobs of the back office against the SQL Server stand-in: vouchers and distributor payments
''' typed into FrmOutAdjust as FrmMain opens it, posted to Acc_Voucher / Tran_Voucher and seen in the
''' reports of FrmRep_Ledger. The ledgers and vouchers a test adds are removed again.
''' </summary>
Public Class Accounts_Tests

    Private Const Cash_Ledger As Long = 987601, Rent_Ledger As Long = 987602, Cash_Group As Long = -987603, Rent_Group As Long = -5

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    Private Shared Sub Add_Ledgers()
        ' Two top groups (parent code 0) and a ledger under each, as the group and ledger masters keep them:
        ' a balance-sheet group (division 1) and -5, one of the groups that profit and loss reports.
        Remove_Ledgers()
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent, ledger_parent_code, Ledger_Division) values " &
                           "(@P2, 'Test cash group', 1, 0, '.', 0, 1), (@P3, 'Test rent group', 1, 0, '.', 0, 2), " &
                           "(@P0, 'Test cash 987601', 1, 1, '.-987603.', @P2, 1), (@P1, 'Test rent 987602', 1, 1, '.-5.', @P3, 2)", Cash_Ledger, Rent_Ledger, Cash_Group, Rent_Group)
    End Sub

    Private Shared Sub Remove_Ledgers()
        Con.Execute_Params("Delete from Acc_Voucher where Vouch_Ledger_Code in (@P0, @P1)", Cash_Ledger, Rent_Ledger)
        Con.Execute_Params("Delete from Tran_Voucher where Vouch_Ledger_Code in (@P0, @P1)", Cash_Ledger, Rent_Ledger)
        Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code in (@P0, @P1, @P2) or (Ledger_Code = @P3 and Ledger_Name = 'Test rent group')", Cash_Ledger, Rent_Ledger, Cash_Group, Rent_Group)
    End Sub

    ''' <summary>Types Text into each input box a job asks for, and closes its other dialogs.</summary>
    Friend Shared Function Input_Answer(ByVal Text As String) As IDisposable
        Dim Tick As New Timer With {.Interval = 150}
        Dim All As Func(Of Control, IEnumerable(Of Control)) = Nothing
        All = Function(C) C.Controls.Cast(Of Control).SelectMany(Function(X) {X}.Concat(All(X)))
        AddHandler Tick.Tick, Sub()
                                  For Each Dlg In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal).ToList
                                      Dim Box = All(Dlg).OfType(Of TextBox).FirstOrDefault(Function(T) T.Visible)
                                      If Box Is Nothing Then Dlg.Close() : Continue For
                                      Box.Text = Text
                                      All(Dlg).OfType(Of Button).First(Function(B) B.Visible).PerformClick()
                                  Next
                              End Sub
        Tick.Start()
        Return Tick
    End Function

    ''' <summary>Picks the first row of each pick list (Cls_Lov) a job opens, with Enter in its search box.</summary>
    Private Shared Function Pick_List() As IDisposable
        Dim Tick As New Timer With {.Interval = 100}
        AddHandler Tick.Tick, Sub()
                                  For Each Dlg In Application.OpenForms.OfType(Of Cls_Lov).Where(Function(F) F.Modal).ToList
                                      Back_Office.Type_Key(Dlg.Controls.OfType(Of ZendeNo.Bp_Lov).First.TxtSearch, Nothing)
                                  Next
                              End Sub
        Tick.Start()
        Return Tick
    End Function

    <Fact>
    Public Sub Journal_Entry_Is_Seen_In_The_Day_Book_Ledger_Trial_Balance_Profit_And_Loss_And_Balance_Sheet()
        Add_Ledgers()
        Dim Frm As FrmOutAdjust = Nothing
        Dim Closer As IDisposable = New Modal_Closer
        Try
            Frm = CType(Back_Office.Open_Menu(11011), FrmOutAdjust)
            Frm.CmbBookEntry.SelectedIndex = Frm.CmbBookEntry.Items.Cast(Of Object).ToList.FindIndex(Function(I) Val(I.itemdata_id) = Cash_Ledger)
            ' Saving with no ledger line is the mistake the screen checks.
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.Contains(CType(Closer, Modal_Closer).Texts, Function(T) T.Contains("Enter the ledger lines"))
            Back_Office.Type_Key(Frm.TxtCustName, "Test rent 987602")
            Assert.Equal(CStr(Rent_Ledger), Frm.TxtCustCode.Text)
            Frm.TxtAmtRecd.Text = "250"
            Back_Office.Type_Key(Frm.TxtRemark, "April rent")
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' The day book (11013) lists the rent line, debited, against the cash book ledger credited.
            Dim Book As FrmRep_Ledger = CType(Back_Office.Open_Menu(11013), FrmRep_Ledger)
            Dim Line As DataGridViewRow = Book.Bp_OutSum.Rows.Cast(Of DataGridViewRow).Single(Function(R) R.Cells("Remarks").Value & "" = "April rent")
            Assert.Equal("Test rent 987602", Line.Cells("Ledger_Name").Value & "")
            Assert.Equal("250.00", Line.Cells("Debit").Value & "")
            Book.Dispose()
            ' The rent ledger (11014), picked from its list with Enter (to the control the list leaves focused), shows
            ' the debit against the cash book ledger.
            Dim Ledger As FrmRep_Ledger = CType(Back_Office.Open_Menu(11014), FrmRep_Ledger)
            Back_Office.Type_Key(Ledger.TxtLedgerName, "rent 987602")
            Back_Office.Press_Keys(Ledger, "")
            Line = Ledger.Bp_OutSum.Rows(0)
            Assert.Equal("Test cash 987601", Line.Cells("Ledger_Name").Value & "")
            Assert.Equal("250.00", Line.Cells("Debit").Value & "")
            Ledger.Dispose()
            ' Its monthly (11017) and daily (11018) summaries total the month's and the day's debits.
            For Each Summary In {New With {.Id = 11017, .Name = Format(Today, "MMMM yyyy")}, New With {.Id = 11018, .Name = Format(Today, "dd/MM/yyyy")}}
                Ledger = CType(Back_Office.Open_Menu(Summary.Id), FrmRep_Ledger)
                Back_Office.Type_Key(Ledger.TxtLedgerName, "rent 987602")
                Back_Office.Type_Key(Ledger.Lov_Cust.TxtSearch, Nothing)
                Assert.Equal(Summary.Name & " 250.00", Ledger.Bp_OutSum.Rows(0).Cells("Ledger_Name").Value & " " & Ledger.Bp_OutSum.Rows(0).Cells("Debit").Value)
                Ledger.Dispose()
            Next
            ' The trial balance (11028) totals each ledger under its top group: rent debited, cash credited.
            Dim Trial As FrmRep_Ledger = CType(Back_Office.Open_Menu(11028), FrmRep_Ledger)
            Dim Group_Row = Function(Name As String) Trial.Bp_OutSum.Rows.Cast(Of DataGridViewRow).Single(Function(R) R.Cells("Ledger_Name").Value & "" = Name)
            Assert.Equal("250.00", Group_Row("Test rent group").Cells("Debit").Value & "")
            Assert.Equal("250.00", Group_Row("Test cash group").Cells("Credit").Value & "")
            Trial.Dispose()
            ' Each report's grid, refilled, takes the focus with no error box (a cell of the rows it dropped is no cell to go back to).
            Assert.DoesNotContain(CType(Closer, Modal_Closer).Texts, Function(T) T.Contains("not in this DataGridView"))
            Closer.Dispose()
            ' Profit and loss (11029) asks the opening and closing stock: the rent is an expense (beside what other postings of the day hold).
            Closer = Input_Answer("0")
            Dim Pl As FrmRep_Ledger = CType(Back_Office.Open_Menu(11029), FrmRep_Ledger)
            Dim Pl_Rows = Pl.Bp_OutSum.Rows.Cast(Of DataGridViewRow)
            Assert.Equal("250.00", Pl_Rows.Single(Function(R) R.Cells("PL_Dr_Name").Value & "" = "Test rent group").Cells("PL_Dr_Amt").Value & "")
            Pl.Dispose()
            ' The balance sheet (11027) holds the cash group.
            Dim Sheet As FrmRep_Ledger = CType(Back_Office.Open_Menu(11027), FrmRep_Ledger)
            Assert.Contains("Test cash group  250.00", Sheet.Bp_OutSum.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells("Ledger_Name").Value & " " & R.Cells("Debit").Value & " " & R.Cells("Credit").Value)))
            Sheet.Dispose()
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Ledgers()
        End Try
    End Sub

    <Fact>
    Public Sub Profit_And_Loss_Shows_Its_Net_Result_Beside_A_Freight_Paid_In_Cash()
        Const Freight_Ledger As Long = 987604
        Add_Ledgers()
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent, ledger_parent_code, Ledger_Division) values (@P0, 'Test freight 987604', 1, 1, 'P.-8.', -8, 2)", Freight_Ledger)
        Dim Frm As FrmOutAdjust = Nothing
        Dim Closer As IDisposable = New Modal_Closer
        Try
            ' Rent and freight (a ledger of the direct expenses, -8) paid from the cash book: of the -9 and -8 groups only
            ' -8 has a balance.
            Frm = CType(Back_Office.Open_Menu(11011), FrmOutAdjust)
            Frm.CmbBookEntry.SelectedIndex = Frm.CmbBookEntry.Items.Cast(Of Object).ToList.FindIndex(Function(I) Val(I.itemdata_id) = Cash_Ledger)
            For Each Line In {New With {.Name = "Test rent 987602", .Amount = "250"}, New With {.Name = "Test freight 987604", .Amount = "40"}}
                Back_Office.Type_Key(Frm.TxtCustName, Line.Name)
                Frm.TxtAmtRecd.Text = Line.Amount
                Back_Office.Type_Key(Frm.TxtRemark, "Paid")
            Next
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.Equal(40.0, Math.Abs(Val(Con.GetValue_Params("Select sum(Vouch_Amt) from Acc_Voucher where Vouch_Ledger_Code = @P0", Freight_Ledger) & "")))
            ' Profit and loss (11029), with no opening or closing stock, ends with its net result.
            Closer.Dispose()
            Closer = Input_Answer("0")
            Dim Pl As FrmRep_Ledger = CType(Back_Office.Open_Menu(11029), FrmRep_Ledger)
            Dim Names = Pl.Bp_OutSum.Rows.Cast(Of DataGridViewRow).SelectMany(Function(R) {R.Cells("PL_Dr_Name").Value & "", R.Cells("PL_Cr_Name").Value & ""}).ToList
            Pl.Dispose()
            Assert.Contains(Names, Function(N) N.StartsWith("Net "))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Acc_Voucher where Vouch_Ledger_Code = @P0", Freight_Ledger)
            Con.Execute_Params("Delete from Tran_Voucher where Vouch_Ledger_Code = @P0", Freight_Ledger)
            Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code = @P0", Freight_Ledger)
            Remove_Ledgers()
        End Try
    End Sub

    <Fact>
    Public Sub Profit_And_Loss_Keeps_Each_Group_Row_Beside_Its_Stock_Rows()
        ' A ledger under each of the four main groups, and a voucher posted to the direct incomes group itself: five rows.
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent, ledger_parent_code, Ledger_Division) values " &
                           "(987611, 'Test pl 1', 1, 1, 'P.-15.', -15, 2), (987612, 'Test pl 2', 1, 1, 'P.-14.', -14, 2), (987613, 'Test pl 3', 1, 1, 'P.-5.', -5, 2), (987614, 'Test pl 4', 1, 1, 'P.-6.', -6, 2)")
        Con.Execute_Params("Insert into Acc_Voucher (Vouch_No, Vouch_Sno, Vouch_Date, Vouch_Tran_Type, Vouch_Ledger_Code, Vouch_Amt, Vouch_Comp) values " &
                           "(987611, 1, @P0, 70, 987611, 1000, 1), (987611, 2, @P0, 70, 987612, -400, 1), (987611, 3, @P0, 70, 987613, -100, 1), (987611, 4, @P0, 70, 987614, 300, 1), (987611, 5, @P0, 70, -6, 50, 1)", Today)
        Dim Closer As IDisposable = Input_Answer("0")
        Try
            Dim Pl As FrmRep_Ledger = CType(Back_Office.Open_Menu(11029), FrmRep_Ledger)
            Dim Names = Pl.Bp_OutSum.Rows.Cast(Of DataGridViewRow).SelectMany(Function(R) {R.Cells("PL_Dr_Name").Value & "", R.Cells("PL_Cr_Name").Value & ""}).ToList
            Pl.Dispose()
            ' Each group row keeps its name, the stock rows come below them.
            Assert.Equal({1, 1, 1, 2, 1}, {"Sales Accounts", "Purchase and Expense Accounts", "Indirect Expenses", "Direct Incomes", "OPENING STOCK"}.Select(Function(N) Names.Where(Function(X) X = N).Count).ToArray)
        Finally
            Closer.Dispose()
            Con.Execute_Params("Delete from Acc_Voucher where Vouch_No = 987611")
            Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code between 987611 and 987614")
        End Try
    End Sub

    <Fact>
    Public Sub Account_Report_Grid_Fills_The_Screen_With_Its_Columns_In_View()
        Dim Trial As FrmRep_Ledger = CType(Back_Office.Open_Menu(11028), FrmRep_Ledger)
        Try
            Application.DoEvents()
            ' Shown, the trial balance's grid spans the screen and its particulars, debit and credit fit in it (none scrolled off or cut).
            Assert.Equal(Trial.ClientSize.Width, Trial.Pan_Fill.Width)
            Assert.InRange(Trial.Bp_OutSum.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Visible).Sum(Function(C) C.Width), 1, Trial.Bp_OutSum.ClientSize.Width)
            Assert.True(Trial.Bp_OutSum.Columns("Ledger_Name").Width > 200)
        Finally
            Trial.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Voucher Entry Basic (11019): Type picked in the Type box, then line 1 typed on the debit side (the rent) and line 2
    ''' on the credit side (the cash), each for Amount. Each line's ledger is typed into its name, then Enter on the name
    ''' picks it from the ledger list, which leaves the cursor on the line's amount (line 1's is clicked); the amount is
    ''' typed, with Enter, as the keyboard does: to the control that has the focus once the list has closed.
    ''' </summary>
    Private Shared Function Type_Voucher(ByVal Frm As FrmOutAdjust, ByVal Type As String, ByVal Amount As String) As String
        Frm.CmbBookEntry.SelectedIndex = Frm.CmbBookEntry.Items.Cast(Of Object).ToList.FindIndex(Function(I) I.ToString = Type)
        Dim Grid As DataGridView = Frm.Bp_Voucher
        Using Closer As IDisposable = Pick_List()
            Grid.Focus() : Application.DoEvents()
            For Each Entry In {New With {.Row = 0, .Name = "Test rent 987602"}, New With {.Row = 1, .Name = "Test cash 987601"}}
                Grid.CurrentCell = Grid.Item(3, Entry.Row)
                Back_Office.Press_Keys(Frm, Entry.Name)
                Grid.CurrentCell = Grid.Item(3, Entry.Row)
                Back_Office.Press_Keys(Frm, "")
                If Entry.Row = 0 Then Grid.CurrentCell = Grid.Item(5, 0)
                Back_Office.Press_Keys(Frm, Amount)
            Next
        End Using
        Return String.Join(" | ", From R In {0, 1} Select Grid.Item(1, R).Value & " " & Grid.Item(3, R).Value & " " & Grid.Item(5, R).Value & Grid.Item(6, R).Value)
    End Function

    <Fact>
    Public Sub Journal_Voucher_Typed_Into_The_Voucher_Entry_Lines_Is_Saved_With_F2()
        Add_Ledgers()
        Dim Frm As FrmOutAdjust = Nothing
        Dim Closer As IDisposable = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(11019), FrmOutAdjust)
            Assert.Equal("Dr Test rent 987602 250 | Cr Test cash 987601 250", Type_Voucher(Frm, "Journal Entry", "250"))
            Closer = New Modal_Closer
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' One voucher: the rent debited (minus), the cash credited.
            Assert.Equal(-250D, CDec(Con.GetValue_Params("Select sum(Vouch_Amt) from Acc_Voucher where Vouch_Ledger_Code = @P0", Rent_Ledger)))
            Assert.Equal(250D, CDec(Con.GetValue_Params("Select sum(Vouch_Amt) from Acc_Voucher where Vouch_Ledger_Code = @P0", Cash_Ledger)))
            ' No error box from the print after the save.
            Assert.DoesNotContain(CType(Closer, Modal_Closer).Texts, Function(T) T.Contains("ModPrintJobs"))
        Finally
            If Closer IsNot Nothing Then Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Ledgers()
        End Try
    End Sub

    <Fact>
    Public Sub Voucher_Entry_Takes_A_Voucher_Of_Another_Type_After_A_Save_Without_Reopening()
        Add_Ledgers()
        Dim Frm As FrmOutAdjust = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(11019), FrmOutAdjust)
            ' A bank book voucher: its amounts lock the Type box until it is saved.
            Type_Voucher(Frm, "BankBook Entry", "100")
            Assert.False(Frm.CmbBookEntry.Enabled)
            Using New Modal_Closer
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            End Using
            ' Saved: the new entry starts with the Type box free, and a journal is saved on the same screen.
            Assert.True(Frm.CmbBookEntry.Enabled)
            Type_Voucher(Frm, "Journal Entry", "40")
            Using New Modal_Closer
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            End Using
            ' Two vouchers, the rent debited (minus) 100 and 40.
            Assert.Equal("2 -140", Con.GetValue_Params("Select count(*) from Acc_Voucher where Vouch_Ledger_Code = @P0", Rent_Ledger) & " " &
                         CDec(Con.GetValue_Params("Select sum(Vouch_Amt) from Acc_Voucher where Vouch_Ledger_Code = @P0", Rent_Ledger)).ToString("0"))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Ledgers()
        End Try
    End Sub

    <Fact>
    Public Sub Expense_Entry_Paid_In_Cash_Is_Saved_As_A_Voucher()
        Const Expense_Ledger As Long = 987605, Till_Ledger As Long = 987606
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent) values (@P0, 'Test power 987605', 1, 1, '.-5.'), (@P1, 'Test till 987606', 1, 1, '.-15.')", Expense_Ledger, Till_Ledger)
        Dim Frm As FrmOutAdjust = Nothing
        Dim Closer As New Modal_Closer
        Try
            Frm = CType(Back_Office.Open_Menu(11003), FrmOutAdjust)
            ' Saving with no ledger chosen is the mistake the screen checks.
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Select the"))
            Back_Office.Type_Key(Frm.TxtCustName, "Test power 987605")
            Back_Office.Type_Key(Frm.TxtAmtRecd, "120")
            Frm.CmbBookEntry.SelectedIndex = Frm.CmbBookEntry.Items.Cast(Of Object).ToList.FindIndex(Function(I) Val(I.itemdata_id) = Till_Ledger)
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' Saved, the screen starts a new entry.
            Assert.Equal("", Frm.TxtCustName.Text & Frm.TxtAmtRecd.Text)
            Dim Paym_No As Long = CLng(Con.GetValue_Params("Select max(Vouch_Paym_Ref_No) from Tran_Voucher where Vouch_Ledger_Code = @P0 and Vouch_Amt = 120", Expense_Ledger))
            Assert.Equal(120D, CDec(Con.GetValue_Params("Select sum(Bill_Paym_Amount) from Tran_Paym_Dtl where Bill_Paym_No = @P0", Paym_No)))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Vouch_Paym_Ref_No from Tran_Voucher where Vouch_Ledger_Code = @P0)", Expense_Ledger)
            Con.Execute_Params("Delete from Tran_Voucher where Vouch_Ledger_Code = @P0", Expense_Ledger)
            Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code in (@P0, @P1)", Expense_Ledger, Till_Ledger)
        End Try
    End Sub

    ''' <summary>
    ''' An expense of 1000 + 18% IGST (180) typed with Claim GST: its tax voucher takes the IGST to
    ''' the ledger named as the other tax ledgers are, "IGST - 18%".
    ''' </summary>
    <Fact>
    Public Sub Expense_Entry_Claiming_Igst_Posts_The_Tax_To_The_Igst_Ledger()
        Const Expense_Ledger As Long = 987607, Till_Ledger As Long = 987608, Gst_Expense_Ledger As Long = 987609, Igst_Ledger As Long = 987610
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent, ledger_parent_code) values (@P0, 'Test power 987607', 1, 1, '.-5.', -5), (@P1, 'Test till 987608', 1, 1, '.-15.', -15), " &
                           "(@P2, 'Expenses - 18%', 1, 1, '.-5.', -5), (@P3, 'IGST - 18%', 1, 1, '.-2.-30.', -30)", Expense_Ledger, Till_Ledger, Gst_Expense_Ledger, Igst_Ledger)
        Dim Frm As FrmOutAdjust = Nothing
        Dim Closer As New Modal_Closer
        Try
            Frm = CType(Back_Office.Open_Menu(11003), FrmOutAdjust)
            Back_Office.Type_Key(Frm.TxtCustName, "Test power 987607")
            Back_Office.Type_Key(Frm.TxtAmtRecd, "1180")
            Frm.CmbBookEntry.SelectedIndex = Frm.CmbBookEntry.Items.Cast(Of Object).ToList.FindIndex(Function(I) Val(I.itemdata_id) = Till_Ledger)
            Dim Top As Control = Frm.TxtAmtRecd.Parent
            Top.Controls.OfType(Of CheckBox).Single.Checked = True
            Dim Box = Function(Caption As String) Top.Controls.OfType(Of TextBox).Single(Function(T) T.Visible And T.Left = Top.Controls.OfType(Of Label).Single(Function(L) L.Text = Caption).Left)
            Box("Gst % ").Text = "18"
            Box("IGST Amt").Text = "180"
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' Saved, the screen starts a new entry.
            Assert.Equal("", Frm.TxtCustName.Text & Frm.TxtAmtRecd.Text)
            Dim Vouch_No As Long = CLng(Con.GetValue_Params("Select max(Vouch_No) from Tran_Voucher where Vouch_Ledger_Code = @P0", Expense_Ledger))
            Assert.Equal(-180D, CDec(Con.GetValue_Params("Select sum(Vouch_Amt) from Acc_Voucher where Vouch_Tran_No = @P0 and Vouch_Ledger_Code = @P1", Vouch_No, Igst_Ledger)))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Acc_Voucher where Vouch_Tran_No in (Select Vouch_No from Tran_Voucher where Vouch_Ledger_Code = @P0)", Expense_Ledger)
            Con.Execute_Params("Delete from Tran_Voucher_Gst_Dtl where Ledger_Code = @P0", Expense_Ledger)
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Vouch_Paym_Ref_No from Tran_Voucher where Vouch_Ledger_Code = @P0)", Expense_Ledger)
            Con.Execute_Params("Delete from Tran_Voucher where Vouch_Ledger_Code = @P0", Expense_Ledger)
            Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code between @P0 and @P1", Expense_Ledger, Igst_Ledger)
        End Try
    End Sub

    <Fact>
    Public Sub Distributor_Payment_In_Cash_Settles_Part_Of_A_Purchase_Bill_And_Is_Posted()
        Const Dist As Long = 987661
        ' A purchase bill of 800 outstanding to the distributor, and a cash ledger to pay it from.
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status) values (@P0, 'DP987661', 'Test pay distributor', 1)", Dist)
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent) values (@P0, 'Test cash 987662', 1, 1, '.-15.')", Dist + 1)
        Con.Execute_Params("Insert into Out_Distributor (Out_Dist_Code, Out_Amt, Out_No, Out_Tran_Type, Out_Date, Out_Ref_Date, Out_Ref_No, Ctr_Code, Out_Ref_Amt, Out_Paym_Ref_Dt, Out_Book_Type, Out_Comp, Out_Dis_Amt, Out_AccVouc_No) values (@P0, 800, @P0, 16, getdate(), getdate(), 'INV77', 'Serve', 800, getdate(), 1, 1, 0, 0)", Dist)
        Con.Execute_Params("Insert into Out_Distributor_Dtl (Out_Dist_Code, Out_Ref_Type, Out_Ref_No, Out_Ref_Amt, Out_Tran_No, Out_Tran_Type, Out_Comp) values (@P0, 16, @P0, 800, @P0, 16, 1)", Dist)
        Dim Frm As FrmOutAdjust = Nothing
        Dim Closer As New Modal_Closer
        Try
            Frm = CType(Back_Office.Open_Menu(5001), FrmOutAdjust)
            Back_Office.Type_Key(Frm.TxtCustName, "DP987661")
            Back_Office.Type_Key(Frm.TxtAmtRecd, "300")
            Assert.Equal("INV77 300.00", Frm.Bp_Out.Item("RefNo", 0).Value & " " & Frm.Bp_Out.Item("Adjust", 0).Value)
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' Saved, the screen starts a new entry, which shows no payment number of its own yet.
            Assert.Equal("", Frm.TxtAdjustRefNo.Text)
            Assert.Equal(500D, CDec(Con.GetValue_Params("Select sum(Out_Ref_Amt) from Out_Distributor_Dtl where Out_Dist_Code = @P0 and Out_Ref_No = @P0", Dist)))
            ' Payment voucher 10: the distributor debited, the cash ledger credited.
            Dim Paym_No As Long = CLng(Con.GetValue_Params("Select Out_No from Out_Distributor where Out_Dist_Code = @P0 and Out_Tran_Type = 10", Dist))
            Assert.Equal(-300D, CDec(Con.GetValue_Params("Select Vouch_Amt from Acc_Voucher where Vouch_Tran_Type = 10 and Vouch_Tran_No = @P0 and Vouch_Ledger_Code = @P1", Paym_No, Dist)))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Delete_Distributor_Payment(Dist)
        End Try
    End Sub

    <Fact>
    Public Sub Distributor_Payment_Prints_No_Invoice_Of_Another_Bill_Against_A_Bill_With_No_Purchase()
        Const Dist As Long = 987664
        ' Two bills outstanding: the purchase INV88 of 800 (ten days old) and one of 300 with no purchase behind it.
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status) values (@P0, 'DP987664', 'Test pay distributor', 1)", Dist)
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent) values (@P0, 'Test cash 987665', 1, 1, '.-15.')", Dist + 1)
        Con.Execute_Params("Insert into Tran_Purc_Head (Purc_No, Purc_Date, Purc_Dist_Code, Purc_Inv_No, Purc_Inv_Dt, Purc_Net_Amt, Purc_Book_Type) values (@P0, @P1, @P0, 'INV88', @P1, 800, 1)", Dist, Today.AddDays(-10))
        For Each Bill In {New With {.No = Dist, .Type = 1, .Ref = "INV88", .Amt = 800, .Day = Today.AddDays(-10)}, New With {.No = Dist + 1, .Type = 16, .Ref = "ADJ99", .Amt = 300, .Day = Today}}
            Con.Execute_Params("Insert into Out_Distributor (Out_Dist_Code, Out_Amt, Out_No, Out_Tran_Type, Out_Date, Out_Ref_Date, Out_Ref_No, Ctr_Code, Out_Ref_Amt, Out_Paym_Ref_Dt, Out_Book_Type, Out_Comp, Out_Dis_Amt, Out_AccVouc_No) values (@P0, @P3, @P1, @P2, @P5, @P5, @P4, 'Serve', @P3, @P5, 1, 1, 0, 0)", Dist, Bill.No, Bill.Type, Bill.Amt, Bill.Ref, Bill.Day)
            Con.Execute_Params("Insert into Out_Distributor_Dtl (Out_Dist_Code, Out_Ref_Type, Out_Ref_No, Out_Ref_Amt, Out_Tran_No, Out_Tran_Type, Out_Comp) values (@P0, @P2, @P1, @P3, @P1, @P2, 1)", Dist, Bill.No, Bill.Type, Bill.Amt)
        Next
        Dim Frm As FrmOutAdjust = Nothing
        Dim Closer As New Modal_Closer
        Try
            Frm = CType(Back_Office.Open_Menu(5001), FrmOutAdjust)
            Back_Office.Type_Key(Frm.TxtCustName, "DP987664")
            Back_Office.Type_Key(Frm.TxtAmtRecd, "1100")
            Dim Since As Date = Now
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' The payment's printout (CUPS PDF) names INV88 on its own row only.
            Dim Text As String = Back_Office.Printed_Text(Since, "Test pay distributor")
            Assert.True(Text Like "*INV88*800.00*300.00*", Text & " / " & String.Join(" / ", Closer.Texts))
            Assert.Equal(1, Text.Split({"INV88"}, StringSplitOptions.None).Length - 1)
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Tran_Purc_Head where Purc_No = @P0", Dist)
            Delete_Distributor_Payment(Dist)
        End Try
    End Sub

    ''' <summary>Takes away a payment test's distributor Dist, its cash ledger (Dist + 1), its bills and the payment with its vouchers.</summary>
    Private Sub Delete_Distributor_Payment(ByVal Dist As Long)
        Con.Execute_Params("Delete from Acc_Voucher where Vouch_Tran_Type = 10 and Vouch_Tran_No in (Select Out_No from Out_Distributor where Out_Dist_Code = @P0 and Out_Tran_Type = 10)", Dist)
        Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Out_Paym_Ref_No from Out_Distributor where Out_Dist_Code = @P0 and Out_Tran_Type = 10)", Dist)
        Con.Execute_Params("Delete from Out_Distributor_Dtl where Out_Dist_Code = @P0", Dist)
        Con.Execute_Params("Delete from Out_Distributor where Out_Dist_Code = @P0", Dist)
        Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code = @P0", Dist + 1)
        Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Dist)
    End Sub

    <Fact>
    Public Sub Payment_Approval_Approves_A_Distributor_Bill_Which_Is_Then_Listed_No_More()
        Const Dist As Long = 987611
        ' A purchase bill of 800 (voucher type 1) due today to the distributor, as the purchase save leaves it.
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status) values (@P0, 'DA987611', 'Test approval distributor', 1)", Dist)
        Con.Execute_Params("Insert into Out_Distributor (Out_Dist_Code, Out_Amt, Out_No, Out_Tran_Type, Out_Date, Out_Ref_Date, Out_Ref_No, Ctr_Code, Out_Ref_Amt, Out_Paym_Ref_Dt, Out_Book_Type, Out_Comp, Out_Dis_Amt, Out_AccVouc_No) values (@P0, 800, @P0, 1, @P1, @P1, 'INV11', 'Serve', 800, @P1, 1, 1, 0, 0)", Dist, Today)
        Con.Execute_Params("Insert into Out_Distributor_Dtl (Out_Dist_Code, Out_Ref_Type, Out_Ref_No, Out_Ref_Amt, Out_Tran_No, Out_Tran_Type, Out_Comp) values (@P0, 1, @P0, 800, @P0, 1, 1)", Dist)
        Try
            Using Closer As New Modal_Closer
                Dim Frm As FrmOutPending = CType(Back_Office.Open_Menu(5008), FrmOutPending)
                Dim Bill_Rows = Function() Frm.Bp_OutDtl.Rows.Cast(Of DataGridViewRow).Where(Function(R) Val(R.Cells("Code").Value & "") = Dist).ToList
                Try
                    Assert.True(Bill_Rows().Count = 1, String.Join(" / ", Closer.Texts))
                    ' The bill is ticked and approved with F1.
                    Bill_Rows().Single.Cells(0).Value = 1
                    Back_Office.Type_Key(Frm, Nothing, Keys.F1)
                    Assert.Equal(800D, CDec(Con.GetValue_Params("Select Out_App_RefAmt from Tran_Out_Distributor_Approval where Out_App_Distcode = @P0", Dist)))
                    Assert.Contains(Closer.Texts, Function(T) T.Contains("payment approval no"))
                    ' Approved, the screen lists the bill no more.
                    Assert.Empty(Bill_Rows())
                    ' F4 lists the approvals made, this one among them.
                    Dim All As Func(Of Control, IEnumerable(Of Control)) = Nothing
                    All = Function(C) C.Controls.Cast(Of Control).SelectMany(Function(X) {X}.Concat(All(X)))
                    Back_Office.Type_Key(Frm, Nothing, Keys.F4)
                    Dim Approvals As ZendeNo.Bp_Lov = All(Frm).OfType(Of ZendeNo.Bp_Lov).Single(Function(L) L.Name = "App_Lov")
                    Assert.Contains(Approvals.Mast_Lov.Rows.Cast(Of DataGridViewRow), Function(R) R.Cells("Dist_Name").Value & "" = "Test approval distributor")
                    Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("SourceTable"))
                Finally
                    Frm.Dispose()
                End Try
            End Using
        Finally
            Con.Execute_Params("Delete from Tran_Out_Distributor_Approval where Out_App_Distcode = @P0", Dist)
            For Each Table As String In {"Out_Distributor_Dtl", "Out_Distributor"}
                Con.Execute_Params("Delete from " & Table & " where Out_Dist_Code = @P0", Dist)
            Next
            Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Dist)
        End Try
    End Sub

    ''' <summary>
    ''' An approval of a distributor's bill of 650 printed with the DOS (text) mode on: the approval has no text layout, so
    ''' its page is printed, with the distributor, the bill and its amount.
    ''' </summary>
    <Fact>
    Public Sub Payment_Approval_Prints_In_Dos_Mode()
        Const Dist As Long = 987614
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status) values (@P0, 'DA987614', 'Test approval 987614', 1)", Dist)
        Con.Execute_Params("Insert into Tran_Out_Distributor_Approval (Out_App_No, Out_App_Distcode, Out_app_trantype, Out_App_Tranno, Out_App_Refno, Out_App_RefAmt, Out_App_Refdate, Out_App_Ref_No, Out_App_Date, User_Id)" &
                           " values (@P0, @P0, 1, @P0, 'INV987614', 650, @P1, @P0, @P1, 'admin')", Dist, Today)
        Try
            ' The approval's print profile, as the start reads it from the program's folder.
            Dim App_Path As String = MyappPath
            MyappPath = AppDomain.CurrentDomain.BaseDirectory
            Get_PaymConfirmation_Print_Config()
            MyappPath = App_Path
            Dim Since As Date = Now
            PrintPayment_Approval(Dist, False, False, True)
            Assert.Matches("Test approval 987614\s+INV987614\s.*650\.00", Back_Office.Printed_Text(Since, "Test approval 987614"))
        Finally
            Con.Execute_Params("Delete from Tran_Out_Distributor_Approval where Out_App_No = @P0", Dist)
            Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Dist)
        End Try
    End Sub

    ''' <summary>
    ''' Two distributors' bills of 300 (due in 14 days) and 450 (due today) pending, as the purchase save leaves them
    ''' in Out_Distributor; Body runs on 5008 as FrmMain opens it, then the rows are removed again.
    ''' </summary>
    Private Shared Sub On_Approval_Screen(ByVal Body As Action(Of FrmOutPending, Modal_Closer))
        Const Dist As Long = 987612
        For Each Bill In {New With {.Code = Dist, .Amt = 300, .Due = Today.AddDays(14)}, New With {.Code = Dist + 1, .Amt = 450, .Due = Today}}
            Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status) values (@P0, 'DA' + cast(@P0 as varchar(10)), 'Test approval ' + cast(@P0 as varchar(10)), 1)", Bill.Code)
            Con.Execute_Params("Insert into Out_Distributor (Out_Dist_Code, Out_Amt, Out_No, Out_Tran_Type, Out_Date, Out_Ref_Date, Out_Ref_No, Ctr_Code, Out_Ref_Amt, Out_Paym_Ref_Dt, Out_Book_Type, Out_Comp, Out_Dis_Amt, Out_AccVouc_No) values (@P0, @P1, @P0, 1, @P2, @P2, 'INV' + cast(@P0 as varchar(10)), 'Serve', @P1, @P3, 1, 1, 0, 0)", Bill.Code, Bill.Amt, Today, Bill.Due)
            Con.Execute_Params("Insert into Out_Distributor_Dtl (Out_Dist_Code, Out_Ref_Type, Out_Ref_No, Out_Ref_Amt, Out_Tran_No, Out_Tran_Type, Out_Comp) values (@P0, 1, @P0, @P1, @P0, 1, 1)", Bill.Code, Bill.Amt)
            Con.Execute_Params("Insert into Tran_Purc_Head (Purc_No, Purc_Date, Purc_Dist_Code, Purc_Inv_No, Purc_Inv_Dt, Purc_Net_Amt, Purc_Book_Type) values (@P0, @P2, @P0, 'INV' + cast(@P0 as varchar(10)), @P2, @P1, 1)", Bill.Code, Bill.Amt, Today)
        Next
        Try
            Using Closer As New Modal_Closer
                Dim Frm As FrmOutPending = CType(Back_Office.Open_Menu(5008), FrmOutPending)
                Try
                    Body(Frm, Closer)
                Finally
                    Frm.Dispose()
                End Try
            End Using
        Finally
            Con.Execute_Params("Delete from Tran_Out_Distributor_Approval where Out_App_Distcode in (@P0, @P1)", Dist, Dist + 1)
            For Each Table As String In {"Out_Distributor_Dtl", "Out_Distributor"}
                Con.Execute_Params("Delete from " & Table & " where Out_Dist_Code in (@P0, @P1)", Dist, Dist + 1)
            Next
            Con.Execute_Params("Delete from Tran_Purc_Head where Purc_No in (@P0, @P1)", Dist, Dist + 1)
            Con.Execute_Params("Delete from Mast_Distributor where Dist_Code in (@P0, @P1)", Dist, Dist + 1)
        End Try
    End Sub

    ''' <summary>The codes of the bills the approval screen shows.</summary>
    Private Shared Function Bills_Shown(ByVal Frm As FrmOutPending) As List(Of Long)
        Return Frm.Bp_OutDtl.Rows.Cast(Of DataGridViewRow).Where(Function(R) R.Visible).Select(Function(R) CLng(Val(R.Cells("Code").Value & ""))).Where(Function(C) C >= 987612 And C <= 987613).ToList
    End Function

    <Fact>
    Public Sub Payment_Approval_Lists_Every_Pending_Bill_Under_Due_Type_None_And_Those_Due_Today_Under_Due_Date()
        On_Approval_Screen(Sub(Frm, Closer)
                               Assert.Equal({987612L, 987613L}, Bills_Shown(Frm).OrderBy(Function(C) C))
                               ' Due Type "Due Date" (today in its date box), then Clear (F2) loads the lists again.
                               Dim Due_Type As ComboBox = Frm.Controls.Find("Cmb_DueType", True).OfType(Of ComboBox).Single
                               Due_Type.SelectedIndex = Due_Type.Items.Cast(Of ItemData).ToList.FindIndex(Function(I) I.ItemData_Name = "Due Date")
                               Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                               Assert.Equal({987613L}, Bills_Shown(Frm))
                           End Sub)
    End Sub

    <Fact>
    Public Sub Payment_Approval_Total_Is_That_Of_The_Distributors_Listed_For_The_Payment_Day_Picked()
        On_Approval_Screen(Sub(Frm, Closer)
                               ' 987612 is paid on Mondays (2), 987613 on Thursdays (5); Monday picked, Clear (F2) loads the lists again.
                               Con.Execute("Update Mast_Distributor set Dist_PDays = '2' where Dist_Code = 987612")
                               Con.Execute("Update Mast_Distributor set Dist_PDays = '5' where Dist_Code = 987613")
                               Dim Pay_Days As ComboBox = Frm.Controls.Find("Cmb_PaymDays", True).OfType(Of ComboBox).Single
                               Pay_Days.SelectedIndex = Pay_Days.Items.Cast(Of ItemData).ToList.FindIndex(Function(I) I.ItemData_Name = "Monday")
                               Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                               Dim Listed As List(Of DataGridViewRow) = Frm.Bp_OutSum.Rows.Cast(Of DataGridViewRow).ToList
                               Assert.Contains(Listed, Function(R) Val(R.Cells("Code").Value & "") = 987612)
                               Assert.DoesNotContain(Listed, Function(R) Val(R.Cells("Code").Value & "") = 987613)
                               ' The total is that of the distributors listed.
                               Assert.Equal(Format(Listed.Sum(Function(R) Val(R.Cells("Amount").Value & "")), "#,##,##,###.00"), Frm.TxtPendingSum.Text)
                           End Sub)
    End Sub

    <Fact>
    Public Sub Payment_Approval_Of_One_Distributors_Bill_Shows_No_Error_And_Prints_Distributor_Invoice_And_Amount()
        On_Approval_Screen(Sub(Frm, Closer)
                               ' The second distributor picked in the list shows its bill alone; its tick clicked, F1 approves it.
                               Frm.Bp_OutSum.CurrentCell = Frm.Bp_OutSum.Rows.Cast(Of DataGridViewRow).Single(Function(R) Val(R.Cells("Code").Value & "") = 987613).Cells("Name")
                               Assert.Equal({987613L}, Bills_Shown(Frm))
                               Dim Bill As DataGridViewRow = Frm.Bp_OutDtl.Rows.Cast(Of DataGridViewRow).Single(Function(R) R.Visible)
                               Frm.Bp_OutDtl.CurrentCell = Bill.Cells(0)
                               Bill.Cells(0).Value = 1
                               ' The approval's print profile, as the start reads it from the program's folder.
                               Dim App_Path As String = MyappPath
                               MyappPath = AppDomain.CurrentDomain.BaseDirectory
                               Get_PaymConfirmation_Print_Config()
                               MyappPath = App_Path
                               Dim Since As Date = Now
                               Back_Office.Type_Key(Frm, Nothing, Keys.F1)
                               Assert.Equal(450D, CDec(Con.GetValue_Params("Select Out_App_RefAmt from Tran_Out_Distributor_Approval where Out_App_Distcode = @P0", 987613)))
                               Assert.Equal({987612L}, Bills_Shown(Frm))
                               Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("FrmOutPending - ") Or T.Contains("Printing"))
                               ' The printout (CUPS PDF) names the distributor, the invoice and the amount.
                               Dim Text As String = Back_Office.Printed_Text(Since, "Test approval 987613")
                               Assert.True(Text.Contains("PAYMENT APPROVAL") And Text Like "*Test approval 987613*INV987613*450.00*", Text & " / " & String.Join(" / ", Closer.Texts))
                           End Sub)
    End Sub
    <Fact>
    Public Sub Payment_Approval_Shows_No_Box_For_A_Distributor_With_No_Bill_Left()
        On_Approval_Screen(Sub(Frm, Closer)
                               Dim Pick = Sub(Code As Long) Frm.Bp_OutSum.CurrentCell = Frm.Bp_OutSum.Rows.Cast(Of DataGridViewRow).Single(Function(R) Val(R.Cells("Code").Value & "") = Code).Cells("Name")
                               Dim Approve = Sub(Code As Long)
                                                 Pick(Code)
                                                 Frm.Bp_OutDtl.Rows.Cast(Of DataGridViewRow).Single(Function(R) R.Visible).Cells(0).Value = 1
                                                 Back_Office.Type_Key(Frm, Nothing, Keys.F1)
                                             End Sub
                               ' 987613's only bill approved (F1), then a click on it: no bill is shown.
                               Approve(987613)
                               Pick(987613)
                               Assert.True(Not Frm.Bp_OutDtl.Visible Or Bills_Shown(Frm).Count = 0, String.Join(",", Bills_Shown(Frm)))
                               ' Due Type "Due Date" (today), then None, each loaded with Ctrl+Shift+1; then the last bill approved.
                               Dim Due_Type As ComboBox = Frm.Controls.Find("Cmb_DueType", True).OfType(Of ComboBox).Single
                               For Each Due As String In {"Due Date", "None"}
                                   Due_Type.SelectedIndex = Due_Type.Items.Cast(Of ItemData).ToList.FindIndex(Function(I) I.ItemData_Name = Due)
                                   Back_Office.Type_Key(Frm, Nothing, Keys.Control Or Keys.Shift Or Keys.D1)
                               Next
                               Approve(987612)
                               Assert.Equal(2, CInt(Con.GetValue_Params("Select count(*) from Tran_Out_Distributor_Approval where Out_App_Distcode in (@P0, @P1)", 987612, 987613)))
                               Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("FrmOutPending - "))
                           End Sub)
    End Sub

    <Fact>
    Public Sub Payment_Approval_Shows_Each_Distributors_Bill_With_No_Box_Clicking_From_One_To_The_Other_And_Back()
        On_Approval_Screen(Sub(Frm, Closer)
                               ' Each distributor clicked in turn, both ways twice: each shows its own bill alone, with no box.
                               For Each Code As Long In {987613L, 987612L, 987613L, 987612L, 987613L}
                                   Frm.Bp_OutSum.CurrentCell = Frm.Bp_OutSum.Rows.Cast(Of DataGridViewRow).Single(Function(R) Val(R.Cells("Code").Value & "") = Code).Cells("Name")
                                   Assert.Equal({Code}, Bills_Shown(Frm))
                               Next
                               Assert.False(Closer.Texts.Any(Function(T) T.Contains("FrmOutPending - ")), String.Join(" / ", Closer.Texts))
                               ' The bill shown is still approved with its tick and F1.
                               Frm.Bp_OutDtl.Rows.Cast(Of DataGridViewRow).Single(Function(R) R.Visible).Cells(0).Value = 1
                               Back_Office.Type_Key(Frm, Nothing, Keys.F1)
                               Assert.Equal(450D, CDec(Con.GetValue_Params("Select Out_App_RefAmt from Tran_Out_Distributor_Approval where Out_App_Distcode = @P0", 987613)))
                           End Sub)
    End Sub
End Class
