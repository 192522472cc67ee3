Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' The touch sales screen's service charge, a setting of the configuration screen (Mast_Config 108/11) that the
''' till's start loads: a dine-in bill carries its rate and its amount (price formula 20 of category 2, bill-wise on each
''' line's amount after its item discount), and its net includes it; a take-away bill carries none. A table's service tax
''' (Mast_Table.Table_ServiceTax, price formula 21) likewise, the table's the ticket is on.
''' </summary>
Public Class Charges_Tests

    <Fact>
    Public Sub Dine_In_Bill_Carries_The_Service_Charge_Rate_Of_The_Settings()
        Messages.Clear()
        Free_Table(4)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Try
                Con.Execute("Update Mast_Config set Cfg_value = '10' where Cfg_Screen_Code = 108 and Cfg_KeyValue = 11")
                ' What the till's start loads (ModStart_Touch.Start_Up).
                Get_Config_data() : Get_Global_config_values()
                Dim Last_Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
                Sell(Open_Table(Host, "T4"), "Tea", "Coffee")
                Tender_Key(Host.Sales, "", Keys.F8)
                Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
                Assert.True(Bill > Last_Bill, "No bill; dialogs: " & String.Join(" | ", Messages))
                Assert.Equal(10D, CDec(Value("Select Bill_SrvChrg_Perc from Tran_Sales_Head where Bill_No = @P0", Bill)))
                ' Tea 10 and Coffee 15: 10% of 25.
                Assert.Equal(2.5D, CDec(Value("Select Bill_SrvChrg_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Equal(27.5D, CDec(Value("Select Bill_Net_Amt - Bill_Round_Off_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
                ' Take away: the order-type key opens a new take-away ticket, which the service charge leaves out.
                Click(Buttons(Host.Tables).First(Function(B) B.Tag & "" = "3"))
                Sell(Host.Sales, "Coffee")
                Tender_Key(Host.Sales, "", Keys.F8)
                Bill = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
                Assert.Equal(3, CInt(Value("Select Bill_Order_Type from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Equal(0D, CDec(Value("Select Bill_SrvChrg_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Equal(15D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Finally
                Con.Execute("Update Mast_Config set Cfg_value = '0' where Cfg_Screen_Code = 108 and Cfg_KeyValue = 11")
                Get_Config_data() : Get_Global_config_values()
            End Try
        End Using
    End Sub

    ''' <summary>A complimented Tea beside a Coffee at a 10% service charge: the charge is the Coffee's alone, 1.50.</summary>
    <Fact>
    Public Sub Complimented_Line_Carries_No_Service_Charge()
        Messages.Clear()
        Free_Table(4)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Try
                Con.Execute("Update Mast_Config set Cfg_value = '10' where Cfg_Screen_Code = 108 and Cfg_KeyValue = 11")
                Get_Config_data() : Get_Global_config_values()
                Dim Sales As FrmSalesTouch = Open_Table(Host, "T4")
                ' A line just sold stands picked: its Item Compliment key, then the Coffee.
                Sell(Sales, "Tea")
                Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "10817"))
                Sell(Sales, "Coffee")
                Tender_Key(Sales, "", Keys.F8)
                Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
                Assert.Equal(1.5D, CDec(Value("Select Bill_SrvChrg_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Equal(0D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Dtl where Bill_No = @P0 and Bill_Item_Code = 1", Bill)))
                Assert.Equal(16.5D, CDec(Value("Select Bill_Net_Amt - Bill_Round_Off_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Empty(Messages)
            Finally
                Con.Execute("Update Mast_Config set Cfg_value = '0' where Cfg_Screen_Code = 108 and Cfg_KeyValue = 11")
                Get_Config_data() : Get_Global_config_values()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Tea and Coffee on T4 (no service tax) moved by Change Table to T17 (5%): the bill is T17's and charges its
    ''' service tax, 1.25 on 25.00. T17's service tax is put back.
    ''' </summary>
    <Fact>
    Public Sub Moved_Ticket_Is_Charged_The_Service_Tax_Of_Its_New_Table()
        Messages.Clear()
        Free_Table(4) : Free_Table(17)
        Try
            Con.Execute("Update Mast_Table set Table_ServiceTax = 5 where Table_No = 17")
            ' What the till's start loads (ModConnect.main).
            CreateTableTable()
            Using Host As FrmTouch_Host = Login()
                Start_Session()
                Dim Sales As FrmSalesTouch = Open_Table(Host, "T4")
                Sell(Sales, "Tea", "Coffee")
                ' The last line, tapped again, is let go: the ticket's own keys come back.
                Tap(Field(Sales, "Panel_Ticket").Controls.Find("Pan_Item_1", True)(0))
                Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "1082"))
                Assert.Same(Sales, Open_Table(Host, "T17"))
                Tender_Key(Sales, "", Keys.F8)
                Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1' and Bill_Table_No = 17") & "")
                Assert.True(Bill > 0, "No bill on T17; dialogs: " & String.Join(" | ", Messages))
                Assert.Equal(5D, CDec(Value("Select Bill_SrvTax_Perc from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Equal(1.25D, CDec(Value("Select Bill_SrvTax_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Equal(26.25D, CDec(Value("Select Bill_Net_Amt - Bill_Round_Off_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
                Assert.Empty(Messages)
            End Using
        Finally
            Con.Execute("Update Mast_Table set Table_ServiceTax = 0 where Table_No = 17")
            CreateTableTable()
        End Try
    End Sub
End Class
