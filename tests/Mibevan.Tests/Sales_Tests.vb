' Drives the back office's sales screens as a cashier would, then checks what they leave in the
' database, in the printed files and in the message texts. Each test seeds its own rows under a
' fixed code, opens a screen, types into it and saves with F2. A 200 ms timer from Cash_Tender
' answers the modal dialogs a save raises. It is started before the screen opens, because the
' test's blocking call only returns once those dialogs close. It pays FrmTender in cash and
' records and closes every other modal dialog. In Finally, each test disposes the timer and the
' form and deletes the rows it seeded or caused, so a failed assertion still leaves the tables as
' they were.
Imports Xunit
Imports Mibevan

''' <summary>
''' Sales-side jobs of the back office against the SQL Server stand-in: customer, due and chit
''' receipts typed into the screens as FrmMain opens them, paid in cash through FrmTender, posted and
''' printed, and the loyalty programme entry. The rows a test adds are removed again.
''' </summary>
Public Class Sales_Tests

    Private Const Cust As Long = 987621

    ''' <summary>
    ''' Runs once, before the class's first test: it builds the main form, then loads the receipt
    ''' print profile with MyappPath briefly pointed at the test output folder, restoring the
    ''' earlier path so the rest of the run keeps it.
    ''' </summary>
    Shared Sub New()
        Back_Office.Main_Form()
        ' The receipt's print profile, as the start reads it from the program's folder.
        Dim App_Path As String = MyappPath
        MyappPath = AppDomain.CurrentDomain.BaseDirectory
        Get_Receipt_Print_Config()
        MyappPath = App_Path
    End Sub

    ''' <summary>
    ''' Pays what FrmTender asks in cash, as the cashier types it and presses Done; closes the other
    ''' dialogs and keeps their text in Texts.
    ''' </summary>
    Friend Shared Function Cash_Tender(ByVal Cash As String, ByVal Texts As List(Of String)) As Timer
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing inside the message loop
        ' of a modal dialog opened by the test's blocking call; the caller owns the returned timer
        ' and must dispose it to stop the ticks.
        Dim Tick As New Timer With {.Interval = 200}
        AddHandler Tick.Tick, Sub()
                                  ' ToList takes a snapshot because closing a dialog inside the
                                  ' loop changes Application.OpenForms; only modal forms are
                                  ' touched, so the screen under test stays open.
                                  For Each Dlg As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal).ToList
                                      ' A FrmTender is paid only once: its Tag stays Nothing until
                                      ' the first tick reaching it sets it, so later ticks while
                                      ' it is still open neither retype nor click again.
                                      Dim Tender As FrmTender = TryCast(Dlg, FrmTender)
                                      If Tender Is Nothing Then
                                          ' Message boxes keep their text in a private msgbox_text
                                          ' field; any other dialog contributes the text of all
                                          ' its controls instead, so assertions can search either
                                          ' with Contains.
                                          Dim Msg = Dlg.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                          Texts.Add(Dlg.Text & ": " & If(Msg Is Nothing, All_Text(Dlg), Msg.GetValue(Dlg)))
                                          Dlg.Close()
                                      ElseIf Tender.Tag Is Nothing Then
                                          ' Xvfb has no window manager to activate the dialog: it is activated as Windows does, and its first activation shows the cash frame.
                                          Tender.Tag = "Paid"
                                          If Not Tender.PanCash.Visible Then GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tender, {EventArgs.Empty})
                                          Tender.TxtCashRecd.Text = Cash
                                          ' The click is posted with BeginInvoke so the tick
                                          ' handler returns before the click's work, which may
                                          ' open further modal dialogs, runs.
                                          Tender.BeginInvoke(New Action(AddressOf Tender.CmdYes_01.PerformClick))
                                      End If
                                  Next
                              End Sub
        Tick.Start()
        Return Tick
    End Function

    ''' <summary>
    ''' Recursive: each child adds its own text and then its descendants', joined by spaces, so
    ''' nested panels yield every caption; a control without children gives an empty string.
    ''' </summary>
    Private Shared Function All_Text(ByVal Ctl As Control) As String
        Return String.Join(" ", Ctl.Controls.Cast(Of Control).Select(Function(C) C.Text & " " & All_Text(C)))
    End Function

    <Fact>
    Public Sub Customer_Receipt_Against_An_Outstanding_Bill_Is_Paid_In_Cash_Posted_And_Printed()
        ' A credit bill of 500 outstanding for the customer, as the sale leaves it in Out_Customer.
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status) values (@P0, 'RC987621', 'Test receipt customer', 1)", Cust)
        Con.Execute_Params("Insert into Out_Customer (Out_Cust_Code, Out_Amt, Out_No, Out_Tran_Type, Out_Date, Out_Ref_Date, Out_Ref_No, Ctr_Code, Out_Ref_Amt, Out_Paym_Ref_Dt, Out_Book_Type, Out_Comp, Out_Dis_Amt) values (@P0, 500, @P0, 3, getdate(), getdate(), '4321', 'Serve', 500, getdate(), 1, 1, 0)", Cust)
        Con.Execute_Params("Insert into Out_Customer_Dtl (Out_Cust_Code, Out_Ref_Type, Out_Ref_No, Out_Ref_Amt, Out_Tran_No, Out_Tran_Type, Out_Comp) values (@P0, 3, @P0, 500, @P0, 3, 1)", Cust)
        Dim Texts As New List(Of String)
        ' Started before the screen opens so any dialog from here on is answered; the 300 tendered
        ' equals the amount received typed below.
        Dim Tender As Timer = Cash_Tender("300", Texts)
        Dim Frm As FrmOutAdjust = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(6001), FrmOutAdjust)
            Back_Office.Type_Key(Frm.TxtCustName, "RC987621")
            ' Typing the customer id loads that customer's open bills into Bp_Out; the reference
            ' joins Out_Ref_No and Ctr_Code, and Pending still holds the full 500.
            Assert.Equal("4321/Serve 500.00", Frm.Bp_Out.Item("RefNo", 0).Value & " " & Frm.Bp_Out.Item("Pending", 0).Value)
            ' Ticking the bill adjusts all 500 against the 300 received: the mistake the screen checks.
            Frm.TxtAmtRecd.Text = "300"
            Frm.Bp_Out.Item("Select", 0).Value = True
            ' F2 is the save key; this first save must be refused, and the refusal's text reaches
            ' Texts through the timer.
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.Contains(Texts, Function(T) T.Contains("Adjusted amount is more than the amount entered"))
            ' Enter on the amount spreads the 300 over the bill; the save takes it in cash.
            IO.File.Delete(IO.Path.Combine(MyappPath, "Receipt.txt"))
            Back_Office.Type_Key(Frm.TxtAmtRecd, "300")
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' Worked numbers: 500 on the bill less the 300 adjusted leaves 200, summed over the
            ' bill's detail rows however many the save writes.
            Assert.Equal(200D, CDec(Con.GetValue_Params("Select sum(Out_Ref_Amt) from Out_Customer_Dtl where Out_Cust_Code = @P0 and Out_Ref_No = @P0", Cust)))
            ' Out_Tran_Type 9 selects the receipt the save created, apart from the seeded bill of
            ' type 3; its Out_No is the key for the payment and voucher checks.
            Dim Receipt_No As Long = CLng(Con.GetValue_Params("Select Out_No from Out_Customer where Out_Cust_Code = @P0 and Out_Tran_Type = 9", Cust))
            Assert.Equal(300D, CDec(Con.GetValue_Params("Select p.Bill_Paym_Amount from Tran_Paym_Dtl p inner join Out_Customer o on o.Out_Paym_Ref_No = p.Bill_Paym_No where o.Out_No = @P0 and o.Out_Tran_Type = 9 and p.Bill_Paym_TenderType = 1", Receipt_No)))
            ' Posted to the customer's ledger, and the receipt printed.
            Assert.Equal(300D, CDec(Con.GetValue_Params("Select Vouch_Amt from Acc_Voucher where Vouch_Tran_Type = 9 and Vouch_Tran_No = @P0 and Vouch_Ledger_Code = @P1", Receipt_No, Cust)))
            ' [\s\S]* spans line breaks, so RECEIPT only has to appear somewhere before the
            ' customer code in the printed text.
            Assert.Matches("RECEIPT[\s\S]*987621", IO.File.ReadAllText(IO.Path.Combine(MyappPath, "Receipt.txt")))
            ' The outstanding list (6004) shows the 200 the customer still owes.
            Dim Outstanding As FrmOutPending = CType(Back_Office.Open_Menu(6004), FrmOutPending)
            ' Single throws if the summary has no row or several rows for this name; & "" turns a
            ' null cell into an empty string before comparing.
            Assert.Equal(200D, CDec(Outstanding.Bp_OutSum.Rows.Cast(Of DataGridViewRow).Single(Function(R) R.Cells("Name").Value & "" = "Test receipt customer").Cells("Amount").Value))
            Outstanding.Dispose()
        Finally
            ' Voucher and payment rows are removed first because their subqueries find them
            ' through the receipt rows in Out_Customer, which are deleted after them.
            Tender.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Acc_Voucher where Vouch_Tran_Type = 9 and Vouch_Tran_No in (Select Out_No from Out_Customer where Out_Cust_Code = @P0 and Out_Tran_Type = 9)", Cust)
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Out_Paym_Ref_No from Out_Customer where Out_Cust_Code = @P0 and Out_Tran_Type = 9)", Cust)
            Con.Execute_Params("Delete from Out_Customer_Dtl where Out_Cust_Code = @P0", Cust)
            Con.Execute_Params("Delete from Out_Customer where Out_Cust_Code = @P0", Cust)
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Cust)
        End Try
    End Sub
    <Fact>
    Public Sub Due_Receipt_Pays_Part_Of_A_Due_Bill_In_Cash()
        ' A customer code of its own, so this test's rows and cleanup never touch the other tests'
        ' customers.
        Const Due_Cust As Long = 987651
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status) values (@P0, 'DU987651', 'Test due customer', 1)", Due_Cust)
        Con.Execute_Params("Insert into Due_Customer (Due_Cust_Code, Due_Amt, Due_No, Due_Tran_Type, Due_Date, Due_Ref_Date, Due_Ref_No, Ctr_Code, Due_Ref_Amt, Due_Paym_Ref_Dt, Due_Book_Type, Due_Comp) values (@P0, 400, @P0, 3, getdate(), getdate(), '5555', 'Serve', 400, getdate(), 1, 1)", Due_Cust)
        Con.Execute_Params("Insert into Due_Customer_Dtl (Due_Cust_Code, Due_Ref_Type, Due_Ref_No, Due_Ref_Amt, Due_Tran_No, Due_Tran_Type, Due_Comp) values (@P0, 3, @P0, 400, @P0, 3, 1)", Due_Cust)
        Dim Texts As New List(Of String)
        Dim Tender As Timer = Cash_Tender("150", Texts)
        Dim Frm As FrmOutAdjust = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(6002), FrmOutAdjust)
            Back_Office.Type_Key(Frm.TxtCustName, "DU987651")
            Back_Office.Type_Key(Frm.TxtAmtRecd, "150")
            ' Entering 150 spreads it over the single 400 bill, so Adjust shows 150.00 rather than
            ' the pending amount.
            Assert.Equal("5555/Serve 150.00", Frm.Bp_Out.Item("RefNo", 0).Value & " " & Frm.Bp_Out.Item("Adjust", 0).Value)
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' 400 on the bill less the 150 received leaves 250 across its detail rows.
            Assert.Equal(250D, CDec(Con.GetValue_Params("Select sum(Due_Ref_Amt) from Due_Customer_Dtl where Due_Cust_Code = @P0 and Due_Ref_No = @P0", Due_Cust)))
            Assert.Contains(Texts, Function(T) T.Contains("Please note the Due Receipt no"))
        Finally
            Tender.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Payment rows are reached through every Due_Customer row except the seeded bill,
            ' whose Due_No is the customer code, so only rows the save added are matched.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Due_Paym_Ref_No from Due_Customer where Due_Cust_Code = @P0 and Due_No <> @P0)", Due_Cust)
            Con.Execute_Params("Delete from Due_Customer_Dtl where Due_Cust_Code = @P0", Due_Cust)
            Con.Execute_Params("Delete from Due_Customer where Due_Cust_Code = @P0", Due_Cust)
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Due_Cust)
        End Try
    End Sub

    <Fact>
    Public Sub Chit_Receipt_Is_Paid_In_Cash_And_Kept_Against_The_Chit()
        Const Chit_Cust As Long = 987631
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status) values (@P0, 'CH987631', 'Test chit customer', 1)", Chit_Cust)
        ' The chit reuses the customer code as Chit_Code, which is why later queries compare both
        ' Chit_Cust_Code and Chit_Code with the same @P0; in SQL Server getdate() + 300 ends it
        ' 300 days from today.
        Con.Execute_Params("Insert into Mast_Chit (Chit_Code, Chit_Name, Chit_ID, Chit_Amount, Chit_From_Date, Chit_To_Date, Chit_Status) values (@P0, 'Test chit 987631', 'TC987631', 1000, getdate(), getdate() + 300, 1)", Chit_Cust)
        Dim Texts As New List(Of String)
        Dim Tender As Timer = Cash_Tender("1000", Texts)
        Dim Frm As FrmOutAdjust = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(12002), FrmOutAdjust)
            ' The seeded chit is picked by its code; the master row is inserted before the screen
            ' opens.
            Frm.CmbChit.SelectedValue = Chit_Cust
            ' An amount with no customer chosen is the mistake the screen checks.
            Frm.TxtAmtRecd.Text = "1000"
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.Contains(Texts, Function(T) T.Contains("Select the"))
            Back_Office.Type_Key(Frm.TxtCustName, "CH987631")
            IO.File.Delete(IO.Path.Combine(MyappPath, "ChitRecptPrint.txt"))
            Back_Office.Type_Key(Frm.TxtAmtRecd, "1000")
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            ' The chit head holds the full 1000 paid, while Chit_Customer holds it as -1000, with
            ' the opposite sign.
            Assert.Equal(1000D, CDec(Con.GetValue_Params("Select Chit_Amount from Tran_Chit_Head where Chit_Cust_Code = @P0 and Chit_Code = @P0", Chit_Cust)))
            Assert.Equal(-1000D, CDec(Con.GetValue_Params("Select Chit_Ref_Amt from Chit_Customer where Chit_Cust_Code = @P0", Chit_Cust)))
            ' The chit receipt is printed as itself (not as a customer receipt).
            Assert.False(Texts.Any(Function(T) T.Contains("Print")), String.Join(" / ", Texts))
            Assert.Contains("1000", IO.File.ReadAllText(IO.Path.Combine(MyappPath, "ChitRecptPrint.txt")))
        Finally
            Tender.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Payment rows go first because they are found through Tran_Chit_Head, which the loop
            ' below deletes.
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Chit_Paym_Ref_No from Tran_Chit_Head where Chit_Cust_Code = @P0)", Chit_Cust)
            For Each Table As String In {"Tran_Chit_Head", "Chit_Customer", "Chit_Customer_Dtl"}
                Con.Execute_Params("Delete from " & Table & " where Chit_Cust_Code = @P0", Chit_Cust)
            Next
            Con.Execute_Params("Delete from Mast_Chit where Chit_Code = @P0", Chit_Cust)
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", Chit_Cust)
        End Try
    End Sub
    <Fact>
    Public Sub Loyalty_Programme_Is_Entered_With_Its_Earning_And_Redeeming_Slabs()
        Dim Texts As New List(Of String)
        Dim Closer As Timer = Cash_Tender("", Texts) ' no tender here: it only closes the dialogs
        ' Reads a control from a private instance field by name; with a wrong name GetField
        ' returns Nothing and the call throws.
        Dim Field = Function(Frm As Form, Name As String) CType(Frm.GetType.GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), Control)
        Dim Loyalty As FrmLoyaltyMast = Nothing
        Try
            ' 7001 shows the screen's default instance.
            Back_Office.Main_Form().Call_Menu(7001)
            ' Call_Menu only shows the screen, so the screen is found among the main form's MDI
            ' children.
            Loyalty = Back_Office.Main_Form().MdiChildren.OfType(Of FrmLoyaltyMast).First
            ' Saving with no programme Id is the mistake the screen checks.
            Back_Office.Type_Key(Loyalty, Nothing, Keys.F2)
            Assert.Contains(Texts, Function(T) T.Contains("Loyalty ID cannot be empty"))
            Field(Loyalty, "Txt_Id").Text = "LY987641" : Field(Loyalty, "Txt_Name").Text = "Test loyalty 987641"
            ' A point for every 100 spent up to 1000; 10 off for every 100 points redeemed.
            For Each Slab In {New With {.Grid = "Dgv_Loyalty", .Reward = 1}, New With {.Grid = "Dgv_Redeem", .Reward = 10}}
                ' Columns 1 to 4 of the grid's first row get 1, 1000, 100 and the slab's reward,
                ' each typed through Type_Cell as a user edits a cell.
                For Each Cell In {New With {.Col = 1, .Text = "1"}, New With {.Col = 2, .Text = "1000"}, New With {.Col = 3, .Text = "100"}, New With {.Col = 4, .Text = CStr(Slab.Reward)}}
                    Back_Office.Type_Cell(CType(Field(Loyalty, Slab.Grid), DataGridView), Cell.Col, 0, Cell.Text)
                Next
            Next
            Back_Office.Type_Key(Loyalty, Nothing, Keys.F2)
            Dim Code As Long = CLng(Con.GetValue_Params("Select LoyPrg_Code from Mast_LoyaltyPrg where LoyPrg_ID = 'LY987641' and LoyPrg_Name = 'Test loyalty 987641'"))
            ' Worked sum: the earning slab offers 1 and the redeeming slab 10, both with an
            ' each-value of 100, so the sum is 11; with one slab missing it would be 1 or 10.
            Assert.Equal(11D, CDec(Con.GetValue_Params("Select sum(LoyPrg_Offer_Value) from Mast_LoyaltyPrg_Dtl where LoyPrg_Code = @P0 and LoyPrg_Each_Value = 100", Code)))
        Finally
            Closer.Dispose()
            If Loyalty IsNot Nothing Then Loyalty.Dispose()
            ' Detail rows are deleted before the master because the subquery finds them through
            ' the master's LoyPrg_Code.
            Con.Execute_Params("Delete from Mast_LoyaltyPrg_Dtl where LoyPrg_Code in (Select LoyPrg_Code from Mast_LoyaltyPrg where LoyPrg_ID = 'LY987641')")
            Con.Execute_Params("Delete from Mast_LoyaltyPrg where LoyPrg_ID = 'LY987641'")
        End Try
    End Sub

    <Fact>
    Public Sub Loyalty_Programme_Ending_Before_It_Starts_Is_Not_Saved()
        Dim Texts As New List(Of String)
        Dim Closer As Timer = Cash_Tender("", Texts) ' no tender here: it only closes the dialogs
        Dim Field = Function(Frm As Form, Name As String) CType(Frm.GetType.GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), Control)
        Dim Loyalty As FrmLoyaltyMast = Nothing
        Try
            Back_Office.Main_Form().Call_Menu(7001)
            Loyalty = Back_Office.Main_Form().MdiChildren.OfType(Of FrmLoyaltyMast).First
            Field(Loyalty, "Txt_Id").Text = "LY987642" : Field(Loyalty, "Txt_Name").Text = "Test loyalty 987642"
            ' From today (the screen's) to yesterday, with slabs that would save.
            CType(Field(Loyalty, "Dtp_To_Dt"), DateTimePicker).Value = Today.AddDays(-1)
            ' Both grids get the same valid slabs, so the dates are the only reason left for the
            ' save to be refused.
            For Each Grid As String In {"Dgv_Loyalty", "Dgv_Redeem"}
                For Each Cell In {New With {.Col = 1, .Text = "1"}, New With {.Col = 2, .Text = "1000"}, New With {.Col = 3, .Text = "100"}, New With {.Col = 4, .Text = "1"}}
                    Back_Office.Type_Cell(CType(Field(Loyalty, Grid), DataGridView), Cell.Col, 0, Cell.Text)
                Next
            Next
            Back_Office.Type_Key(Loyalty, Nothing, Keys.F2)
            Assert.Contains(Texts, Function(T) T.Contains("To date cannot be less than from date"))
            ' Counting by Id shows nothing was written, not even a header without details.
            Assert.Equal(0, CInt(Con.GetValue_Params("Select count(*) from Mast_LoyaltyPrg where LoyPrg_ID = 'LY987642'")))
        Finally
            Closer.Dispose()
            If Loyalty IsNot Nothing Then Loyalty.Dispose()
            Con.Execute_Params("Delete from Mast_LoyaltyPrg_Dtl where LoyPrg_Code in (Select LoyPrg_Code from Mast_LoyaltyPrg where LoyPrg_ID = 'LY987642')")
            Con.Execute_Params("Delete from Mast_LoyaltyPrg where LoyPrg_ID = 'LY987642'")
        End Try
    End Sub
End Class
