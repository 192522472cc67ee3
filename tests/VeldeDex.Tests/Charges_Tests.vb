Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' The touch sales screen's service charge, a setting of the configuration screen (Mast_Config 108/11) that the
''' till's start loads: a dine-in bill carries its rate.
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
            Finally
                Con.Execute("Update Mast_Config set Cfg_value = '0' where Cfg_Screen_Code = 108 and Cfg_KeyValue = 11")
                Get_Config_data() : Get_Global_config_values()
            End Try
        End Using
    End Sub
End Class
