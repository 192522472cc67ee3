Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' Bills made at the till taken up by the back office: a delivery bill through the home delivery stages (3004),
''' a credit sale received against in the customer receipt (6001) and a cash bill posted to the accounts (11022) and
''' seen in the account reports, each screen opened as FrmMain opens it.
''' </summary>
Public Class Back_Office_Jobs_Tests

    Private Const Cust As Long = 2711, Mobile As String = "2711271127", Boy As Long = 2711

    ''' <summary>A bill of Tea for the test customer, picked by mobile on FrmLov, on order type key Order_Key, paid with tender Tid_Pk.</summary>
    Private Shared Function Sell_To_Customer(ByVal Host As FrmTouch_Host, ByVal Order_Key As String, ByVal Tid_Pk As Integer) As Long
        Click(Buttons(Host.Tables).First(Function(B) B.Tag & "" = Order_Key))
        Click(Buttons(Host.Tables).First(Function(B) B.Name = "10820" And B.Visible))
        Dim Lov As FrmLov = Application.OpenForms.OfType(Of FrmLov).Last
        DirectCast(Field(Lov, "Cust_Lov"), ZendeNo.Bp_Lov).TxtSearch.Text = Mobile
        Application.DoEvents()
        Click(Buttons(Lov).First(Function(B) B.Name = "10820"))
        Sell(Host.Sales, "Tea")
        ' The settlement key (F10) opens the full tender, with the customer's credit and due tenders.
        Tender_Key(Host.Sales, "", Keys.F10)
        Dim Tender As Cls_Tender = Field(Host.Sales, "Panel_Tender")
        Dim Btn As Cls_Button = Buttons(Tender).First(Function(B) B.DView?.Count > 0 AndAlso B.DView.Table.Columns.Contains("Tid_Pk") AndAlso Val(B.DView(0)("Tid_Pk") & "") = Tid_Pk)
        ' The bill's amount typed, then its tender.
        CType(Field(Tender, "Txt_Search"), Control).Text = CType(Field(Tender, "Txt_Total"), Control).Text
        Click(Btn)
        Application.DoEvents()
        Lov.Close()
        Return Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1' and Bill_Cust_Code = @P0", Cust) & "")
    End Function

    Private Shared Sub Remove_Rows()
        Start()
        For Each Sql As String In {"Delete from Out_Customer_Dtl where Out_Cust_Code = @P0", "Delete from Out_Customer where Out_Cust_Code = @P0", "Delete from Mast_Acc_Ledger where Ledger_Code = @P0",
                                   "Delete from Mast_Customer where Cust_Code = @P0", "Delete from Mast_Delivery_Boy where DelBoy_Code = @P0"}
            Con.Execute_Params(Sql, Cust)
        Next
    End Sub

    Private Shared Sub Add_Customer()
        Remove_Rows()
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Status, Cust_Credit_Allowed, Cust_Credit_Days) values (@P0, @P1, @P2, @P3, 1, 1, 30)", Cust, "CUS2711", "Credit Guest", Mobile)
    End Sub

    ''' <summary>
    ''' A delivery bill made at the till is listed by the home delivery screen as a new bill, and the delivery boy typed
    ''' on its row takes it through the slip, pending delivery and in-transit stages to delivered.
    ''' </summary>
    <Fact>
    Public Sub Till_Delivery_Bill_Goes_Through_The_Delivery_Stages()
        Messages.Clear()
        Add_Customer()
        Con.Execute_Params("Insert into Mast_Delivery_Boy (DelBoy_Code, DelBoy_Id, DelBoy_Name, DelBoy_Status) values (@P0, 'DB2711', 'Test boy 2711', 1)", Boy)
        Dim Frm As FrmHomeDelivery = Nothing
        Try
            Using Host As FrmTouch_Host = Login()
                Start_Session() : Messages.Clear()
                Dim Bill As Long = Sell_To_Customer(Host, "2", 1)
                Assert.True(Bill > 0, "No bill; dialogs: " & String.Join(" | ", Messages))
                Frm = New FrmHomeDelivery With {.Transaction_Type = ClsTransaction.Transaction.Nt_Home_Delivery}
                Frm.Show()
                Dim Grid As DataGridView = Field(Frm, "_Dgv_Deliv")
                Dim Stages As ComboBox = Field(Frm, "_CmbType")
                Dim Row_Of = Function() Grid.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(R) Val(R.Cells("FlexHd_Bill_No").Value & "") = Bill)
                For Each Stage As String In {"Delivery Slip", "Pending Delivery", "In Transit"}
                    Stages.SelectedIndex = Stages.FindStringExact(Stage)
                    Dim Row As DataGridViewRow = Row_Of()
                    Assert.True(Row IsNot Nothing, "Bill " & Bill & " not listed at " & Stage & "; dialogs: " & String.Join(" | ", Messages))
                    Grid.CurrentCell = Row.Cells("FlexHd_Deliv_Boy_Name")
                    Grid.BeginEdit(True)
                    Grid.EditingControl.Text = "Test boy 2711"
                    Grid.EndEdit()
                    CType(Field(Frm, "_Btn_Update"), Button).PerformClick()
                    Assert.True(Row_Of() Is Nothing, "Still at " & Stage & "; dialogs: " & String.Join(" | ", Messages))
                Next
                Assert.Equal(5, CInt(Value("Select Deliv_Status from Tran_Delivery where Deliv_Bill_No = @P0 and Deliv_By = @P1", Bill, Boy)))
                Stages.SelectedIndex = Stages.FindStringExact("Delivered")
                Assert.True(Row_Of() IsNot Nothing)
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Rows()
        End Try
    End Sub

    ''' <summary>A credit sale at the till is listed as the customer's pending bill by the customer receipt (6001).</summary>
    <Fact>
    Public Sub Till_Credit_Bill_Is_Pending_In_The_Customer_Receipt()
        Messages.Clear()
        Add_Customer()
        Dim Frm As FrmOutAdjust = Nothing
        Try
            Using Host As FrmTouch_Host = Login()
                Start_Session() : Messages.Clear()
                Dim Bill As Long = Sell_To_Customer(Host, "2", 3)
                Assert.True(Bill > 0, "No bill; dialogs: " & String.Join(" | ", Messages))
                Frm = New FrmOutAdjust With {.Transaction_Type = ClsTransaction.Transaction.Nt_CustomerReceipt}
                Frm.Show()
                Frm.TxtCustName.Text = "CUS2711"
                Run(Frm.TxtCustName, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.Equal("10.00", Frm.Bp_Out.Item("Pending", 0).Value & "")
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Rows()
        End Try
    End Sub

    ''' <summary>
    ''' A cash bill of the till posted by the manual accounts posting (11022, F2) is seen under the ledgers the posting
    ''' names: the day book lists its cash line, the trial balance its sales group, and the balance sheet its cash in
    ''' the current assets.
    ''' </summary>
    <Fact>
    Public Sub Till_Sale_Posted_Is_Seen_In_The_Account_Reports()
        Messages.Clear()
        Free_Table(27)
        Using Host As FrmTouch_Host = Login()
            Start_Session() : Messages.Clear()
            Sell(Open_Table(Host, "T27"), "Tea")
            Tender_Key(Host.Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Dim Posting As New FrmAccPosting
            Posting.Show()
            Posting.DtpFromDt.Value = CDate(Value("Select Bill_Date from Tran_Sales_Head where Bill_No = @P0", Bill))
            Posting.DtpToDt.Value = Posting.DtpFromDt.Value
            Run(Posting, "OnKeyDown", New KeyEventArgs(Keys.F2))
            Posting.Dispose()
            Dim Voucher As Long = Val(Value("Select Bill_AccVouc_No from Tran_Sales_Head where Bill_No = @P0", Bill) & "")
            Assert.True(Voucher <> 0, "Not posted; dialogs: " & String.Join(" | ", Messages))
            Dim Posted = Function(Ledger As String) Format(Math.Abs(CDec(Value("Select sum(Vouch_Amt) from Acc_Voucher v inner join Mast_Acc_Ledger l on l.Ledger_Code = v.Vouch_Ledger_Code where v.Vouch_No = @P0 and l.Ledger_Name = @P1", Voucher, Ledger))), "0.00")
            Dim Rows = Function(Frm As FrmRep_Ledger) Frm.Bp_OutSum.Rows.Cast(Of DataGridViewRow)
            For Each Report In {FrmRep_Ledger.Bp_Leder_Report.LedRep_DayBook, FrmRep_Ledger.Bp_Leder_Report.LedRep_Trial_Balance, FrmRep_Ledger.Bp_Leder_Report.LedRep_Balance_Sheet}
                Dim Frm As New FrmRep_Ledger With {.Transaction_Type = Report}
                Frm.Show()
                Select Case Report
                    Case FrmRep_Ledger.Bp_Leder_Report.LedRep_DayBook
                        ' The day's sales voucher against the sales ledger: its cash line, debited with the day's cash.
                        Assert.Contains(Rows(Frm), Function(R) R.Cells("Ledger_Name").Value & "" = "Cash" And R.Cells("Debit").Value & "" = Posted("Cash"))
                    Case FrmRep_Ledger.Bp_Leder_Report.LedRep_Trial_Balance
                        Assert.Contains(Rows(Frm), Function(R) R.Cells("Ledger_Name").Value & "" = "Sales Accounts" And Val(R.Cells("Credit").Value & "") > 0)
                        Assert.Contains(Rows(Frm), Function(R) R.Cells("Ledger_Name").Value & "" = "Current Assets")
                    Case Else
                        Assert.Contains(Rows(Frm), Function(R) R.Cells("Ledger_Name").Value & "" = "Current Assets")
                End Select
                Frm.Dispose()
            Next
        End Using
    End Sub
End Class
