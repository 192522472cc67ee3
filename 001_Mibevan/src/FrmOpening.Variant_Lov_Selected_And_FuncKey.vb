' Handles the form's item-grid events, pop-up list selections and function-key buttons for a
' transaction screen. When a variant column is chosen in the item grid, a variant master record is
' inserted and that cell is refilled from the row's comma-separated Variant_Conf text. Scrolling
' the hold list loads the held rows' summary into a detail grid. A list selection is routed by its
' parent control's name, or else by Prop_Tran_Type, to fill item, hold, batch, recipe or BOM data,
' and totals are then recalculated through CalcTotal. Each handler catches its own exceptions and
' reports them through ShowErrorMsg with its method name.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Partial Public Class FrmOpening
    Inherits System.Windows.Forms.Form

    '-----Xml Data Declaration

    Private Sub Bp_Variant_Selected(ByVal sender As Object, ByVal Variant_Type As String)
        Dim Variant_MastCode As Long = 0
        Try
            Dim Var_Code As Long
            Dim Bp_dgv As Bp_dataGridView = CType(sender, Bp_dataGridView)
            ' Only rows whose Item_Type is the variant type are handled; any other row, or a
            ' Variant_Type matching none of the six column names, does nothing.
            If Bp_dgv.Item("Item_Type", Bp_dgv.CurrentRow.Index).Value = Enum_Item_Type.Item_Type_Variant Then
                ' Val turns the Code cell into a number, so a blank or non-numeric code becomes 0
                ' and is still passed on.
                Variant_MastCode = Val(Bp_dgv.Item("Code", Bp_dgv.CurrentRow.Index).Value)
                ' Column names are compared case-insensitively by upper-casing both sides.
                If Variant_Type.ToUpper = "Var_Brand_Name".ToUpper Then
                    ' The insert's returned code must be positive before the cell is touched; zero
                    ' or less leaves the row as it was.
                    Var_Code = ModItemGrid_Const.Insert_Variant_Master_Data(Enum_Variant_Type.Variant_Type_Brand, Val(Variant_MastCode))
                    If Var_Code > 0 Then
                        ' Variant_Conf holds one comma-separated entry per variant type: brand
                        ' reads position 0, style 1, colour 2, size 3, gender 5 and material 6. If
                        ' the text has fewer parts than the position read, the indexing throws and
                        ' the catch reports it. The cell is replaced first, so its value must be
                        ' set afterwards.
                        Bp_dgv.Item("Var_Brand_Name", Bp_dgv.CurrentRow.Index) = ModItemGrid_Const.Fill_Variant_Mast_Data(Val(Variant_MastCode), Split(Trim(Bp_dgv.Item(Bp_dgv.Columns("Variant_Conf").Index, Bp_dgv.CurrentRow.Index).Value), ",")(0), Enum_Variant_Type.Variant_Type_Brand)
                        ' CInt narrows the Long code, so a code above Integer range raises an
                        ' overflow that the catch reports.
                        Bp_dgv.Item("Var_Brand_Name", Bp_dgv.CurrentRow.Index).Value = CInt(Var_Code)
                    End If
                ElseIf Variant_Type.ToUpper = "Var_Style_Name".ToUpper Then
                    ' Same steps as the brand branch, reading position 1 of Variant_Conf.
                    Var_Code = ModItemGrid_Const.Insert_Variant_Master_Data(Enum_Variant_Type.Variant_Type_Style, Val(Variant_MastCode))
                    If Var_Code > 0 Then
                        Bp_dgv.Item("Var_Style_Name", Bp_dgv.CurrentRow.Index) = ModItemGrid_Const.Fill_Variant_Mast_Data(Val(Variant_MastCode), Split(Trim(Bp_dgv.Item(Bp_dgv.Columns("Variant_Conf").Index, Bp_dgv.CurrentRow.Index).Value), ",")(1), Enum_Variant_Type.Variant_Type_Style)
                        Bp_dgv.Item("Var_Style_Name", Bp_dgv.CurrentRow.Index).Value = CInt(Var_Code)
                    End If
                ElseIf Variant_Type.ToUpper = "Var_Colour_Name".ToUpper Then
                    Var_Code = ModItemGrid_Const.Insert_Variant_Master_Data(Enum_Variant_Type.Variant_Type_Colour, Val(Variant_MastCode))
                    If Var_Code > 0 Then
                        Bp_dgv.Item("Var_Colour_Name", Bp_dgv.CurrentRow.Index) = ModItemGrid_Const.Fill_Variant_Mast_Data(Val(Variant_MastCode), Split(Trim(Bp_dgv.Item(Bp_dgv.Columns("Variant_Conf").Index, Bp_dgv.CurrentRow.Index).Value), ",")(2), Enum_Variant_Type.Variant_Type_Colour)
                        Bp_dgv.Item("Var_Colour_Name", Bp_dgv.CurrentRow.Index).Value = CInt(Var_Code)
                    End If
                ElseIf Variant_Type.ToUpper = "Var_Size_Name".ToUpper Then
                    Var_Code = ModItemGrid_Const.Insert_Variant_Master_Data(Enum_Variant_Type.Variant_Type_Size, Val(Variant_MastCode))
                    If Var_Code > 0 Then
                        Bp_dgv.Item("Var_Size_Name", Bp_dgv.CurrentRow.Index) = ModItemGrid_Const.Fill_Variant_Mast_Data(Val(Variant_MastCode), Split(Trim(Bp_dgv.Item(Bp_dgv.Columns("Variant_Conf").Index, Bp_dgv.CurrentRow.Index).Value), ",")(3), Enum_Variant_Type.Variant_Type_Size)
                        Bp_dgv.Item("Var_Size_Name", Bp_dgv.CurrentRow.Index).Value = CInt(Var_Code)
                    End If
                ElseIf Variant_Type.ToUpper = "Var_Gender_Name".ToUpper Then
                    Var_Code = ModItemGrid_Const.Insert_Variant_Master_Data(Enum_Variant_Type.Variant_Type_Gender, Val(Variant_MastCode))
                    If Var_Code > 0 Then
                        Bp_dgv.Item("Var_Gender_Name", Bp_dgv.CurrentRow.Index) = ModItemGrid_Const.Fill_Variant_Mast_Data(Val(Variant_MastCode), Split(Trim(Bp_dgv.Item(Bp_dgv.Columns("Variant_Conf").Index, Bp_dgv.CurrentRow.Index).Value), ",")(5), Enum_Variant_Type.Variant_Type_Gender)
                        Bp_dgv.Item("Var_Gender_Name", Bp_dgv.CurrentRow.Index).Value = CInt(Var_Code)
                    End If
                ElseIf Variant_Type.ToUpper = "Var_Material_Name".ToUpper Then
                    Var_Code = ModItemGrid_Const.Insert_Variant_Master_Data(Enum_Variant_Type.Variant_Type_Material, Val(Variant_MastCode))
                    If Var_Code > 0 Then
                        Bp_dgv.Item("Var_Material_Name", Bp_dgv.CurrentRow.Index) = ModItemGrid_Const.Fill_Variant_Mast_Data(Val(Variant_MastCode), Split(Trim(Bp_dgv.Item(Bp_dgv.Columns("Variant_Conf").Index, Bp_dgv.CurrentRow.Index).Value), ",")(6), Enum_Variant_Type.Variant_Type_Material)
                        Bp_dgv.Item("Var_Material_Name", Bp_dgv.CurrentRow.Index).Value = CInt(Var_Code)
                    End If
                End If
            End If
            Bp_dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Bp_Variant_Selected", ex)
        End Try
    End Sub
    Private Sub Bp_Item_ResetSno(ByVal sender As Object, ByVal RowIndex As Integer)
        ' Persists the item grid through WriteData, using the form's XML directory, file name and
        ' temp table. RowIndex marks the row whose serial number was reset, and the recall setting
        ' comes from Recall_TmpData for the current ActionType.
        Mod_WebService.WriteData(Me.Bp_Item, Me.XmlDir, Me.XmlFileName, Me.Tmp_Tran_Table_Name, True, RowIndex, Me.Prop_Tran_Type, False, Mod_WebService.Recall_TmpData(Me.ActionType, ClsTransaction.FromTransaction.Nt_None), -1)
    End Sub
    Private Sub Bp_Item_Finish(ByVal sender As Object)
        ' Grid completion runs function-key program code 181 with position 0, through the same
        ' FunctionKey_Action entry point that FuncKey_Click uses.
        FunctionKey_Action(0, 181)
    End Sub
    Private Sub Bp_Selling_Selected(ByVal sender As Object)
        ' Fix_Selling_Price always works on Bp_Item's current row, whatever the sender.
        Fix_Selling_Price()
    End Sub
    Private Sub Lov_HoldTran_Scrolling(ByVal sender As Object) Handles Lov_HoldTran.Scrolling
        Try
            Dim Hold_No As Integer
            Dim Batch_DataView As DataView
            Dim Hold_Grid_Data As String, RowContent As Array
            Dim Hold_TranDtl_Gen As DataGridView = CType(sender, DataGridView)
            ' With no current cell there is no hold row to read, so the detail grid keeps its
            ' previous content.
            If Hold_TranDtl_Gen.CurrentCell Is Nothing Then Exit Sub
            Hold_No = Val(Hold_TranDtl_Gen.Item("Hold_No", Hold_TranDtl_Gen.CurrentRow.Index).Value)
            ' The temporary table is dropped here and again in Finally, so each scroll starts from
            ' a fresh query and leaves no table behind in Con_DataSet.
            Con.Remove_DataTable("Lov_Hold_Dtl")
            ' Hold_Sno > 0 restricts the query to detail lines; Hold_No comes from Val, so a blank
            ' cell queries hold 0.
            Con.Fill_DataSet("Select hold_grid_data from " & Hold_TableName_Dtl & " where Hold_No = " & Hold_No & " and Hold_Sno > 0", "Lov_Hold_Dtl")
            Batch_DataView = New DataView(Con_DataSet.Tables("Lov_Hold_Dtl"), "", "", DataViewRowState.CurrentRows)
            With Lov_HoldTran_Dtl
                .Rows.Clear()
                If Batch_DataView.Count = 0 Then Exit Sub
                .RowCount = Batch_DataView.Count
                For I As Integer = 0 To Batch_DataView.Count - 1
                    Hold_Grid_Data = Batch_DataView(I).Item("hold_grid_data").ToString
                    ' Each stored line is the item grid's cells joined by columnSplitter, so
                    ' positions come from Bp_Item.Get_Column_Index. For example, if Name is column
                    ' 2 of Bp_Item, RowContent(2) fills the detail's second column.
                    RowContent = Hold_Grid_Data.Split(columnSplitter)
                    .Item(0, I).Value = Val(RowContent(Bp_Item.Get_Column_Index("Sno")))
                    .Item(1, I).Value = Trim(RowContent(Bp_Item.Get_Column_Index("Name")))
                    .Item(2, I).Value = Trim(RowContent(Bp_Item.Get_Column_Index("Amount")))
                Next
                ' Selecting the last row scrolls the detail grid to its end.
                .CurrentCell = .Item(0, .RowCount - 1)
            End With
            Hold_TranDtl_Gen = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_HoldTran_Scrolling", ex)
            Exit Sub
        Finally
            ' Runs on every exit path, including the early Exit Sub when the query returns no
            ' rows.
            Con.Remove_DataTable("Lov_Hold_Dtl")
        End Try
    End Sub
    Private Sub Lov_Selected(ByVal sender As Object, ByVal e As EventArgs) Handles Lov_HoldTran.Selected, Lov_Item.Selected, Lov_Batch.Selected, Lov_Recipe.Selected
        Dim lov_dataview As New DataView
        Try
            With sender
                ' The sender is late-bound, so these guards stop an empty list or missing
                ' selection before CurrentRow is indexed.
                If .RowCount = 0 Then Exit Sub
                If .CurrentRow Is Nothing Then Exit Sub
                If Val(.CurrentRow.Index) < 0 Then Exit Sub
                ' Branches are picked by the sender's parent control name. The last three are
                ' chosen by Prop_Tran_Type instead, so any other sender, such as Lov_Recipe,
                ' reaches them.
                If sender.parent.name.ToString.ToUpper = Lov_Item.Name.ToUpper Then
                    Fill_Item_Data(.currentrow.index, Lov_Item.Get_DataView, 0)
                    ' If the batch list is showing after Fill_Item_Data, only the item list is
                    ' hidden, and the method stops before the cursor moves or totals are
                    ' recalculated.
                    If Lov_Batch.Visible Then
                        Lov_Item.Visible = False
                        Exit Sub
                    End If
                    Item_Lov_Canceled(False)
                    Bp_Item.Set_MoveCellPosition()
                    With Bp_Item
                        ' Recalculates from the current cell after Set_MoveCellPosition has moved
                        ' it.
                        CalcTotal(Bp_Item, .CurrentCell.ColumnIndex, .CurrentRow.Index, "", False)
                    End With
                ElseIf sender.parent.name.ToString.ToUpper = Lov_HoldTran.Name.ToUpper Then
                    ' Hold_Seq_No is set before Fill_Hold_Data because it is passed to it as the
                    ' hold to load.
                    Me.Hold_Seq_No = Val(.Item("Hold_No", .CurrentRow.Index).Value)
                    Fill_Hold_Data(Me, Bp_Item, Hold_Seq_No, Hold_TableName_Head, Hold_TableName_Dtl, All_Control_Data_2_Hold, Lov_HoldTran.Name, Lov_HoldTran_Dtl.Name, Lov_Item.Name)
                    HoldTran_Lov_Canceled()
                    Allow_Edit = True
                    Allow_Edit = False

                    With Bp_Item
                        ' Unlike the item branch, this passes True as CalcTotal's last argument.
                        CalcTotal(Bp_Item, .CurrentCell.ColumnIndex, .CurrentRow.Index, "", True)
                    End With
                ElseIf sender.parent.name.ToString.ToUpper = Lov_Batch.Name.ToUpper Then
                    Batch_Lov_Canceled(False)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Recipe_Item_Dtl Then
                    lov_dataview = Lov_Recipe.Get_DataView
                    ' Lov_Recipe's DataView is indexed by the list's current row index, so the
                    ' view and the displayed rows must stay in the same order.
                    Me.TxtItemCode.Text = lov_dataview(.currentrow.index)("Item_code").ToString
                    Me.TxtItemName.Text = lov_dataview(.currentrow.index)("Item_Name").ToString
                    ' IsNull makes a recipe head without Fr_Qty return 0. The recipe code is read
                    ' back from TxtItemCode through Val.
                    Me.TxtQty.Text = Con.GetValue("Select IsNull(Fr_Qty,0) From Mast_Food_Recipe_Head Where Fr_code=" & Val(Me.TxtItemCode.Text))
                    Recipe_Lov_Canceled()
                    Fill_Recipe_Item_Dtl(Val(Me.TxtItemCode.Text))
                    Me.TxtQty.Focus()
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Issue Then
                    lov_dataview = Lov_Recipe.Get_DataView
                    Me.TxtItemCode.Text = lov_dataview(.currentrow.index)("Item_code").ToString
                    Me.TxtItemName.Text = lov_dataview(.currentrow.index)("Item_Name").ToString
                    Me.Txt_PlanNo.Text = lov_dataview(.currentRow.index)("Prd_plan_No").ToString
                    Me.TxtQty.Text = lov_dataview(.CurrentRow.Index)("Qty").ToString
                    Recipe_Lov_Canceled()
                    ' Counts BOM heads already saved for this plan and item. A count of none
                    ' passes a flag of 1 to Fill_BOM_Ingrediants; any other count passes 0.
                    Dim cnt As Integer = Con.GetValue("Select count(*) From Tran_Bom_Head Where Bom_Prd_Plan_no=" & Val(Me.Txt_PlanNo.Text) & " And Bom_Prd_Item_code=" & Val(Me.TxtItemCode.Text))
                    If cnt = 0 Then
                        Fill_BOM_Ingrediants(Val(Me.TxtItemCode.Text), 1)
                    Else
                        Fill_BOM_Ingrediants(Val(Me.TxtItemCode.Text), 0)
                    End If
                    Me.Bp_Item.Focus()
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Finished_Goods Then
                    lov_dataview = Lov_Recipe.Get_DataView
                    Me.TxtItemCode.Text = lov_dataview(.currentrow.index)("Prd_Plan_Item_code").ToString
                    Me.TxtItemName.Text = lov_dataview(.currentrow.index)("Item_Name").ToString
                    Me.Txt_PlanNo.Text = lov_dataview(.currentRow.index)("Prd_plan_No").ToString
                    Me.TxtQty.Text = lov_dataview(.CurrentRow.Index)("Prd_Plan_Qty").ToString
                    Recipe_Lov_Canceled()
                    ' The code and plan number go in as text, while the quantity goes through Val,
                    ' so a blank quantity becomes 0.
                    Fill_BOM_Finished_Goods(Me.TxtItemCode.Text, Me.Txt_PlanNo.Text, Val(Me.TxtQty.Text))
                    Me.Bp_Item.Focus()
                End If
            End With
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Lov_Selected", ex)
        End Try
    End Sub
    Private Sub Fix_Selling_Price()
        Try
            Dim MarkupPer As String
            Dim Bp_dgv As Bp_dataGridView = CType(Bp_Item, Bp_dataGridView)
            ' The current row drives every read below, so there must be a current cell.
            If Bp_dgv.CurrentCell Is Nothing Then Exit Sub
            If Val(Bp_dgv.Item("Code", Bp_dgv.CurrentRow.Index).Value) <> 0 Then
                ' A zero or blank Rate stops with a message, although the markup itself is applied
                ' to NetCost, not Rate.
                If Val(Bp_dgv.Item("Rate", Bp_dgv.CurrentRow.Index).Value) = 0 Then
                    Mod_Message.Bp_Confirm(Bp_dgv.Columns("Rate").HeaderText & " cannot be empty", "Price Fix", MessageBoxIcon.Information)
                    Exit Sub
                Else
                    MarkupPer = Mod_Message.Bp_UserInput("Enter Percentage % to fix selling price", System.Windows.Forms.MessageBoxIcon.None, "Price Fix", "", 2)
                    ' Cancelled or non-numeric input gives Val of 0, which leaves Selling
                    ' unchanged.
                    If Val(MarkupPer) <> 0 Then
                        ' Selling is NetCost plus NetCost times the percentage over 100. For
                        ' NetCost 200 and 15 entered, that is 200 + 30 = 230.
                        Bp_dgv.Item("Selling", Bp_dgv.CurrentRow.Index).Value = Val(Bp_dgv.Item("NetCost", Bp_dgv.CurrentRow.Index).Value) + (((Val(Bp_dgv.Item("NetCost", Bp_dgv.CurrentRow.Index).Value)) * Val(MarkupPer) / 100))
                        ' The computed price is passed through roundedoff before totals are
                        ' recalculated for the row.
                        Bp_dgv.Item("Selling", Bp_dgv.CurrentRow.Index).Value = roundedoff(10, Bp_dgv.Item("Selling", Bp_dgv.CurrentRow.Index).Value, 2)
                        CalcTotal(Bp_Item, Bp_dgv.CurrentCell.ColumnIndex, Bp_dgv.CurrentRow.Index, "", False)
                    End If
                End If
            End If
            Bp_dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fix_Selling_Price", ex)
        End Try
    End Sub
    Private Sub FuncKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FuncKey_Type.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click
        Dim FuncKey As Integer
        Try
            ' The FuncKey_Type button shares this handler but has no action.
            If sender.name = "FuncKey_Type" Then
                Exit Sub
            Else
                ' The key number is the button name's suffix, so FuncKey_12 gives 12.
                ' Get_Function_Prg_Code maps it with GrpFuncKey and ScreenCode to a program code,
                ' and a result of 0 is ignored.
                FuncKey = ModFunctionKey.Get_Function_Prg_Code(Me.GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)
                If Not FuncKey = 0 Then
                    FunctionKey_Action(functkeypost, FuncKey)
                End If
            End If
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub
End Class
