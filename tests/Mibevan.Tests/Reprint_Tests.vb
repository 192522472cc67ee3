Imports Xunit
Imports Mibevan

''' <summary>
''' FrmOutAdjust's reprint list (F5) as FrmMain opens the screens, against the SQL Server stand-in: a customer receipt
''' and an expense saved on the screen are listed, the highlighted one told beside the list, and printed again with
''' Enter. The rows a test adds are removed again.
''' </summary>
Public Class Reprint_Tests

    Shared Sub New()
        Back_Office.Main_Form()
        ' The receipt's print profile, as the start reads it from the program's folder.
        Dim App_Path As String = MyappPath
        MyappPath = AppDomain.CurrentDomain.BaseDirectory
        Get_Receipt_Print_Config()
        MyappPath = App_Path
    End Sub

    <Fact>
    Public Sub Customer_Receipt_Is_Printed_Again_From_The_Reprint_List()
        Const Cust As Long = 987631
        ' A credit bill of 500 outstanding for the customer, as the sale leaves it in Out_Customer.
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Status) values (@P0, 'RP987631', 'Test reprint customer', 1)", Cust)
        Con.Execute_Params("Insert into Out_Customer (Out_Cust_Code, Out_Amt, Out_No, Out_Tran_Type, Out_Date, Out_Ref_Date, Out_Ref_No, Ctr_Code, Out_Ref_Amt, Out_Paym_Ref_Dt, Out_Book_Type, Out_Comp, Out_Dis_Amt) values (@P0, 500, @P0, 3, getdate(), getdate(), '4331', 'Serve', 500, getdate(), 1, 1, 0)", Cust)
        Con.Execute_Params("Insert into Out_Customer_Dtl (Out_Cust_Code, Out_Ref_Type, Out_Ref_No, Out_Ref_Amt, Out_Tran_No, Out_Tran_Type, Out_Comp) values (@P0, 3, @P0, 500, @P0, 3, 1)", Cust)
        Dim Texts As New List(Of String)
        Dim Tender As Timer = Sales_Tests.Cash_Tender("75", Texts)
        Dim Frm As FrmOutAdjust = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(6001), FrmOutAdjust)
            Back_Office.Type_Key(Frm.TxtCustName, "RP987631")
            Back_Office.Type_Key(Frm.TxtAmtRecd, "75")
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Dim Receipt As String = IO.Path.Combine(MyappPath, "Receipt.txt")
            ' Printed on the save: its number, date, customer and amount, then the bill it settles.
            Dim No As String = Con.GetValue_Params("Select max(Out_No) from Out_Customer where Out_Cust_Code = @P0 and Out_Tran_Type = 9", Cust) & ""
            Assert.Matches("RECEIPT\s+-+\s+No\. +: " & No & "/.*\s+Date +: " & Format(Now, "dd/MM/yyyy") & "\s+Name +: Test reprint customer\s+Amount : 75\.00\s+Bill 987631 +75\.00", IO.File.ReadAllText(Receipt))
            IO.File.Delete(Receipt)
            ' F5 lists the receipts, the newest (this one) highlighted and told beside the list.
            Back_Office.Type_Key(Frm, Nothing, Keys.F5)
            Assert.True(Frm.Lov_Reprint.Visible)
            Assert.Matches("Name : Test reprint customer\nAmount : 75\.", Frm.Rtb_Reprint.Text)
            ' Enter prints it again.
            Back_Office.Type_Key(Frm.Lov_Reprint.TxtSearch, Nothing)
            Assert.False(Frm.Lov_Reprint.Visible)
            ' Again, as a duplicate.
            Assert.Matches("RECEIPT\s+DUPLICATE\s+-+\s+No\. +: " & No & "/", IO.File.ReadAllText(Receipt))
        Finally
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
    Public Sub Expense_Is_Printed_Again_From_The_Reprint_List()
        Const Expense_Ledger As Long = 987635, Till_Ledger As Long = 987636
        Con.Execute_Params("Insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent) values (@P0, 'Test reprint power', 1, 1, '.-5.'), (@P1, 'Test reprint till', 1, 1, '.-15.')", Expense_Ledger, Till_Ledger)
        Dim Frm As FrmOutAdjust = Nothing
        Dim Closer As New Modal_Closer
        Try
            Frm = CType(Back_Office.Open_Menu(11003), FrmOutAdjust)
            Back_Office.Type_Key(Frm.TxtCustName, "Test reprint power")
            Back_Office.Type_Key(Frm.TxtAmtRecd, "64")
            Frm.CmbBookEntry.SelectedIndex = Frm.CmbBookEntry.Items.Cast(Of Object).ToList.FindIndex(Function(I) Val(I.itemdata_id) = Till_Ledger)
            ' The CUPS PDF printer's next printout, once it is written.
            Dim Printed = Function(Before As Integer)
                              Dim Until As Date = Now.AddSeconds(20)
                              Do While Order_Tests.Printouts() = Before And Now < Until
                                  Application.DoEvents()
                                  Threading.Thread.Sleep(50)
                              Loop
                              Return Order_Tests.Printouts() > Before
                          End Function
            ' Saved, the expense is printed.
            Dim Prints As Integer = Order_Tests.Printouts()
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
            Assert.True(Printed(Prints), "No expense printout")
            Back_Office.Type_Key(Frm, Nothing, Keys.F5)
            Assert.Matches("Name : Test reprint power\nAmount : 64\.", Frm.Rtb_Reprint.Text)
            ' Enter prints it again.
            Prints = Order_Tests.Printouts()
            Back_Office.Type_Key(Frm.Lov_Reprint.TxtSearch, Nothing)
            Assert.True(Printed(Prints), "No expense printed again")
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("rror"))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Acc_Voucher where Vouch_Ledger_Code in (@P0, @P1)", Expense_Ledger, Till_Ledger)
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_No in (Select Vouch_Paym_Ref_No from Tran_Voucher where Vouch_Ledger_Code = @P0)", Expense_Ledger)
            Con.Execute_Params("Delete from Tran_Voucher where Vouch_Ledger_Code = @P0", Expense_Ledger)
            Con.Execute_Params("Delete from Mast_Acc_Ledger where Ledger_Code in (@P0, @P1)", Expense_Ledger, Till_Ledger)
        End Try
    End Sub
End Class
