Imports Relax_Display
Imports Xunit

''' <summary>004: the kitchen display's pending orders and the change of a bill's status (FrmDisplay).</summary>
Public Class RelaxDisplay_Tests

    <Fact>
    Public Sub Shows_A_Pending_Order_Moves_It_On_And_Closes_It_From_The_Status_Menu()
        Dim Bill As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Dim Served As Integer = CInt(Bill Mod 10000) + 900000
        Run_Sql("insert into Mast_Kitchen_Tracker (Track_Code, Track_Name, Track_isClosed) values (@p0, 'Test Served', 1), (@p1, 'Test Cooking', 0)", Served, Served + 10000)
        Run_Sql("insert into Tran_Ticket_Head (Bill_No, Bill_Ref_No, Bill_Time, Bill_Date, Ctr_Code) values (@p0, 7, @p1, @p2, '1')", Bill, Date.Now, Date.Today)
        Run_Sql("insert into Tran_Ticket_Dtl (Bill_No, Bill_Sno, Bill_Item_Name, Bill_Qty) values (@p0, 1, 'Test Dosa', 2)", Bill)
        Try
            Write_Register_Ini()
            Using Closer As New Modal_Closer, Frm As New FrmDisplay
                Frm.Show()
                Dim Grid As DataGridView = Frm.Controls.Find("MyDgv", True).Single
                Dim Bill_Row = Function() Grid.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(R) CStr(R.Cells("FlexDisp_ItemName").Value) = "Test Dosa" And Val(R.Cells("FlexDisp_No").Value & "") = Bill)
                Dim Wait_Until As Date = Date.Now.AddSeconds(20)
                Do While Bill_Row() Is Nothing And Date.Now < Wait_Until
                    Application.DoEvents()
                Loop
                Assert.Equal("2", Bill_Row().Cells("FlexDisp_Qty").Value)
                ' The bill's status stands on its first row, above its items.
                Dim Status = Function() Grid.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells("FlexDisp_No").Value & "") = Bill).Cells("FlexDisp_Status")
                Dim Menu As ToolStrip = Grid.Controls("MnuHead")
                ' A status that doesn't close the bill keeps it on the display under its new name.
                Grid.CurrentCell = Status()
                Menu.Items(CStr(Served + 10000)).PerformClick()
                Assert.Equal("Test Cooking", Status().Value)
                Grid.CurrentCell = Status()
                Menu.Items(CStr(Served)).PerformClick()
                Assert.Null(Bill_Row())
                Assert.Empty(Closer.Texts)
            End Using
            Assert.Equal(1, CInt(Run_Sql("select Target_Tran_Qty from Tran_Track_Transaction where Source_Type = 'KOT' and Source_Tran_No = @p0", Bill)))
        Finally
            Run_Sql("delete from Tran_Track_Transaction where Source_Type = 'KOT' and Source_Tran_No = @p0", Bill)
            Run_Sql("delete from Tran_Ticket_Dtl where Bill_No = @p0", Bill)
            Run_Sql("delete from Tran_Ticket_Head where Bill_No = @p0", Bill)
            Run_Sql("delete from Mast_Kitchen_Tracker where Track_Code in (@p0, @p1)", Served, Served + 10000)
        End Try
    End Sub
End Class
