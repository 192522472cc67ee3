Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' The touch sales screen's service charge, a setting of the configuration screen (Mast_Config 108/11) that the
''' till's start loads: a dine-in bill carries its rate and its amount (price formula 20 of category 2, bill-wise on each
''' line's amount), and its net includes it; a take-away bill carries none.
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
End Class
