Imports Xunit
Imports Mibevan

''' <summary>
''' Item vs variant (menu 1049) opened from FrmMain against the SQL Server stand-in, on the seeded item
''' Tea: a colour added to it, the item found again with its value and setting, the value renamed, and
''' the missing item and empty name the screen refuses. The rows the test adds are removed again (no item is added).
''' The item grid's Ctrl+V (variant inward) on its last row.
''' </summary>
Public Class Variant_Tests

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    <Fact>
    Public Sub Variant_Is_Added_Found_And_Edited()
        Dim Name As String = "Test colour " & (Now.Ticks Mod 100000)
        Dim Tea As Long = Val(Con.GetValue("Select min(Item_Code) from Mast_Item where Item_Name = 'Tea'") & "")
        Dim Frm As FrmItemVariant = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(1049), FrmItemVariant)
            Dim Pick_Tea = Sub()
                               Back_Office.Type_Key(Frm.TxtItemName, "Tea")
                               Back_Office.Type_Key(Frm.Lov_Bp.TxtSearch, "Tea")
                           End Sub
            Using Closer As New Modal_Closer
                Frm.FuncKey_2.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Item cannot be empty"))
                Pick_Tea()
                Assert.Equal(CStr(Tea), Frm.TxtItemCode.Text)
                Back_Office.Type_Key(Frm.TxtVariantName, "")
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Variant Name cannot be empty"))
                Frm.CmbVarType.SelectedIndex = Enum_Variant_Type.Variant_Type_Colour - 1
                Back_Office.Type_Key(Frm.TxtVariantName, Name)
                Frm.CmbColourConf.SelectedIndex = 1
                Frm.FuncKey_2.PerformClick()
                Assert.Equal("", Frm.TxtItemCode.Text)
                Pick_Tea()
                Assert.Equal(1, Frm.CmbColourConf.SelectedIndex)
                Dim Row As Integer = Frm.Dgv_Colour.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("VarTypeDtl_Name").Value & "" = Name).Index
                GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frm.Dgv_Colour, {New DataGridViewCellEventArgs(1, Row)})
                Back_Office.Type_Key(Frm.TxtVariantName, Name & " edited")
            End Using
            Assert.Equal(1, Val(Con.GetValue_Params("Select count(*) from Mast_Item_Variant_Type_Dtl I inner join Mast_Variant_Type_Dtl T on T.VarTypeDtl_Code = I.VarTypeDtl_Code" &
                                                    " where I.VarTypeDtl_Item_Code = @P0 and T.VarTypeDtl_Type_Code = 3 and T.VarTypeDtl_Name = @P1", Tea, Name & " edited") & ""))
            Assert.Equal(1, Val(Con.GetValue_Params("Select Var_Colour_Conf from Mast_Item_Variant_Head where Var_Item_Code = @P0", Tea) & ""))
            ' The item master opens the screen modally on its item: it comes up with the item's setting.
            Frm.Dispose() : Frm = Nothing
            Using Closer As New Modal_Closer
                Back_Office.Main_Form().Call_Menu(1049, True, Tea)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Tea") And T.Contains("Yes"))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Item_Variant_Type_Dtl where VarTypeDtl_Code in (Select VarTypeDtl_Code from Mast_Variant_Type_Dtl where VarTypeDtl_Name like @P0)", Name & "%")
            Con.Execute_Params("Delete from Mast_Variant_Type_Dtl where VarTypeDtl_Name like @P0", Name & "%")
            Con.Execute_Params("Delete from Mast_Item_Variant_Head where Var_Item_Code = @P0", Tea)
        End Try
    End Sub

    <Fact>
    Public Sub Ctrl_V_On_A_Filled_Last_Row_Starts_Variant_Inward()
        ' The item grid of the transaction screens: Ctrl+V on a named line starts variant inward of that
        ' line, also on the grid's last row, which has no row below it.
        Dim Frm As New Form
        Dim Grid As New Bp_dataGridView With {.Width = 1000, .Define_RowCount = 3}
        Dim Inward_Row As Integer = -1
        Try
            Frm.Controls.Add(Grid)
            Frm.Show()
            Grid.Transaction_type = ClsTransaction.Transaction.Nt_Purchase
            AddHandler Grid.Variant_Inward, Sub(Row) Inward_Row = Row
            Using Closer As New Modal_Closer
                For Row As Integer = 0 To 2
                    Grid.Item("Sno", Row).Value = Row + 1
                    Grid.Item("Name", Row).Value = "Tea"
                Next
                Grid.CurrentCell = Grid.Item("Name", 2)
                GetType(Bp_dataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid, {New KeyEventArgs(Keys.Control Or Keys.V)})
                Assert.Empty(Closer.Texts)
            End Using
            Assert.Equal(2, Inward_Row)
        Finally
            Frm.Dispose()
        End Try
    End Sub
End Class
