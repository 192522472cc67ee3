Imports Relax_Tools
Imports Xunit

''' <summary>007: the tools of FrmTools' combo, run with its button.</summary>
Public Class RelaxTools_Tests

    ''' <summary>Runs a tool of the combo: Password answers its runtime password prompt, Day is its date range.</summary>
    Private Function Run_Tool(ByVal Tool As String, Optional ByVal Password As String = Nothing, Optional ByVal Day As Date = Nothing) As List(Of String)
        Relax_Tools.My.MySettings.Default("ServerConnection") = "Data Source=" & Data_Source & ";Initial Catalog=Bpartner;User ID=sa;Password=" & Sa_Password
        Using Closer As New Modal_Closer With {.Answer = Password}, Frm As New FrmTools
            Frm.Show()
            Dim Tools As ComboBox = Frm.Controls("Cmb_Tools")
            Tools.SelectedIndex = Tools.FindStringExact(Tool)
            If Day <> Nothing Then
                CType(Frm.Controls("DtpFromDt"), DateTimePicker).Value = Day
                CType(Frm.Controls("DtpToDt"), DateTimePicker).Value = Day
            End If
            CType(Frm.Controls("Btn_Ok"), Button).PerformClick()
            Return Closer.Texts
        End Using
    End Function

    ''' <summary>
    ''' Posts one transaction as FrmTools' Accounts Posting does, in a transaction of the program's
    ''' connection that a failed posting rolls back; gives the posting's message ("" when posted).
    ''' </summary>
    Private Function Post(ByVal Tran_No As Long, ByVal Tran_Type As ClsTransaction.Transaction) As String
        ModCommon.Con.ServerConnection = "Data Source=" & Data_Source & ";Initial Catalog=Bpartner;User ID=sa;Password=" & Sa_Password
        ModCommon.Con.Open()
        ModCommon.Con_DataSet = ModCommon.Con.Con_DataSet
        ModCommon.Con.BeginTransaction()
        Dim Message As String = New Cls_Accounts With {.Accounts_Tran_No = Tran_No, .Accounts_Tran_Type = Tran_Type}.Accounts_Execute(True)
        If Message = "" Then ModCommon.Con.CommitTransaction() Else ModCommon.Con.RollBack()
        Return Message
    End Function

    <Fact>
    Public Sub Closes_The_Sessions_Of_Earlier_Days()
        Dim Code As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Run_Sql("insert into Tran_Session_Head (Sess_Code, Sess_Date, Sess_Status) values (@p0, @p1, 1), (@p2, @p3, 1)", Code, Date.Today.AddDays(-1), Code + 1, Date.Today)
        Try
            Assert.Contains(Run_Tool("Close Previous Session"), Function(T) T.EndsWith("Previous date session settlements closed"))
            Assert.Equal(2, CInt(Run_Sql("select Sess_Status from Tran_Session_Head where Sess_Code = @p0", Code)))
            Assert.Equal(1, CInt(Run_Sql("select Sess_Status from Tran_Session_Head where Sess_Code = @p0", Code + 1)))
        Finally
            Run_Sql("delete from Tran_Session_Head where Sess_Code in (@p0, @p1)", Code, Code + 1)
        End Try
    End Sub

    <Fact>
    Public Sub Exports_The_Item_Master_And_Imports_Its_Gst_Rates()
        Dim Code As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Run_Sql("insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Gst_HSN, Item_Sal_TaxCode, Item_Pur_TaxCode) values (@p0, @p1, 'Test Item', '1234', 0, 0)", Code, "T" & Code)
        Run_Sql("insert into Mast_Distributor (Dist_Code, Dist_Name, Dist_Status) values (@p0, 'Test Distributor', 1)", Code)
        Run_Sql("insert into Mast_Tax (Tax_Code, Tax_Status, Tax_Type, Tax_Perc, Tax_Name) values (@p0, 1, 3, 77, 'GST 77%')", Code)
        Try
            Assert.Equal({"RelaxTools: Data Exported Successfully"}, Run_Tool("Export Master"))
            ' The GST rate is filled into the exported sheet, as a user does in Excel.
            Dim Exported As String = AppDomain.CurrentDomain.BaseDirectory & "Item_Master.xls"
            Dim Book = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Exported)
            Dim Sheet As Microsoft.Office.Interop.Excel.Worksheet = Book.Worksheets(1)
            Dim Row As Integer = Enumerable.Range(2, Sheet.UsedRange.Rows.Count - 1).Single(Function(R) Sheet.Cells(R, 1).Value & "" = CStr(Code))
            Assert.Equal("Test Item", Sheet.Cells(Row, 3).Value & "")
            Sheet.Cells(Row, 8) = "77"
            ' Import reads it beside the program (the test host's BaseDirectory lacks the last "/").
            Book.SaveAs(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(FrmTools).Assembly.Location), "Item_Master.xls"))
            Book.Close()
            IO.File.Delete(Exported)
            Assert.Equal({"Data Importing: Data Imported Sucessfully"}, Run_Tool("Import Master"))
            Assert.Equal(Code, CLng(Run_Sql("select Item_Sal_TaxCode from Mast_Item where Item_Code = @p0", Code)))
            Assert.Equal(Code, CLng(Run_Sql("select Item_Pur_TaxCode from Mast_Item where Item_Code = @p0", Code)))
        Finally
            Run_Sql("delete from Mast_Item where Item_Code = @p0", Code)
            Run_Sql("delete from Mast_Tax where Tax_Code = @p0", Code)
            Run_Sql("delete from Mast_Distributor where Dist_Code = @p0", Code)
        End Try
    End Sub

    <Fact>
    Public Sub Posts_A_Distributor_Payment_As_A_Balanced_Voucher()
        ' The posting of FrmTools' Accounts Posting, behind its licence check (a demo installation
        ' has no integrated accounts): one payment of 1500 to distributor 501 from ledger 2001.
        Dim Out_No As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Run_Sql("insert into Out_Distributor (Out_No, Out_Dist_Code, Out_Date, Out_Ref_No, Out_Ref_Amt, Out_Dis_Amt, Out_Tran_Type, Out_Book_Type, Out_Comp, Out_Loca, Out_AccVouc_No, User_Id, Ctr_Code, Out_Paym_Ref_Name) values (@p0, 501, @p1, 1, 1500, 0, 10, 1, '1', '1', 0, 'admin', '1', 'Test payment')", Out_No, Date.Today)
        Run_Sql("insert into Tran_Paym_Dtl (Bill_Paym_Tran_No, Bill_Paym_Tran_Type, Bill_Paym_Ledger, Bill_Paym_Amount, Bill_Paym_Ref_Number, Bill_Paym_Ref_Date) values (@p0, 10, 2001, -1500, '', @p1)", Out_No, Date.Today)
        Try
            Assert.Equal("", Post(Out_No, ClsTransaction.Transaction.Nt_DistributorPayment))
            Dim Voucher As Long = CLng(Run_Sql("select Out_AccVouc_No from Out_Distributor where Out_No = @p0", Out_No))
            Assert.NotEqual(0L, Voucher)
            Assert.Equal(2, CInt(Run_Sql("select count(*) from Acc_Voucher where Vouch_No = @p0 and Vouch_Tran_No = @p1", Voucher, Out_No)))
            Assert.Equal(0D, CDec(Run_Sql("select sum(Vouch_Amt) from Acc_Voucher where Vouch_No = @p0", Voucher)))
        Finally
            Run_Sql("delete from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Tran_Type = 10", Out_No)
            Run_Sql("delete from Tran_Paym_Dtl where Bill_Paym_Tran_No = @p0", Out_No)
            Run_Sql("delete from Out_Distributor where Out_No = @p0", Out_No)
        End Try
    End Sub

    <Fact>
    Public Sub Purges_The_Sales_Of_The_Chosen_Days_After_The_Runtime_Password()
        Dim Bill As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Dim Day As New Date(2002, 2, 2)
        Run_Sql("insert into Tran_Sales_Head (Bill_No, Bill_Date, Bill_Book_Type, Bill_Status) values (@p0, @p1, 1, 1), (@p2, @p3, 1, 1)", Bill, Day, Bill + 1, Day.AddDays(1))
        Run_Sql("insert into Tran_Sales_Dtl (Bill_No) values (@p0), (@p1)", Bill, Bill + 1)
        Run_Sql("insert into Tran_Paym_Dtl (Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_Amount) values (15, @p0, 10), (15, @p1, 10)", Bill, Bill + 1)
        Try
            Assert.Contains(Run_Tool("Purge_Sales_All_Data", "wrong", Day), Function(T) T.EndsWith("Wrong Password, Purge cannot be done."))
            Assert.Equal(2, CInt(Run_Sql("select count(*) from Tran_Sales_Head where Bill_No in (@p0, @p1)", Bill, Bill + 1)))
            Assert.Contains(Run_Tool("Purge_Sales_All_Data", Format(Date.Today, "yyyyMMdd"), Day), Function(T) T.EndsWith("Purge data completed"))
            Assert.Equal(Bill + 1, CLng(Run_Sql("select Bill_No from Tran_Sales_Head where Bill_No in (@p0, @p1)", Bill, Bill + 1)))
            Assert.Equal(1, CInt(Run_Sql("select count(*) from Tran_Sales_Dtl where Bill_No in (@p0, @p1)", Bill, Bill + 1)))
            Assert.Equal(1, CInt(Run_Sql("select count(*) from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No in (@p0, @p1)", Bill, Bill + 1)))
        Finally
            Run_Sql("delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No in (@p0, @p1)", Bill, Bill + 1)
            Run_Sql("delete from Tran_Sales_Dtl where Bill_No in (@p0, @p1)", Bill, Bill + 1)
            Run_Sql("delete from Tran_Sales_Head where Bill_No in (@p0, @p1)", Bill, Bill + 1)
        End Try
    End Sub

    <Fact>
    Public Sub Exports_The_Settlement_Of_The_Chosen_Days()
        Dim Bill As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Dim Day As New Date(2003, 3, 3)
        Run_Sql("insert into Tran_Sales_Head (Bill_No, Bill_Date, Bill_Book_Type, Bill_Status) values (@p0, @p1, 1, 1)", Bill, Day)
        Run_Sql("insert into Tran_Paym_Dtl (Bill_Paym_Tran_Type, Bill_Paym_Tran_No, Bill_Paym_TenderType, Bill_Paym_Amount) values (15, @p0, 1, 250.5)", Bill)
        Try
            IO.File.Delete("Settlement.csv")
            Assert.Equal({"RelaxTools: Data exported sucessfully"}, Run_Tool("Export Settlement Sheet", Day:=Day))
            Assert.Contains("03/03/2003,,Total Sales,250.50,", IO.File.ReadAllLines("Settlement.csv"))
        Finally
            Run_Sql("delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = @p0", Bill)
            Run_Sql("delete from Tran_Sales_Head where Bill_No = @p0", Bill)
        End Try
    End Sub

    <Fact>
    Public Sub Fixes_The_Bill_And_Item_Counters_To_The_Highest_Numbers()
        Dim Bill As Long = 990000000 + Date.Now.Ticks Mod 1000000
        Dim Counters = {"Sales transaction", "tender receipt", "item master"}.ToDictionary(Function(T) T, Function(T) Run_Sql("select Ref_Number from Ref_Number where Ref_Type = @p0", T))
        Run_Sql("insert into Tran_Sales_Head (Bill_No, Bill_Date, Bill_Status) values (@p0, @p1, 1)", Bill, Date.Today)
        Run_Sql("insert into Tran_Paym_Dtl (Bill_Paym_No, Bill_Paym_Tran_Type, Bill_Paym_Tran_No) values (@p0, 15, @p0)", Bill)
        Run_Sql("insert into Mast_Item (Item_Code, Item_Id, Item_Name) values (@p0, @p1, 'Test Item')", Bill, CStr(Bill + 1))
        Try
            Assert.Contains(Run_Tool("Fix Sales Seq Mismatch"), Function(T) T.EndsWith("Sales seq mismatch fixed sucessfully"))
            Assert.Contains(Run_Tool("Fix Item Code Mismatch"), Function(T) T.EndsWith("Item Master seq mismatch fixed sucessfully"))
            Assert.Equal(Bill, CLng(Run_Sql("select Ref_Number from Ref_Number where Ref_Type = 'Sales transaction'")))
            Assert.Equal(Bill, CLng(Run_Sql("select Ref_Number from Ref_Number where Ref_Type = 'tender receipt'")))
            ' The numeric item id counts too.
            Assert.Equal(Bill + 1, CLng(Run_Sql("select Ref_Number from Ref_Number where Ref_Type = 'item master'")))
        Finally
            Run_Sql("delete from Mast_Item where Item_Code = @p0", Bill)
            Run_Sql("delete from Tran_Paym_Dtl where Bill_Paym_No = @p0", Bill)
            Run_Sql("delete from Tran_Sales_Head where Bill_No = @p0", Bill)
            For Each Counter In Counters
                Run_Sql("update Ref_Number set Ref_Number = @p1 where Ref_Type = @p0", Counter.Key, Counter.Value)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Hides_The_Coupon_Tender()
        Dim Hidden = Run_Sql("select Hide from Mast_Tender where TenderType = 5")
        Try
            Assert.Contains(Run_Tool("Tender Hide Coupon"), Function(T) T.EndsWith("Completed"))
            Assert.Equal(1, CInt(Run_Sql("select Hide from Mast_Tender where TenderType = 5")))
        Finally
            Run_Sql("update Mast_Tender set Hide = @p0 where TenderType = 5", Hidden)
        End Try
    End Sub

    <Fact>
    Public Sub Posts_A_Purchase_To_Its_Gst_Ledgers()
        ' A purchase of 1000 + 18% GST (SGST 90, CGST 90) from distributor 501; the ledgers are
        ' found by the names the posting builds; charges post negative, the supplier's net positive.
        Dim Purc As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Run_Sql("insert into Tran_Purc_Head (Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_No, Purc_Inv_Dt, Purc_Dist_Code, Purc_Type, Purc_Book_Type, Purc_Comp, Purc_Loca, Purc_Net_Amt, Purc_Round_Off_Amt, Purc_AccVouc_No, Purc_Status, User_Id, Ctr_Code) values (@p0, @p1, 1, 1, @p1, 501, 1, 1, 1, 1, 1180, 0, 0, 1, 'admin', '1')", Purc, Date.Today)
        Run_Sql("insert into Tran_Purc_Dtl (Purc_No, Purc_Net_Amt, Purc_Vat_Perc, Purc_Vat_Amt, Purc_Sgst_Amt, Purc_Cgst_Amt) values (@p0, 1180, 18, 180, 90, 90)", Purc)
        Run_Sql("insert into Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Parent_Code, Ledger_Status) values (@p0, 'Purchase - 18%', -14, 1), (@p1, 'SGST - 9%', -30, 1), (@p2, 'CGST - 9%', -30, 1)", Purc, Purc + 1, Purc + 2)
        Try
            Assert.Equal("", Post(Purc, ClsTransaction.Transaction.Nt_Purchase))
            Assert.Equal(-1000D, CDec(Run_Sql("select sum(Vouch_Amt) from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Ledger_Code = @p1", Purc, Purc)))
            Assert.Equal(-90D, CDec(Run_Sql("select sum(Vouch_Amt) from Acc_Voucher where Vouch_Tran_No = @p0 and Vouch_Ledger_Code = @p1", Purc, Purc + 1)))
        Finally
            Run_Sql("delete from Acc_Voucher where Vouch_Tran_No = @p0", Purc)
            Run_Sql("delete from Mast_Acc_Ledger where Ledger_Code between @p0 and @p1", Purc, Purc + 2)
            Run_Sql("delete from Tran_Purc_Dtl where Purc_No = @p0", Purc)
            Run_Sql("delete from Tran_Purc_Head where Purc_No = @p0", Purc)
        End Try
    End Sub
End Class
