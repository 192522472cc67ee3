' Each test places a Bp_Report on a shown form, gives it a sorted DataView as Report_View,
' declares its columns with Add, and calls Execute before reading the three inner grids by name.
' Dgv_Body holds the data rows and any sub totals, Dgv_Total holds one aggregate row, and Dgv_Head
' holds the captions. Report_View and the Add calls must come before Execute, and ReFill rebuilds
' the rows from the same view after its filter changes.
Imports Xunit
Imports ZendeNo

' Mono's WinForms is not safe across threads: the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A Bp_Report filled from a result the way Execute gets one (Report_View).</summary>
Public Class Bp_Report_Tests

    ''' <summary>
    ''' Three rows sorted by Brand then Item, so the body order is Oil, Soap, Rice; Rice's Amt is
    ''' DBNull, so every aggregate over Amt has to pass over it.
    ''' </summary>
    Private Function Sales() As DataView
        Dim Dt As New DataTable("Sales")
        Dt.Columns.Add("Brand", GetType(String))
        Dt.Columns.Add("Item", GetType(String))
        Dt.Columns.Add("Qty", GetType(Double))
        Dt.Columns.Add("Amt", GetType(Decimal))
        Dt.Rows.Add("Acme", "Soap", 2, 10.5D)
        Dt.Rows.Add("Acme", "Oil", 4, 30D)
        Dt.Rows.Add("Best", "Rice", 6, DBNull.Value)
        Return New DataView(Dt, "", "Brand, Item", DataViewRowState.CurrentRows)
    End Function

    Private Function Grid(ByVal Rep As Bp_Report, ByVal Name As String) As DataGridView
        Return DirectCast(Rep.Controls.Find(Name, True)(0), DataGridView)
    End Function

    <Fact>
    Public Sub Execute_Fills_Body_And_Aggregates_Total_Row()
        Using Frm As New Form, Rep As New Bp_Report
            Rep.Parent = Frm
            Rep.Dock = DockStyle.Fill
            Frm.Show()
            Rep.Report_View = Sales()
            Rep.Report_Title = "Sales"
            Rep.Add("Brand", "Brand", 150)
            Rep.Add("Item", "Item", 200, False, "", "Count", "L")
            Rep.Add("Qty", "Qty", 100, , "#0", "Avg", "R")
            Rep.Add("Amt", "Amount", 100, format:="#0.00", aggregate:="Sum", align:="R")
            ' Code is not a column of the view; with width 0 it stays hidden, and its Max leaves
            ' the total cell empty.
            Rep.Add("Code", "Code", 0, True, "", "Max")
            Rep.Execute()

            Dim Body = Grid(Rep, "Dgv_Body"), Total = Grid(Rep, "Dgv_Total")
            Assert.Equal(3, Body.RowCount)
            Assert.Equal("Oil", Body("Item", 0).Value)
            ' The first column of the total row carries the word Total in place of an aggregate.
            Assert.Equal("Total", Total("Brand", 0).Value)
            ' Count over Item counts the 3 rows.
            Assert.Equal(3, Total("Item", 0).Value)
            ' Avg over Qty: (2 + 4 + 6) / 3 = 4.
            Assert.Equal(4.0, Total("Qty", 0).Value)
            ' Sum over Amt: 10.5 + 30 = 40.5, with the null of Rice skipped, shown through "#0.00"
            ' as 40.50.
            Assert.Equal("40.50", Total("Amt", 0).FormattedValue)
            Assert.Null(Total("Code", 0).Value)
            Assert.False(Body.Columns("Code").Visible)
            Assert.Equal("Amount", Grid(Rep, "Dgv_Head").Columns("Amt").HeaderText)
            Assert.Contains("""name"":""Amt"",""caption"":""Amount""", Rep.Export_Columns_2_Json())
        End Using
    End Sub

    <Fact>
    Public Sub Group_By_Adds_Sub_Totals_And_ReFill_Follows_The_View()
        Using Frm As New Form, Rep As New Bp_Report
            Rep.Parent = Frm
            Frm.Show()
            Dim Dv As DataView = Sales()
            Rep.Report_View = Dv
            ' Brand is the column grouped on: each brand is shown once, and a Sub Total row
            ' follows its rows.
            Rep.Add("Brand", "Brand", 150, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
            Rep.Add("Item", "Item", 200)
            Rep.Add("Qty", "Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Rep.Execute()

            Dim Body = Grid(Rep, "Dgv_Body")
            ' Acme: Oil, Soap, sub total 6; Best: Rice, sub total 6.
            Assert.Equal(5, Body.RowCount)
            Assert.Equal("Acme", Body("Brand", 0).Value)
            ' The second Acme row leaves the repeated brand blank.
            Assert.Null(Body("Brand", 1).Value)
            Assert.Equal("Sub Total", Body("Brand", 2).Value)
            Assert.Equal(6.0, Body("Qty", 2).Value)
            ' The sub total row carries no Tag.
            Assert.Null(Body.Rows(2).Tag)
            Assert.Equal("Best", Body("Brand", 3).Value)
            ' The grand total adds the data rows only: 2 + 4 + 6 = 12, not 24 with the two sub
            ' totals of 6 counted again.
            Assert.Equal(12.0, Grid(Rep, "Dgv_Total")("Qty", 0).Value)

            ' The filter is set on the view the report already holds, so ReFill sees it without a
            ' new Report_View.
            Dv.RowFilter = "Brand = 'Best'"
            Rep.ReFill()
            ' Rice and its sub total remain, 2 rows, and the total becomes 6.
            Assert.Equal(2, Body.RowCount)
            Assert.Equal(6.0, Grid(Rep, "Dgv_Total")("Qty", 0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub Enter_On_A_Row_Raises_Drill_Down_With_Its_Value()
        Using Frm As New Form, Rep As New Bp_Report
            Frm.Size = New Size(800, 600)
            Rep.Parent = Frm
            Rep.Dock = DockStyle.Fill
            Frm.Show()
            Rep.Report_View = Sales()
            Rep.Report_Book_Type = 2
            ' {0} is replaced by the value of the Report_Drill_Down_Param column in the current
            ' row.
            Rep.Report_Drill_Down_Query = "Item_Name = '{0}'"
            Rep.Report_Drill_Down_Param = "Item"
            Rep.Report_Drill_Down_Report_Type = "ProdDetail"
            Rep.Add("Item", "Item", 200)
            Rep.Execute()
            Dim Got As String = ""
            AddHandler Rep.Drill_Down, Sub(Query, Report_Type, Book_Type) Got = Query & "|" & Report_Type & "|" & Book_Type
            Dim Body = Grid(Rep, "Dgv_Body")
            ' Row 1 is Soap, because the view sorts Oil before Soap.
            Body.CurrentCell = Body(0, 1)
            ' OnKeyDown is protected, so it is called through reflection to press Enter on the
            ' grid without giving it focus.
            Dim Key_Down = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Key_Down.Invoke(Body, {New KeyEventArgs(Keys.Enter)})
            ' The handler joins the three arguments with bars: the filled query, the report type,
            ' and the book type 2 as given.
            Assert.Equal("Item_Name = 'Soap'|ProdDetail|2", Got)
        End Using
    End Sub
End Class
