''' <summary>
''' Item vs variant (menu 1049): for an item picked from the item list, which variant types its lines
''' require (Mast_Item_Variant_Head, one row an item) and its values of each type (Mast_Item_Variant_Type_Dtl
''' over Mast_Variant_Type_Dtl), listed one grid a type. A value is added, or the one picked in a grid
''' renamed, by typing its name after "2. Type" and pressing Enter.
''' </summary>
Partial Public Class FrmItemVariant

#Region "Declarations"
    Private Const ScreenCode As Integer = 1049
    ''' <summary>The settings of Mast_Item_Variant_Head in Enum_Variant_Type order (brand 1 ... material 7).</summary>
    Private ReadOnly Conf_Columns() As String = {"Var_Brand_Conf", "Var_Style_Conf", "Var_Colour_Conf", "Var_Size_Conf", "Var_Design_Conf", "Var_Gender_Conf", "Var_Material_Conf"}
    Private Conf_Combos() As ComboBox
    Private Type_Grids() As Bp_Dgv
#End Region

#Region "Load"
    Private Sub FrmItemVariant_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Design_Function_Key(Me, GrpFuncKey, ScreenCode)
            Conf_Combos = {CmbBrandConf, CmbStyleConf, CmbColourConf, CmbSizeConf, CmbDesignConf, CmbGenderConf, CmbMaterialConf}
            Type_Grids = {Dgv_Brand, Dgv_Style, Dgv_Colour, Dgv_Size, Nothing, Dgv_Gender, Dgv_Material}
            For Each Cmb As ComboBox In Conf_Combos
                Cmb.DropDownStyle = ComboBoxStyle.DropDownList
                Cmb.Items.Clear() : Cmb.Items.AddRange({"No", "Yes"})
            Next
            CmbVarType.DropDownStyle = ComboBoxStyle.DropDownList
            CmbVarType.Items.Clear()
            For Each Var_Type As Enum_Variant_Type In [Enum].GetValues(GetType(Enum_Variant_Type))
                CmbVarType.Items.Add(New ItemData(Var_Type.ToString.Replace("Variant_Type_", ""), CInt(Var_Type)))
            Next
            Set_Lov(Lov_Bp, "Variant_Item_Lov", "Select Item_Code, Item_Id, Item_Name from Mast_Item where Item_Status = 1", "Code, Id, Name", "0, 0.3, 0.7", "Item_Name")
            If FromMaster And Product_Ud_Id <> 0 Then
                TxtItemCode.Text = Product_Ud_Id
                TxtItemName.Text = Con.GetValue_Params("Select Item_Name from Mast_Item where Item_Code = @P0", Product_Ud_Id) & ""
                Fill_Item_Variant()
            Else
                ClearAll()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItemVariant_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys"
    ''' <summary>F1 to F12, or a function key's button: its action (the modifier button FuncKey_Type has none).</summary>
    Private Sub FuncKey_Press(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.KeyDown, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click, FuncKey_Type.Click
        Master_Key_Action(Me, GrpFuncKey, ScreenCode, sender, e, Nothing, AddressOf UpdateData, Sub() ClearAll())
    End Sub

    ''' <summary>Enter on the item name shows the item list; on the variant name adds or renames the value.</summary>
    Private Sub Txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtItemName.KeyDown, TxtVariantName.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.SuppressKeyPress = True : e.Handled = True
        If sender Is TxtItemName Then
            Lov_Bp.TxtSearch.Text = ""
            Lov_Bp.Display()
            Lov_Bp.TxtSearch.Text = TxtItemName.Text
            Lov_Bp.Visible = True : Pan_Lov.Visible = True : Pan_Lov.BringToFront()
            Lov_Bp.Focus()
        Else
            Save_Variant()
        End If
    End Sub

    ''' <summary>The item picked in the list: its settings and values are shown.</summary>
    Private Sub Lov_Bp_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lov_Bp.Selected
        Dim Grid As DataGridView = sender
        If Grid.CurrentRow Is Nothing Then Exit Sub
        TxtItemCode.Text = Grid.Item("Item_Code", Grid.CurrentRow.Index).Value & ""
        TxtItemName.Text = Grid.Item("Item_Name", Grid.CurrentRow.Index).Value & ""
        Pan_Lov.Visible = False : Lov_Bp.Visible = False
        Fill_Item_Variant()
        CmbVarType.Focus()
    End Sub

    ''' <summary>A value picked in a grid comes up for renaming.</summary>
    Private Sub Dgv_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Dgv_Brand.CellDoubleClick, Dgv_Style.CellDoubleClick, Dgv_Colour.CellDoubleClick, Dgv_Size.CellDoubleClick, Dgv_Gender.CellDoubleClick, Dgv_Material.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        CmbVarType.SelectedIndex = Array.IndexOf(Type_Grids, sender)
        TxtVariantCode.Text = sender.Item("VarTypeDtl_Code", e.RowIndex).Value & ""
        TxtVariantName.Text = sender.Item("VarTypeDtl_Name", e.RowIndex).Value & ""
        TxtVariantName.Focus()
    End Sub
#End Region

#Region "Fill, save and clear"
    ''' <summary>Shows the picked item's settings and, one grid a type, its variant values.</summary>
    Private Sub Fill_Item_Variant()
        Try
            Con.Remove_DataTable("Item_Variant_Head", False)
            Con.Fill_DataSet_Params("Select * from Mast_Item_Variant_Head where Var_Item_Code = @P0", "Item_Variant_Head", Val(TxtItemCode.Text))
            Dim Head As DataTable = Con_DataSet.Tables("Item_Variant_Head")
            For I As Integer = 0 To Conf_Columns.Length - 1
                Conf_Combos(I).SelectedIndex = If(Head.Rows.Count > 0 AndAlso Val(Head.Rows(0)(Conf_Columns(I)) & "") <> 0, 1, 0)
                If Type_Grids(I) Is Nothing Then Continue For
                Dim Tbl As String = "Item_Variant_Values_" & (I + 1)
                Con.Remove_DataTable(Tbl, False)
                Con.Fill_DataSet_Params("Select T.VarTypeDtl_Code, T.VarTypeDtl_Name from Mast_Item_Variant_Type_Dtl I inner join Mast_Variant_Type_Dtl T on T.VarTypeDtl_Code = I.VarTypeDtl_Code" &
                                        " where I.VarTypeDtl_Item_Code = @P0 and T.VarTypeDtl_Type_Code = @P1 order by T.VarTypeDtl_Order, T.VarTypeDtl_Name", Tbl, Val(TxtItemCode.Text), I + 1)
                With Type_Grids(I)
                    If .Columns("VarTypeDtl_Code") Is Nothing Then
                        .Columns.Clear() : .Columns.Add("VarTypeDtl_Code", "") : .Columns.Add("VarTypeDtl_Name", CmbVarType.Items(I).ToString)
                        .Columns(0).Visible = False
                    End If
                    .Rows.Clear()
                    For Each Dr As DataRow In Con_DataSet.Tables(Tbl).Rows
                        .Rows.Add(Dr(0), Dr(1))
                    Next
                End With
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Item_Variant", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Adds the typed value of the chosen type to the item, or renames the value picked in a grid.</summary>
    Private Sub Save_Variant()
        Try
            If Val(TxtItemCode.Text) = 0 Then
                ShowMsg(Me.Name, "Invalid Item", "Item cannot be empty", MsgBoxStyle.Critical) : TxtItemName.Focus() : Exit Sub
            ElseIf Trim(TxtVariantName.Text) = "" Then
                ShowMsg(Me.Name, "Invalid Variant", "Variant Name cannot be empty", MsgBoxStyle.Critical) : TxtVariantName.Focus() : Exit Sub
            End If
            If Val(TxtVariantCode.Text) <> 0 Then
                Con.Execute_Params("Update Mast_Variant_Type_Dtl set VarTypeDtl_Name = @P1 where VarTypeDtl_Code = @P0", Val(TxtVariantCode.Text), Trim(TxtVariantName.Text))
            Else
                Add_Item_Variant(CType(CmbVarType.SelectedIndex + 1, Enum_Variant_Type), Val(TxtItemCode.Text), Trim(TxtVariantName.Text))
            End If
            TxtVariantCode.Text = "" : TxtVariantName.Text = ""
            Fill_Item_Variant()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Save_Variant", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Writes the item's settings (its Mast_Item_Variant_Head row).</summary>
    Private Function UpdateData() As Boolean
        Try
            If Val(TxtItemCode.Text) = 0 Then
                ShowMsg(Me.Name, "Invalid Item", "Item cannot be empty", MsgBoxStyle.Critical) : TxtItemName.Focus() : Return False
            End If
            Dim Conf() As Object = Conf_Combos.Select(Function(C) CObj(Math.Max(C.SelectedIndex, 0))).ToArray
            Con.Execute_Params("Delete from Mast_Item_Variant_Head where Var_Item_Code = @P0", Val(TxtItemCode.Text))
            Con.Execute_Params("Insert into Mast_Item_Variant_Head (Var_Item_Code, " & String.Join(", ", Conf_Columns) & ") values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7)",
                               {CObj(Val(TxtItemCode.Text))}.Concat(Conf).ToArray)
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>Starts again with no item; opened from a master, the screen closes.</summary>
    Private Sub ClearAll()
        If FromMaster And Me.Visible Then Me.Close() : Exit Sub
        Set_FormHead_Text(Lblformhead, "", 1, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
        TxtItemCode.Text = "" : TxtItemName.Text = "" : TxtVariantCode.Text = "" : TxtVariantName.Text = ""
        CmbVarType.SelectedIndex = 0
        Fill_Item_Variant()
        TxtItemName.Focus()
    End Sub
#End Region
End Class
