Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' A table's open ticket moved to another table (Change Table) and given a customer (Change Customer), through the
''' sales screen's function keys: the ticket keeps its lines, sent or not. Each frees the tables it uses.
''' </summary>
Public Class Table_Customer_Tests

    ''' <summary>
    ''' A ticket held on T27 with a line sent to the kitchen and one not yet sent: Change Table, then T1 on the tables,
    ''' opens the same ticket on T1; paid in cash there, the bill is T1's with both lines and T27 holds no ticket.
    ''' </summary>
    <Fact>
    Public Sub Ticket_Moves_To_The_Table_Picked_And_Is_Billed_There()
        Messages.Clear()
        Free_Table(27) : Free_Table(1)
        Using Host As FrmTouch_Host = Login()
            Start_Session() : Messages.Clear()
            Sell(Open_Table(Host, "T27"), "Tea")
            Tender_Key(Host.Sales, "", Keys.F6)
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T27")
            Sell(Sales, "Coffee")
            ' The new line, tapped again, is let go: the ticket's own keys come back.
            Tap(Field(Sales, "Panel_Ticket").Controls.Find("Pan_Item_1", True)(0))
            Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "1082"))
            Assert.True(Host.Tables.Visible And Not Sales.Visible)
            Assert.Same(Sales, Open_Table(Host, "T1"))
            Assert.Equal("T1", Sales.Table_Dv(0)("Table_Id"))
            Tender_Key(Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1' and Bill_Table_No = 1") & "")
            Assert.True(Bill > 0, "No bill on T1; dialogs: " & String.Join(" | ", Messages))
            Assert.Equal(25D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(2, CInt(Value("Select count(*) from Tran_Sales_Dtl where Bill_No = @P0", Bill)))
            Assert.Equal(0, CInt(Value("Select count(*) from Tran_Ticket_Head where Bill_Table_No = 27")))
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Change Customer on a table's ticket with lines not yet sent: the customer picked on FrmLov (found by mobile)
    ''' comes onto the same ticket, its lines kept; paid in cash, the bill is the customer's, on the table, with them.
    ''' </summary>
    <Fact>
    Public Sub Customer_Is_Put_On_A_Ticket_Keeping_Its_Lines()
        Messages.Clear()
        Free_Table(27)
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Status) values (@P0, @P1, @P2, @P3, 1)", 2702, "CUS2702", "Table Guest", "2702270227")
        Try
            Using Host As FrmTouch_Host = Login()
                Start_Session() : Messages.Clear()
                Dim Sales As FrmSalesTouch = Open_Table(Host, "T27")
                Sell(Sales, "Tea", "Coffee")
                Tap(Field(Sales, "Panel_Ticket").Controls.Find("Pan_Item_1", True)(0))
                Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "1084"))
                Dim Lov As FrmLov = Application.OpenForms.OfType(Of FrmLov).Last
                DirectCast(Field(Lov, "Cust_Lov"), ZendeNo.Bp_Lov).TxtSearch.Text = "2702270227"
                Application.DoEvents()
                Click(Buttons(Lov).First(Function(B) B.Name = "10820"))
                Assert.Same(Sales, Host.Sales)
                Tender_Key(Sales, "", Keys.F8)
                Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1' and Bill_Cust_Code = 2702") & "")
                Assert.True(Bill > 0, "No bill of the customer; dialogs: " & String.Join(" | ", Messages))
                Assert.Equal(27, CInt(Value("Select Bill_Table_No from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Equal(25D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Empty(Messages)
            End Using
        Finally
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = @P0", 2702)
        End Try
    End Sub

    ''' <summary>
    ''' The tables the host shows again after a sale: T27's ticket sent to the kitchen (F6) opens on the first tap on
    ''' T27; paid in cash there, the next first tap opens a new ticket, whose order F6 saves on T27.
    ''' </summary>
    <Fact>
    Public Sub Table_Opens_Its_Sent_Ticket_Then_A_New_One_Once_Billed()
        Messages.Clear()
        Free_Table(27)
        Using Host As FrmTouch_Host = Login()
            Start_Session() : Messages.Clear()
            Sell(Open_Table(Host, "T27"), "Tea")
            Tender_Key(Host.Sales, "", Keys.F6)
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T27")
            Assert.Equal(CLng(Value("Select Bill_No from Tran_Ticket_Head where Bill_Table_No = 27")), DirectCast(Field(Sales, "Panel_Ticket"), Cls_Ticket).Bill_No)
            Tender_Key(Sales, "", Keys.F8)
            Sales = Open_Table(Host, "T27")
            Assert.Equal(0L, DirectCast(Field(Sales, "Panel_Ticket"), Cls_Ticket).Bill_No)
            Sell(Sales, "Coffee")
            Tender_Key(Sales, "", Keys.F6)
            Assert.Equal(15D, CDec(Value("Select Bill_Net_Amt from Tran_Ticket_Head where Bill_Table_No = 27")))
            Assert.Empty(Messages)
        End Using
        Free_Table(27)
    End Sub

    ''' <summary>
    ''' The tables in list mode (Touch_Pos=2) shown again after T27's ticket is sent (F6): T27's button shows it occupied
    ''' and its first tap opens it, as does T27 picked from the table list; paid in cash, the first tap on T27 opens a new
    ''' ticket, whose order F6 saves on T27.
    ''' </summary>
    <Fact>
    Public Sub Table_In_List_Mode_Opens_Its_Sent_Ticket_Then_A_New_One_Once_Billed()
        Messages.Clear()
        Free_Table(27)
        Config_Var_IsTouchPOS_Value = 2
        Try
            Using Host As FrmTouch_Host = Login()
                Start_Session() : Messages.Clear()
                Sell(Open_Table(Host, "T27"), "Tea")
                Tender_Key(Host.Sales, "", Keys.F6)
                Dim Bill As Long = CLng(Value("Select Bill_No from Tran_Ticket_Head where Bill_Table_No = 27"))
                Assert.Equal("Occupied", Buttons(Host.Tables.Controls.Find("Btn_Table", True)(0)).First(Function(B) B.Name = "27").Selling_Text)
                Dim Sales As FrmSalesTouch = Open_Table(Host, "T27")
                Assert.Equal(Bill, DirectCast(Field(Sales, "Panel_Ticket"), Cls_Ticket).Bill_No)
                Tender_Key(Sales, "", Keys.F12)
                Dim Lov As ZendeNo.Bp_Lov = Field(Host.Tables, "Lov_Table")
                Lov.TxtSearch.Text = "T27"
                Lov.TxtSearch_KeyDown(Lov.TxtSearch, New KeyEventArgs(Keys.Enter))
                Assert.Equal(Bill, DirectCast(Field(Host.Sales, "Panel_Ticket"), Cls_Ticket).Bill_No)
                Tender_Key(Host.Sales, "", Keys.F8)
                Sales = Open_Table(Host, "T27")
                Assert.Equal(0L, DirectCast(Field(Sales, "Panel_Ticket"), Cls_Ticket).Bill_No)
                Sell(Sales, "Coffee")
                Tender_Key(Sales, "", Keys.F6)
                Assert.Equal(15D, CDec(Value("Select Bill_Net_Amt from Tran_Ticket_Head where Bill_Table_No = 27")))
                Assert.Empty(Messages)
            End Using
        Finally
            Config_Var_IsTouchPOS_Value = 1
            Free_Table(27)
        End Try
    End Sub

    ''' <summary>
    ''' T27's sent ticket moved by Change Table to T1 and paid there: the first tap on T27, which it left, opens a new
    ''' ticket, whose order F6 saves on T27.
    ''' </summary>
    <Fact>
    Public Sub Table_Left_By_Change_Table_Opens_A_New_Ticket()
        Messages.Clear()
        Free_Table(27) : Free_Table(1)
        Using Host As FrmTouch_Host = Login()
            Start_Session() : Messages.Clear()
            Sell(Open_Table(Host, "T27"), "Tea")
            Tender_Key(Host.Sales, "", Keys.F6)
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T27")
            Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "1082"))
            Tender_Key(Open_Table(Host, "T1"), "", Keys.F8)
            Sales = Open_Table(Host, "T27")
            Assert.Equal(0L, DirectCast(Field(Sales, "Panel_Ticket"), Cls_Ticket).Bill_No)
            Sell(Sales, "Coffee")
            Tender_Key(Sales, "", Keys.F6)
            Assert.Equal(15D, CDec(Value("Select Bill_Net_Amt from Tran_Ticket_Head where Bill_Table_No = 27")))
            Assert.Empty(Messages)
        End Using
        Free_Table(27)
    End Sub

End Class
