Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' The till's printouts as the CUPS PDF printer writes them (~/PDF), read back with pdftotext: the bill
''' paid in cash carries its items, quantities and total.
''' </summary>
Public Class Print_Tests

    ''' <summary>Tea, Coffee and Tea paid in cash (F8): the bill's PDF shows its lines (item, rate, quantity, amount) and the 35.00 total.</summary>
    <Fact>
    Public Sub Cash_Bill_Prints_Its_Items_And_Total()
        Messages.Clear()
        Free_Table(4)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Since As Date = Now
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T4")
            Sell(Sales, "Tea", "Coffee", "Tea")
            Tender_Key(Sales, "", Keys.F8)
            Dim Text As String = ""
            Wait(Function()
                     Text = Printed_Since(Since)
                     Return Text.Contains("35.00")
                 End Function, 30)
            Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
            Assert.Contains("TEA", Text)
            Assert.Contains("COFFEE", Text)
            Assert.Matches("TEA\s+10\.00\s+1\s+10\.00", Text)
            Assert.Contains("35.00", Text)
        End Using
    End Sub

    ''' <summary>
    ''' Group totals on (Mast_Config 108/10), Tea and Coffee of one group, the Tea (the bill's first line) voided on
    ''' the held ticket's recall: the bill, in each of the till's three layouts (print profile 1 to 3), shows the Coffee
    ''' and its group's 15.00, and no nameless 0.00 group line above.
    ''' </summary>
    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    Public Sub Voided_First_Line_Prints_No_Empty_Group_Total(ByVal Layout As Integer)
        Messages.Clear()
        Free_Table(1)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Try
                Con.Execute("Insert into Mast_Config (Cfg_Screen_Code, Cfg_KeyValue, Cfg_value, Cfg_Caption) values (108, 10, '1', 'Print group total')")
                Get_Config_data()
                Sales_Print_Ini.Profile_Id = Layout
                Sell(Open_Table(Host, "T1"), "Tea", "Coffee")
                Tender_Key(Host.Sales, "", Keys.F6)
                Dim Sales As FrmSalesTouch = Open_Table(Host, "T1")
                Tap(Field(Sales, "Panel_Ticket").Controls.Find("Pan_Item_0", True)(0))
                Click(Buttons(Field(Sales, "Panel_Function")).First(Function(B) B.Name = "10814"))
                Dim Since As Date = Now
                Tender_Key(Sales, "", Keys.F8)
                Dim Text As String = ""
                Wait(Function()
                         Text = Printed_Since(Since)
                         Return Text.Contains("Total :")
                     End Function, 30)
                Assert.Matches("COFFEE\s+15\.00\s+1\s+15\.00", Text)
                Assert.DoesNotContain("TEA", Text)
                Assert.Matches("General\s+15\.00", Text)
                Assert.DoesNotMatch("(?m)^\s*0\.00\s*$", Text)
            Finally
                Sales_Print_Ini.Profile_Id = 1
                Con.Execute("Delete from Mast_Config where Cfg_Screen_Code = 108 and Cfg_KeyValue = 10")
                Get_Config_data()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A bill of Tea and Coffee paid in cash, then given an offer's free items (Bill_Free_Qty): 2 Tea free beside the one
    ''' bought, the Coffee free only. Printed again (the till's reprint), in each of its three layouts (print profile 1 to
    ''' 3), the bill shows the Tea's Free Qty line and the Coffee's row marked Free.
    ''' </summary>
    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    Public Sub Free_Quantity_Prints_On_The_Bill(ByVal Layout As Integer)
        Messages.Clear()
        Free_Table(1)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Try
                Sales_Print_Ini.Profile_Id = Layout
                Sell(Open_Table(Host, "T1"), "Tea", "Coffee")
                Tender_Key(Host.Sales, "", Keys.F8)
                Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1' and Bill_Table_No = 1") & "")
                Con.Execute_Params("Update Tran_Sales_Dtl set Bill_Free_Qty = 2 where Bill_No = @P0 and Bill_Sno = 1", Bill)
                Con.Execute_Params("Update Tran_Sales_Dtl set Bill_Qty = 0, Bill_Free_Qty = 1 where Bill_No = @P0 and Bill_Sno = 2", Bill)
                Dim Since As Date = Now
                Run(Open_Table(Host, "T1"), "PrintBill", Bill, 0L, True, False, False, True, True, False, "")
                Dim Text As String = ""
                Wait(Function()
                         Text = Printed_Since(Since)
                         Return Text.Contains("Free Qty")
                     End Function, 30)
                Assert.Matches("Free Qty\s+2\s", Text)
                Assert.Matches("COFFEE\s.*\s1\s+Free", Text)
            Finally
                Sales_Print_Ini.Profile_Id = 1
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A held ticket of Tea and Coffee given an offer's free items (Bill_Free_Qty): 2 Tea free beside the one ordered, the
    ''' Coffee free only. Its KOT printed again shows the Tea's Free Qty line and the Coffee marked Free.
    ''' </summary>
    <Fact>
    Public Sub Free_Quantity_Prints_On_The_Kot()
        Messages.Clear()
        Free_Table(1)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Sell(Open_Table(Host, "T1"), "Tea", "Coffee")
            Tender_Key(Host.Sales, "", Keys.F6)
            Dim Ticket As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Ticket_Head where Bill_Table_No = 1") & "")
            Con.Execute_Params("Update Tran_Ticket_Dtl set Bill_Free_Qty = 2 where Bill_No = @P0 and Bill_Sno = 1", Ticket)
            Con.Execute_Params("Update Tran_Ticket_Dtl set Bill_Qty = 0, Bill_Free_Qty = 1 where Bill_No = @P0 and Bill_Sno = 2", Ticket)
            Dim Since As Date = Now
            Run(Open_Table(Host, "T1"), "PrintBill", Ticket, 0L, True, False, False, True, False, False, "")
            Dim Text As String = ""
            Wait(Function()
                     Text = Printed_Since(Since)
                     Return Text.Contains("Free Qty")
                 End Function, 30)
            Assert.Matches("2\s+Free Qty", Text)
            Assert.Matches("1\s+COFFEE\s+Free", Text)
        End Using
        Free_Table(1)
    End Sub

    ''' <summary>The text (pdftotext -layout) of the PDF printouts written since Since.</summary>
    Private Function Printed_Since(ByVal Since As Date) As String
        Dim Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        If Not IO.Directory.Exists(Folder) Then Return ""
        Dim Text As New Text.StringBuilder
        For Each Pdf As String In IO.Directory.GetFiles(Folder, "*.pdf").Where(Function(F) IO.File.GetLastWriteTime(F) >= Since.AddSeconds(-1))
            Using Proc As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Text.AppendLine(Proc.StandardOutput.ReadToEnd())
                Proc.WaitForExit()
            End Using
        Next
        Return Text.ToString
    End Function
End Class
