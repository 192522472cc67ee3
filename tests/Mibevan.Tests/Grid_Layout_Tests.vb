Imports Xunit
Imports Mibevan

''' <summary>
''' The transaction screens' item grid (Bp_dataGridView) against the SQL Server stand-in: setting its
''' Transaction_type, as the screens' Set_GridStyle does, builds its columns from the seeded
''' Mast_Transaction_Layout rows of that transaction.
''' </summary>
Public Class Grid_Layout_Tests

    Shared Sub New()
        ' The back office as the start leaves it: its Con handed to ZendeNo's lists too (a connection of the
        ' test's own, not handed over, left the lists of later tests reading another connection's data set).
        Back_Office.Main_Form()
    End Sub

    <Theory>
    <InlineData(ClsTransaction.Transaction.Nt_OpeningStock, "WS_Price1")>
    <InlineData(ClsTransaction.Transaction.Nt_Purchase, "Addl_Price2")>
    <InlineData(ClsTransaction.Transaction.nt_sales, "Cust_Offer_Name")>
    Public Sub Transaction_Type_Builds_The_Columns_Of_Its_Layout(ByVal Tran_Type As ClsTransaction.Transaction, ByVal Screen_Column As String)
        Dim Frm As New Form
        Dim Grid As New Bp_dataGridView With {.Width = 1000, .Define_RowCount = 200}
        Try
            Frm.Controls.Add(Grid)
            Frm.Show()
            Grid.Transaction_type = Tran_Type
            Assert.Equal(New String() {"Sno", "Code", "UD_Id", "Name"}, Grid.Columns.Cast(Of DataGridViewColumn).Take(4).Select(Function(C) C.Name).ToArray)
            Assert.True(Grid.Get_Column_Index(Screen_Column) > 3)
            Assert.False(Grid.Columns("Code").Visible)
            Assert.Equal(200, Grid.RowCount)
            Assert.Equal(1, CInt(Grid.Item("Sno", 0).Value))
            ' The cursor starts on the first visible column after Sno, where an item is entered.
            Assert.Equal("UD_Id", Grid.Columns(Grid.CurrentCell.ColumnIndex).Name)
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Quantities_Typed_Into_The_Lines_Raise_No_Error()
        Dim Frm As New Form
        Dim Grid As New Bp_dataGridView With {.Width = 1000, .Define_RowCount = 10}
        Try
            Frm.Controls.Add(Grid)
            Frm.Show()
            Grid.Transaction_type = ClsTransaction.Transaction.Nt_Purchase
            Using Closer As New Modal_Closer
                ' Each key goes through the grid's key filter, which finds the column's tag by the current column.
                Back_Office.Type_Cell(Grid, "Qty", 0, "12")
                Back_Office.Type_Cell(Grid, "Qty", 1, "3.5")
                Assert.Empty(Closer.Texts)
            End Using
            Assert.Equal({"12", "3.5"}, {Grid.Item("Qty", 0).Value & "", Grid.Item("Qty", 1).Value & ""})
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub A_List_Search_With_An_Apostrophe_Finds_The_Name()
        Dim Frm As New Form
        Dim Lov As New ZendeNo.Bp_Lov With {.Sql_Query = "Select 1 as Item_Code, 'Amul Milk' as Item_Name union all Select 2, 'Lay''s Chips'",
                                            .Column_Caption = "Code,Name", .Column_Width = "0.3,0.6", .Column_Sort = "Item_Name",
                                            .Column_Sort_Order = "", .DataTableName = "Grid_Lov_Search"}
        Try
            Frm.Controls.Add(Lov)
            Frm.Show()
            Lov.Display()
            Using Closer As New Modal_Closer
                Lov.Controls.Find("TxtSearch", True).Single.Text = "Lay's"
                Assert.Empty(Closer.Texts)
            End Using
            Assert.Equal("Lay's Chips", Lov.Mast_Lov.CurrentRow.Cells("Item_Name").Value)
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub A_List_Sorted_By_Another_Column_Names_That_Column_In_Its_Search_Box()
        Dim Frm As New Form
        Dim Lov As New ZendeNo.Bp_Lov With {.Sql_Query = "Select Item_Code, Item_Id, Item_Name from Mast_Item", .Column_Caption = "Code,Id,Name",
                                            .Column_Width = "0,0.3,0.6", .Column_Sort = "Item_Name", .Column_Sort_Order = "", .DataTableName = "Grid_Lov_Sort"}
        Try
            Frm.Controls.Add(Lov)
            Frm.Show()
            Lov.Display()
            Using Closer As New Modal_Closer
                ' Sorted by the Id column (as a pick in the search box leaves the list), the next row entered records that sort.
                Lov.Get_DataView.Sort = "Item_Id"
                Lov.Mast_Lov.CurrentCell = Lov.Mast_Lov.Item(1, 1)
                Assert.Empty(Closer.Texts)
            End Using
            Assert.Equal("Id", Lov.Controls.Find("CmbSearch", True).Single.Text)
        Finally
            Frm.Dispose()
        End Try
    End Sub
End Class
