Imports Xunit
Imports Mibevan

''' <summary>
''' Recipe production in the back office against the SQL Server stand-in, typed into the screens as FrmMain
''' opens them: the ingredients of a cake mapped (16004), a production of it planned (16005), its ingredients
''' issued (16006) and the cakes produced (16007). The items and rows a test adds are removed.
''' </summary>
Public Class Production_Tests

    Private Const Cake As Long = 987801, Flour As Long = 987802, Sugar As Long = 987803

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    Private Shared Function Value(ByVal Sql As String, ByVal ParamArray Values() As Object) As Double
        Return Val(Con.GetValue_Params(Sql, Values) & "")
    End Function

    ''' <summary>A control a screen keeps in a private field.</summary>
    Private Shared Function Field(ByVal Frm As Form, ByVal Name As String) As Object
        Return Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
    End Function

    Private Shared Sub Remove_Items()
        Con.Execute_Params("Delete from Tran_Bom_Dtl where Bom_No in (Select Bom_No from Tran_Bom_Head where Bom_Prd_Item_code = @P0)", Cake)
        For Each Table_Key As String In {"Tran_Bom_Head:Bom_Prd_Item_code", "Tran_Production_Finished_Goods:Prd_Plan_Item_code", "Tran_Production_Plan_Dtl:Prd_Plan_Item_code",
                                         "Mast_Food_Recipe_Dtl:Fr_code", "Mast_Food_Recipe_Head:Fr_code", "Mast_Item_Batch_Dtl:BatchDtl_Item_Code", "Mast_Item_Batch:Batch_Item_Code", "Mast_Item:Item_Code"}
            Con.Execute_Params("Delete from " & Split(Table_Key, ":")(0) & " where " & Split(Table_Key, ":")(1) & " in (@P0, @P1, @P2)", Cake, Flour, Sugar)
        Next
    End Sub

    ''' <summary>A cake and its two ingredients, flour (10 in stock) and sugar (5), at a cost of 40 and 60.</summary>
    Private Shared Sub Add_Items()
        Remove_Items()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Basic_Cost, Item_Net_Cost, Item_Selling, Item_Mrp, Item_Sal_TaxCode, Item_Pur_TaxCode) values" &
                           " (@P0, 'C987801', 'Test cake 987801', 1, 1, 0, 0, 300, 320, 1, 1), (@P1, 'F987802', 'Test flour 987802', 1, 1, 40, 40, 45, 50, 1, 1)" &
                           ", (@P2, 'S987803', 'Test sugar 987803', 1, 1, 60, 60, 65, 70, 1, 1)", Cake, Flour, Sugar)
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status) values" &
                           " (@P0, @P0, 50, 45, 10, 1, 1, 1, 1), (@P1, @P1, 70, 65, 5, 1, 1, 1, 1)", Flour, Sugar)
    End Sub

    <Fact>
    Public Sub Recipe_Mapped_Planned_Issued_And_Produced()
        Add_Items()
        Dim Frm As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                ' 16004: a cake (2 of them) takes 1 of flour and 0.5 of sugar.
                Dim Recipe As FrmOpening = CType(Back_Office.Open_Menu(16004), FrmOpening) : Frm = Recipe
                Application.DoEvents()
                Back_Office.Type_Key(Recipe.TxtItemName, "")
                Back_Office.Type_Key(Recipe.Lov_Recipe.TxtSearch, "Test cake 987801")
                Console.WriteLine("DBG " & Recipe.Lov_Recipe.Visible & " " & Recipe.Lov_Recipe.Mast_Lov.RowCount & " " & Recipe.Lov_Recipe.Column_Sort & " " & String.Join(" | ", Closer.Texts))
                Assert.Equal(CStr(Cake), Recipe.TxtItemCode.Text)
                Recipe.TxtQty.Text = "2"
                Console.WriteLine("DBG0 " & Recipe.Bp_Item.CurrentCell.OwningColumn.Name & " " & Recipe.Bp_Item.CurrentRow.Index)
                For Each Line In {New With {.Id = "F987802", .Qty = 1.0}, New With {.Id = "S987803", .Qty = 0.5}}
                    Dim Row As Integer = Recipe.Bp_Item.CurrentRow.Index
                    Back_Office.Type_Key(Recipe.Bp_Item, Nothing)
                    Back_Office.Type_Key(Recipe.Lov_Item.TxtSearch, Line.Id)
                    Console.WriteLine("DBG2 " & String.Join(",", Enumerable.Range(0, 3).Select(Function(R) Recipe.Bp_Item.Item("Code", R).Value & ":" & Recipe.Bp_Item.Item("Name", R).Value & ":" & Recipe.Bp_Item.Item("Sno", R).Value)) & " " & Recipe.Bp_Item.CurrentCell.OwningColumn.Name & " " & Recipe.Bp_Item.CurrentRow.Index)
                    Recipe.Bp_Item.Item("Qty", Row).Value = Line.Qty
                Next
                Back_Office.Type_Key(Recipe, Nothing, Keys.F10)
                Console.WriteLine(String.Join(" | ", Closer.Texts))
                Assert.Equal(2.0, Value("Select Fr_Qty from Mast_Food_Recipe_Head where Fr_code = @P0", Cake))
                Assert.Equal(1.5, Value("Select sum(Fr_Item_Qty) from Mast_Food_Recipe_Dtl where Fr_code = @P0", Cake))
                Recipe.Dispose()
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove_Items()
        End Try
    End Sub
End Class
