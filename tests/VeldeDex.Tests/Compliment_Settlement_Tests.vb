Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' The till's figures: a complimented line (Item Compliment, 100% item discount through the price formula) billed at
''' nothing, the item masters' discounts (a percentage or an amount) off their lines, and a session of a cash bill and
''' a bill paid part cash, part card, whose report (FrmSessionTouch) and settlement (FrmSettlement) add up to its bills.
''' </summary>
Public Class Compliment_Settlement_Tests

    ''' <summary>The Tea line complimented: the bill charges the Coffee alone, the Tea line at 0.</summary>
    <Fact>
    Public Sub Item_Compliment_Bills_The_Line_At_Nothing()
        Messages.Clear()
        Free_Table(3)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T3")
            ' A line just sold stands picked: its Item Compliment key, then the Coffee.
            Sell(Sales, "Tea")
            Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "10817"))
            Sell(Sales, "Coffee")
            Tender_Key(Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.Equal(15D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(0D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Dtl where Bill_No = @P0 and Bill_Item_Code = 1", Bill)))
            Assert.Equal(100D, CDec(Value("Select Bill_Item_Disc_Perc from Tran_Sales_Dtl where Bill_No = @P0 and Bill_Item_Code = 1", Bill)))
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>
    ''' The item masters' discounts, Tea's 10 percent and Coffee's 5.00 as an amount (discount type 2): each line is billed
    ''' less its own, 9.00 and 10.00. The masters' discount fields are put back.
    ''' </summary>
    <Fact>
    Public Sub Master_Discounts_Of_Percent_And_Amount_Come_Off_Their_Lines()
        Messages.Clear()
        Free_Table(3)
        Try
            Con.Execute("Update Mast_Item set Item_Disc_Perc = 10, Item_Disc_Type = 1 where Item_Code = 1")
            Con.Execute("Update Mast_Item set Item_Disc_Perc = 5, Item_Disc_Type = 2 where Item_Code = 2")
            ' What the till's start loads (ModConnect.main).
            CreateItemTable()
            Using Host As FrmTouch_Host = Login()
                Start_Session()
                Sell(Open_Table(Host, "T3"), "Tea", "Coffee")
                Tender_Key(Host.Sales, "", Keys.F8)
                Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
                Assert.Equal(19D, CDec(Value("Select Bill_Net_Amt - Bill_Round_Off_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Equal(1D, CDec(Value("Select Bill_Item_Disc_Amt from Tran_Sales_Dtl where Bill_No = @P0 and Bill_Item_Code = 1", Bill)))
                Assert.Equal(5D, CDec(Value("Select Bill_Item_Disc_Amt from Tran_Sales_Dtl where Bill_No = @P0 and Bill_Item_Code = 2", Bill)))
                Assert.Empty(Messages)
            End Using
        Finally
            Con.Execute("Update Mast_Item set Item_Disc_Perc = 0, Item_Disc_Type = NULL where Item_Code in (1, 2)")
            CreateItemTable()
        End Try
    End Sub

    ''' <summary>
    ''' A Tea paid in cash and a Tea and Coffee paid 10 in cash, 15 by card, and a back-office expense on the counter:
    ''' the session report counts two bills of 35.00, and the ended session's settlement lists both tenders with their
    ''' sales, the expense under its own heading, and prints the bills' total.
    ''' </summary>
    <Fact>
    Public Sub Session_Of_Cash_And_Card_Bills_Adds_Up_To_Its_Bills()
        Messages.Clear()
        Start()
        ' A session of its own, begun with no open ticket.
        Con.Execute("Update Tran_Session_Head set Sess_Closing_Time = getdate() where year(Sess_Closing_Time) = 1900")
        For Each Tbl As String In {"Tran_Ticket_Dtl", "Tran_Ticket_Head_Note", "Tran_Ticket_Dtl_Note", "Tran_Ticket_Head"}
            Con.Execute("Delete from " & Tbl)
        Next
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Sell(Open_Table(Host, "T1"), "Tea")
            Tender_Key(Host.Sales, "", Keys.F8)
            Sell(Open_Table(Host, "T2"), "Tea", "Coffee")
            Tender_Key(Host.Sales, "10", Keys.F8)
            Tender_Key(Host.Sales, "", Keys.F9)
            Assert.Empty(Messages)
            ' An expense of 40 paid in cash at the back office (11003) on the same counter joins the session.
            Using Expense As New FrmOutAdjust With {.Transaction_Type = ClsTransaction.Transaction.Nt_Expenses}
                Expense.Show()
                Expense.TxtCustName.Text = "Freight Amount"
                Run(Expense.TxtCustName, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Expense.TxtAmtRecd.Text = "40"
                Run(Expense, "OnKeyDown", New KeyEventArgs(Keys.F2))
            End Using
            Assert.Contains(Messages, Function(M) M.Contains("Expenses Reference no"))
            Messages.Clear()

            Dim Sess As FrmSessionTouch = Menu(Host, "Btn_Session")
            Dim Report As String = DirectCast(Field(Sess, "Rtb_Preview"), RichTextBox).Text
            Assert.Matches("Total Sales +35\.00", Report)
            Assert.Matches("KOT Count +2\s", Report)
            Click(Field(Sess, "Btn_End"))
            Messages.Clear()

            Dim Settle As FrmSettlement = Menu(Host, "Btn_Settlement")
            Run(Settle.DgvNavigator, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Dim Tenders = Settle.Dgv_Tender_Dtl.Rows.Cast(Of DataGridViewRow).ToDictionary(Function(R) R.Cells("Desc").Value & "", Function(R) R.Cells("Sales").Value & "")
            Assert.Equal("20.00", Tenders("Cash"))
            Assert.Equal("15.00", Tenders("Card"))
            ' The expense has its column, headed by its transaction's screen name.
            Assert.Equal("40.00", Settle.Dgv_Tender_Dtl.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("Desc").Value & "" = "Cash").Cells("Expenses").Value & "")
            Assert.Matches("Total Sales : +35\.00", Settle.Rtb_Print.Text)
            Assert.Empty(Messages)
            Settle.Close()
        End Using
    End Sub
End Class
