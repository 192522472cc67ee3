Imports Relax_Display
Imports Xunit

''' <summary>004: the kitchen display's pending orders and the change of a bill's status (FrmDisplay).</summary>
Public Class RelaxDisplay_Tests

    ''' <summary>
    ''' A till's KOT (its till name as counter) shows its ordered lines, not a voided one (quantity 0); the
    ''' status menu (the seeded Mast_Kitchen_Tracker) is as large as its items, and Cooking then Served
    ''' move the KOT on and take it off.
    ''' </summary>
    <Fact>
    Public Sub Shows_A_Pending_Order_Moves_It_On_And_Closes_It_From_The_Status_Menu()
        Dim Bill As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Run_Sql("insert into Tran_Ticket_Head (Bill_No, Bill_Ref_No, Bill_Time, Bill_Date, Ctr_Code) values (@p0, 7, @p1, @p2, 'Till1')", Bill, Date.Now, Date.Today)
        Run_Sql("insert into Tran_Ticket_Dtl (Bill_No, Bill_Sno, Bill_Item_Name, Bill_Qty, Bill_Void_Qty, Bill_Is_Void) values (@p0, 1, 'Test Dosa', 2, 0, 0), (@p0, 2, 'Test Vada', 0, 1, 0)", Bill)
        Try
            Write_Register_Ini()
            Using Closer As New Modal_Closer, Frm As New FrmDisplay
                Frm.Show()
                Dim Grid As DataGridView = Frm.Controls.Find("MyDgv", True).Single
                Dim Item_Row = Function(Name As String) Grid.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(R) CStr(R.Cells("FlexDisp_ItemName").Value) = Name And Val(R.Cells("FlexDisp_No").Value & "") = Bill)
                Dim Wait_Until As Date = Date.Now.AddSeconds(20)
                Do While Item_Row("Test Dosa") Is Nothing And Date.Now < Wait_Until
                    Application.DoEvents()
                Loop
                Assert.Equal("2", Item_Row("Test Dosa").Cells("FlexDisp_Qty").Value)
                Assert.Null(Item_Row("Test Vada"))
                ' The bill's status stands on its first row, above its items.
                Dim Status = Function() Grid.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells("FlexDisp_No").Value & "") = Bill).Cells("FlexDisp_Status")
                Assert.Equal("Ordered", Status().Value)
                Dim Menu As ToolStrip = Grid.Controls("MnuHead")
                Assert.True(Menu.Height >= Menu.Items.Cast(Of ToolStripItem).Sum(Function(I) I.GetPreferredSize(Size.Empty).Height), "Menu " & Menu.Size.ToString & " hides its items")
                ' A status that doesn't close the bill keeps it on the display under its new name.
                Grid.CurrentCell = Status()
                Menu.Items("2").PerformClick()
                Assert.Equal("Cooking", Status().Value)
                Grid.CurrentCell = Status()
                Menu.Items("4").PerformClick()
                Assert.Null(Item_Row("Test Dosa"))
                Assert.Empty(Closer.Texts)
            End Using
            Assert.Equal(1, CInt(Run_Sql("select Target_Tran_Qty from Tran_Track_Transaction where Source_Type = 'KOT' and Source_Tran_No = @p0", Bill)))
        Finally
            Run_Sql("delete from Tran_Track_Transaction where Source_Type = 'KOT' and Source_Tran_No = @p0", Bill)
            Run_Sql("delete from Tran_Ticket_Dtl where Bill_No = @p0", Bill)
            Run_Sql("delete from Tran_Ticket_Head where Bill_No = @p0", Bill)
        End Try
    End Sub

    ''' <summary>A grid (Bp_Dgv) painting its password column while another cell is current: that cell keeps its own tag (READONLY).</summary>
    <Fact>
    Public Sub Password_Column_Leaves_The_Current_Cells_Tag()
        Using Closer As New Modal_Closer, Frm As New Form, Grid As New Bp_Dgv With {.ColumnCount = 2, .RowCount = 2, .Dock = DockStyle.Fill}
            Grid.Columns(1).Tag = "Password"
            Grid.Item(1, 0).Value = "secret"
            Grid.Item(1, 1).Value = "other"
            Frm.Controls.Add(Grid)
            Frm.Show()
            Grid.CurrentCell = Grid.Item(0, 0)
            Grid.Item(0, 0).Tag = "READONLY"
            Grid.Refresh()
            Assert.Equal("READONLY", Grid.Item(0, 0).Tag)
            Assert.Equal("******", Grid.Item(1, 0).FormattedValue)
            Assert.Empty(Closer.Texts)
        End Using
    End Sub

    ''' <summary>The grid's panel ends where the bottom panel (the Exit button's) begins, so no row of the grid lies behind it.</summary>
    <Fact>
    Public Sub Grid_Ends_Above_The_Bottom_Panel()
        Write_Register_Ini()
        Using Closer As New Modal_Closer, Frm As New FrmDisplay
            Frm.Show()
            Dim Grid_Panel As Control = Frm.Controls.Find("MyDgv", True).Single.Parent
            Dim Bottom_Panel As Control = Frm.Controls.Find("BtnExit", True).Single.Parent
            Assert.True(Grid_Panel.Bottom <= Bottom_Panel.Top, "Grid " & Grid_Panel.Bounds.ToString & " under " & Bottom_Panel.Bounds.ToString)
            Assert.Empty(Closer.Texts)
        End Using
    End Sub
End Class
