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

    ''' <summary>F7 on a held ticket prints its bill (the sales screen's Print Bill, 1088) and locks the ticket.</summary>
    <Fact>
    Public Sub F7_Prints_The_Bill_Of_A_Held_Ticket()
        Messages.Clear()
        Free_Table(3)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Sell(Open_Table(Host, "T3"), "Tea")
            Tender_Key(Host.Sales, "", Keys.F6)
            Dim Ticket As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Ticket_Head where Bill_Table_No = 3") & "")
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T3")
            Dim Prints As Integer = Printouts()
            Tender_Key(Sales, "", Keys.F7)
            Assert.Equal(1, CInt(Value("Select Bill_is_Printed from Tran_Ticket_Head where Bill_No = @P0", Ticket)))
            Wait(Function() Printouts() > Prints, 20)
            Assert.True(Printouts() > Prints, "No bill printout; dialogs: " & String.Join(" | ", Messages))
            Assert.Empty(Messages)
        End Using
        Free_Table(3)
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

    ''' <summary>An item of a held ticket voided (returned) on its recall: the bill leaves it out and keeps it as returned.</summary>
    <Fact>
    Public Sub Returned_Item_Leaves_The_Bill()
        Messages.Clear()
        Free_Table(1)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Sell(Open_Table(Host, "T1"), "Tea", "Coffee")
            Tender_Key(Host.Sales, "", Keys.F6)
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T1")
            Tap(Field(Sales, "Panel_Ticket").Controls.Find("Pan_Item_1", True)(0))
            Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "10814"))
            Tender_Key(Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.Equal(10D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(1D, CDec(Value("Select Bill_Void_Qty from Tran_Sales_Dtl where Bill_No = @P0 and Bill_Item_Code = 2", Bill)))
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>
    ''' A weighed item takes its quantity from the scale. The scale's line reaches the accessories'
    ''' Cls_SerialPort, which parses it and hands the weight to the till's ticket through
    ''' PosAccessories\Weighing_Scale.xml. Mono's SerialPort can't open a pseudo-terminal (its modem-line
    ''' ioctl fails there), so the test feeds the line as the port's received data.
    ''' </summary>
    <Fact>
    Public Sub Weighed_Item_Takes_The_Scale_Reading()
        Messages.Clear()
        Free_Table(2)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T2")
            IO.Directory.CreateDirectory(MyappPath & "\PosAccessories")
            Using Scale As New ZendeNo.Cls_SerialPort With {.Pos_Accessories_Type = ZendeNo.Cls_SerialPort.Enum_Pos_Accessories_Type.Weighing_Scale,
                    .Read_Line = False, .Write_Data_Path = MyappPath & "\PosAccessories", .Write_Data_FileName = "Weighing_Scale.xml"}
                Run(Scale, "MyPort_DataReceived", New Scale_Line, Nothing)
                Wait(Function() Val(Field(Field(Sales, "Panel_Ticket"), "My_GlobVar").Var_Scanned_Weighing_Scale) <> 0, 10)
            End Using
            Sell(Sales, "Rice (kg)")
            Dim Lines As DataGridView = Field(Field(Sales, "Panel_Ticket"), "Bp_Item")
            Assert.Equal("1.250", Lines.Rows(0).Cells("Qty").Value & "")
            Tender_Key(Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.Equal(50D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>A scale set to a prefix ("ST,GS,") that a line comes without: the line's reading is kept whole.</summary>
    <Fact>
    Public Sub Scale_Line_Without_The_Prefix_Keeps_Its_Reading()
        Using Scale As New ZendeNo.Cls_SerialPort With {.Pos_Accessories_Type = ZendeNo.Cls_SerialPort.Enum_Pos_Accessories_Type.Weighing_Scale,
                .Read_Line = False, .Prefix = "ST,GS,", .Write_Data_Path = IO.Path.GetTempPath, .Write_Data_FileName = "Scale_Prefix.xml"}
            Run(Scale, "MyPort_DataReceived", New Scale_Line With {.Line = "  1.250kg" & vbCrLf}, Nothing)
            Assert.Equal("1.250", Scale.Result)
        End Using
    End Sub

    ''' <summary>
    ''' The tender's discount key: 10% keyed on a 20.00 bill takes 2.00 off, saved as the bill's cash discount and
    ''' tendered as 18.00 in cash; once a payment is collected the key is refused and the bill keeps its total.
    ''' </summary>
    <Fact>
    Public Sub Discount_Key_Takes_Its_Share_Off_The_Bill()
        Messages.Clear()
        Free_Table(2)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T2")
            Sell(Sales, "Tea", "Tea")
            Key_Discount(Sales, "Btn_Dis_Perc", "10")
            Tender_Key(Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.Equal(2D, CDec(Value("Select Bill_Cash_Disc1_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(18D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(18D, CDec(Value("Select sum(Bill_Paym_Amount) from Tran_Paym_Dtl where Bill_Paym_Tran_No = @P0 and Bill_Paym_TenderType = 1", Bill)))
            Assert.Empty(Messages)

            Sales = Open_Table(Host, "T2")
            Sell(Sales, "Tea")
            Click(Field(Field(Sales, "Panel_Ticket"), "Bot_Btn_Settle"))
            Tender_Key(Sales, "4", Keys.F9)
            Key_Discount(Sales, "Btn_Dis_Perc", "10")
            Assert.Contains(Messages, Function(M) M.Contains("Discount cannot be applied"))
            Assert.Equal(0D, CDec(Field(Sales, "Panel_Ticket").Ticket_Dis_Perc))
        End Using
    End Sub

    ''' <summary>A flat discount keyed on a held ticket (7.00 off 50.00) stays on it when the table is opened again and paid.</summary>
    <Fact>
    Public Sub Held_Ticket_Keeps_Its_Flat_Discount()
        Messages.Clear()
        Free_Table(3)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T3")
            Sell(Sales, "Tea", "Coffee", "Tea", "Coffee")
            Key_Discount(Sales, "Btn_Dis_Amt", "7")
            Tender_Key(Sales, "", Keys.F6)
            Tender_Key(Open_Table(Host, "T3"), "", Keys.F8)
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.Equal(7D, CDec(Value("Select Bill_Cash_Disc1_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(43D, CDec(Value("Select sum(Bill_Paym_Amount) from Tran_Paym_Dtl where Bill_Paym_Tran_No = @P0 and Bill_Paym_TenderType = 1", Bill)))
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>The ticket's Settle opens the full tender (if not open yet); Text typed there and its discount key pressed.</summary>
    Private Shared Sub Key_Discount(ByVal Sales As FrmSalesTouch, ByVal Key As String, ByVal Text As String)
        If Field(Field(Sales, "Panel_Tender"), Key) Is Nothing Then Click(Field(Field(Sales, "Panel_Ticket"), "Bot_Btn_Settle"))
        Field(Field(Sales, "Panel_Tender"), "Txt_Search").Text = Text
        Click(Field(Field(Sales, "Panel_Tender"), Key))
    End Sub

    ''' <summary>The scale's end of the serial line: what the port has received.</summary>
    Private Class Scale_Line
        Public Line As String = "ST,GS,  1.250kg" & vbCrLf
        Public Function ReadExisting() As String
            Return Line
        End Function
    End Class
End Class
