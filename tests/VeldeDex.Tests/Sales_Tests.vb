Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' Selling on the touch screen (FrmSalesTouch with Cls_Ticket and Cls_Tender): items tapped on a table,
''' paid in cash or by card, the bill saved and printed; a ticket held with its KOT and recalled; the
''' tender's checks.
''' </summary>
Public Class Sales_Tests

    ''' <summary>Three items paid in cash: the sales bill with its lines and payment, printed, and the table free again.</summary>
    <Fact>
    Public Sub Three_Items_Paid_In_Cash()
        Messages.Clear()
        Free_Table(2)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Last_Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Dim Prints As Integer = Printouts()
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T2")
            Sell(Sales, "Tea", "Coffee", "Tea")
            Tender_Key(Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.True(Bill > Last_Bill, "No bill; dialogs: " & String.Join(" | ", Messages))
            Assert.Equal(35D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(3, CInt(Value("Select count(*) from Tran_Sales_Dtl where Bill_No = @P0", Bill)))
            Assert.Equal(35D, CDec(Value("Select sum(Bill_Paym_Amount) from Tran_Paym_Dtl where Bill_Paym_Tran_No = @P0 and Bill_Paym_TenderType = 1", Bill)))
            Assert.Equal(0, CInt(Value("Select count(*) from Tran_Ticket_Head where Bill_Table_No = 2")))
            Wait(Function() Printouts() > Prints, 20)
            Assert.True(Printouts() > Prints, "No bill printout")
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>
    ''' A ticket saved unpaid (F6) is held on its table with its KOT printed; opening the table again
    ''' recalls its lines, and paid by card it becomes the bill.
    ''' </summary>
    <Fact>
    Public Sub Held_Ticket_Is_Recalled_And_Paid_By_Card()
        Messages.Clear()
        Free_Table(3)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Prints As Integer = Printouts()
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T3")
            Sell(Sales, "Coffee", "Coffee")
            Tender_Key(Sales, "", Keys.F6)
            Assert.True(Host.Sales Is Nothing, "Still on the ticket; dialogs: " & String.Join(" | ", Messages))
            Dim Ticket As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Ticket_Head where Bill_Table_No = 3") & "")
            Assert.NotEqual(0L, Ticket)
            Wait(Function() Printouts() > Prints, 20)
            Assert.True(Printouts() > Prints, "No KOT printout")

            Sales = Open_Table(Host, "T3")
            Assert.Equal(2, DirectCast(Field(Field(Sales, "Panel_Ticket"), "Bp_Item"), DataGridView).RowCount)
            Tender_Key(Sales, "", Keys.F9)
            Assert.Equal(0, CInt(Value("Select count(*) from Tran_Ticket_Head where Bill_No = @P0", Ticket)))
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.Equal(30D, CDec(Value("Select sum(Bill_Paym_Amount) from Tran_Paym_Dtl where Bill_Paym_Tran_No = @P0 and Bill_Paym_TenderType = 4", Bill)))
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>A card amount above the bill is refused ("Excess tender not allowed") and nothing is saved.</summary>
    <Fact>
    Public Sub Card_Above_The_Bill_Is_Refused()
        Messages.Clear()
        Free_Table(4)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Last_Bill As Object = Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'")
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T4")
            Sell(Sales, "Tea")
            Tender_Key(Sales, "100", Keys.F9)
            Assert.Contains(Messages, Function(M) M.Contains("Excess tender not allowed"))
            Assert.Equal(Last_Bill, Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'"))
        End Using
    End Sub
End Class
