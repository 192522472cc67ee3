Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' An offer defined on the back office's product offer screen (FrmOffers, menu 13003) and applied at
''' the touch till (Cls_Offers on the ticket's lines): "two Coffee or more: 10 off Coffee" earned on
''' the bill and saved with its lines; an offer past its period gives nothing. A bill offer (menu 13001)
''' gives the bill's cash discount from its amount on; a smaller bill gets none.
''' </summary>
Public Class Offer_Tests

    Private Const Offer_Name As String = "Test coffee offer"
    Private Const Bill_Offer_Name As String = "Test bill offer"

    ''' <summary>A control the offer screen builds in code (a WithEvents property or a field).</summary>
    Private Shared Function Ctl(ByVal Frm As Form, ByVal Name As String) As Object
        Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim Prop = Frm.GetType().GetProperty(Name, Flags)
        Return If(Prop IsNot Nothing, Prop.GetValue(Frm), Field(Frm, Name))
    End Function

    ''' <summary>
    ''' The offer typed into the product offer screen and saved (its F1 save): Coffee bought from 2, Coffee
    ''' given 10 (the first reward type, Percentage Off), no confirmation at the till, valid until To_Date.
    ''' </summary>
    Private Shared Sub Define_Offer(ByVal To_Date As Date)
        Start()
        ' The user's rights that the screen's F keys ask about, as the login loads them (FrmMain.Start).
        Set_Role_Rights()
        Remove_Offer()
        Using Frm As New FrmOffers With {.Transaction_Type = ClsTransaction.Transaction.Nt_Offer_Master, .Offer_Offer_Type = FrmOffers.Enum_Offer_Type.OT_Product}
            Frm.Show()
            Ctl(Frm, "Txt_Offer_Name").Text = Offer_Name
            Ctl(Frm, "Chk_Confirm").Checked = False
            Ctl(Frm, "Chk_Period").Checked = True
            Ctl(Frm, "Dtp_From_Date").Value = Today.AddDays(-10)
            Ctl(Frm, "Dtp_To_Date").Value = To_Date
            For Each Box As String In {"Txt_Buy_Prod_Name", "Txt_Get_Prod_Name"}
                Ctl(Frm, Box).Text = "Coffee"
                Run(Ctl(Frm, Box), "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Next
            Ctl(Frm, "Txt_Buy_From_Qty").Text = "2"
            Ctl(Frm, "Txt_Get_Qty").Text = "10"
            Ctl(Frm, "Btn_Get_Next").PerformClick()
            Save(Frm, Offer_Name)
        End Using
    End Sub

    ''' <summary>F1 on the offer screen (its save, program 691 of screen 69): the offer Name is kept.</summary>
    Private Shared Sub Save(ByVal Frm As Form, ByVal Name As String)
        Run(Frm, "OnKeyDown", New KeyEventArgs(Keys.F1))
        Assert.True(CInt(Value("Select count(*) from Mast_Offer_Head where Off_Head_Name = @P0", Name)) = 1, String.Join(" | ", Messages))
    End Sub

    Private Shared Sub Remove_Offer(Optional ByVal Name As String = Offer_Name)
        For Each Table As String In {"Mast_Offer_Issue|Off_Iss_Offer_Code", "Mast_Offer_Product|Off_Pro_Offer_Code", "Mast_Offer_Bill|Off_Bill_Offer_Code", "Mast_Offer_Head|Off_Head_Code"}
            Con.Execute_Params("Delete from " & Table.Split("|")(0) & " where " & Table.Split("|")(1) & " in (Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0)", Name)
        Next
    End Sub

    ''' <summary>
    ''' The offer typed into the bill offer screen (13001) and saved: a bill from 40.00 gets Value of the
    ''' reward Reward (Percentage Off, Value Off), multiples allowed, no confirmation at the till.
    ''' </summary>
    Private Shared Sub Define_Bill_Offer(Optional ByVal Reward As String = "Percentage Off", Optional ByVal Value As String = "10")
        Start()
        ' The user's rights that the screen's F keys ask about, as the login loads them (FrmMain.Start).
        Set_Role_Rights()
        Remove_Offer(Bill_Offer_Name)
        Using Frm As New FrmOffers With {.Transaction_Type = ClsTransaction.Transaction.Nt_Offer_Master, .Offer_Offer_Type = FrmOffers.Enum_Offer_Type.OT_Bill}
            Frm.Show()
            Ctl(Frm, "Txt_Offer_Name").Text = Bill_Offer_Name
            Ctl(Frm, "Chk_Confirm").Checked = False
            Ctl(Frm, "Txt_Bill_From_Value").Text = "40"
            Ctl(Frm, "Txt_Bill_Value").Text = Value
            Ctl(Frm, "Cmb_Bill_Offer_Type").SelectedIndex = Ctl(Frm, "Cmb_Bill_Offer_Type").FindStringExact(Reward)
            Save(Frm, Bill_Offer_Name)
        End Using
    End Sub

    ''' <summary>Two Coffee on table 4 paid in cash: the bill number (the offer valid until To_Date).</summary>
    Private Shared Function Sell_Two_Coffee(ByVal To_Date As Date) As Long
        Define_Offer(To_Date)
        Return Sell_Bill("Coffee", "Coffee")
    End Function

    ''' <summary>Items on table 4 paid in cash: the bill number.</summary>
    Private Shared Function Sell_Bill(ParamArray Items() As String) As Long
        Messages.Clear()
        Free_Table(4)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Last_Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T4")
            Sell(Sales, Items)
            Tender_Key(Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.True(Bill > Last_Bill, "No bill; dialogs: " & String.Join(" | ", Messages))
            Assert.Empty(Messages)
            Return Bill
        End Using
    End Function

    <Fact>
    Public Sub Offer_Gives_Its_Discount_On_The_Bill()
        Try
            Dim Bill As Long = Sell_Two_Coffee(Today.AddDays(10))
            ' The 10 is shared by the two Coffee the rule counts: 5% off each 15.00, 1.50 in all.
            Dim Code As Long = CLng(Value("Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0", Offer_Name))
            Assert.Equal(2, CInt(Value("Select count(*) from Tran_Sales_Dtl where Bill_No = @P0 and Bill_Offer_Code = @P1 and Bill_Item_Disc_Perc = 5", Bill, Code)))
            Assert.Equal(28.5D, CDec(Value("Select sum(Bill_Net_Amt) from Tran_Sales_Dtl where Bill_No = @P0", Bill)))
        Finally
            Remove_Offer()
        End Try
    End Sub

    <Fact>
    Public Sub Offer_Past_Its_Period_Gives_Nothing()
        Try
            Dim Bill As Long = Sell_Two_Coffee(Today.AddDays(-1))
            Assert.Equal(0, CInt(Value("Select count(*) from Tran_Sales_Dtl where Bill_No = @P0 and isnull(Bill_Offer_Code, 0) <> 0", Bill)))
            Assert.Equal(30D, CDec(Value("Select sum(Bill_Net_Amt) from Tran_Sales_Dtl where Bill_No = @P0", Bill)))
        Finally
            Remove_Offer()
        End Try
    End Sub

    <Fact>
    Public Sub Bill_Offer_Gives_Its_Discount_On_The_Bill()
        Try
            Define_Bill_Offer()
            ' Three Coffee, 45.00 from 40.00: 10% off the bill, its cash discount taken off
            ' the net (40.50, rounded to the rupee as the till's round-off says) and the cash tendered.
            Dim Bill As Long = Sell_Bill("Coffee", "Coffee", "Coffee")
            Assert.Equal(10D, CDec(Value("Select Bill_Cash_Disc1_Perc from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(4.5D, CDec(Value("Select Bill_Cash_Disc1_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(40.5D, CDec(Value("Select Bill_Net_Amt - Bill_Round_Off_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)), CDec(Value("Select sum(Bill_Paym_Amount) from Tran_Paym_Dtl where Bill_Paym_Tran_No = @P0 and Bill_Paym_TenderType = 1", Bill)))
        Finally
            Remove_Offer(Bill_Offer_Name)
        End Try
    End Sub

    <Fact>
    Public Sub Bill_Value_Offer_Is_Given_Once_Per_Multiple_Of_Its_Amount()
        Try
            Define_Bill_Offer("Value Off", "5")
            ' Six Coffee, 90.00: two times 40.00, 5.00 off twice.
            Dim Bill As Long = Sell_Bill("Coffee", "Coffee", "Coffee", "Coffee", "Coffee", "Coffee")
            Assert.Equal(10D, CDec(Value("Select Bill_Cash_Disc1_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(80D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
        Finally
            Remove_Offer(Bill_Offer_Name)
        End Try
    End Sub

    ''' <summary>
    ''' A bill offer from 40.00 saved without a value (no reward row) stands in the list before the
    ''' Coffee offer: two Tea and two Coffee, 50.00, get nothing from it and still 5% off each Coffee.
    ''' </summary>
    <Fact>
    Public Sub Offer_After_An_Offer_Without_Reward_Is_Still_Given()
        Try
            Define_Bill_Offer(Value:="")
            Define_Offer(Today.AddDays(10))
            Dim Bill As Long = Sell_Bill("Tea", "Tea", "Coffee", "Coffee")
            Assert.Equal(48.5D, CDec(Value("Select sum(Bill_Net_Amt) from Tran_Sales_Dtl where Bill_No = @P0", Bill)))
        Finally
            Remove_Offer()
            Remove_Offer(Bill_Offer_Name)
        End Try
    End Sub

    <Fact>
    Public Sub Bill_Below_The_Offer_Gives_Nothing()
        Try
            Define_Bill_Offer()
            Dim Bill As Long = Sell_Bill("Coffee", "Coffee")
            Assert.Equal(0D, CDec(Value("Select Bill_Cash_Disc1_Perc from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(30D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
        Finally
            Remove_Offer(Bill_Offer_Name)
        End Try
    End Sub
End Class
