Partial Module ModTransaction

#Region "Held rows: unit and variant cells"
    ''' <summary>
    ''' Restores the unit of a held row whose item has unit conversions (Conv_Avail 1): the unit
    ''' code and its quantity per unit, taken from Mast_Item_Uom when the held row carries none.
    ''' </summary>
    Public Sub Check_UOM_Conf(ByVal Grid As Bp_dataGridView, ByVal Item_Code As Long, ByVal Row As Integer, ByVal Conv_Type As Long, ByVal Conv_Qty As Double)
        Try
            If Conv_Qty = 0 And Conv_Type <> 0 Then
                Conv_Qty = Val(Con.GetValue_Params("Select max(Item_Uom_Qty) from Mast_Item_Uom where Item_Code = @P0 and Item_Uom_Code = @P1", Item_Code, Conv_Type) & "")
            End If
            If Grid.Get_Column_Index(Flex_Convtype) >= 0 Then Grid.Item(Flex_Convtype, Row).Value = Conv_Type
            If Grid.Get_Column_Index(Flex_ConvCode) >= 0 Then Grid.Item(Flex_ConvCode, Row).Value = Conv_Type
            If Grid.Get_Column_Index(Flex_ConvQty) >= 0 Then Grid.Item(Flex_ConvQty, Row).Value = IIf(Conv_Qty > 0, Conv_Qty, 1)
        Catch ex As Exception
            Mod_Message.ShowErrorMsg("ModTransaction", "Check_UOM_Conf", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the variant cells of a held variant row (Item_Type 4): each variant name cell
    ''' keeps the code it was held with, and its code column gets the same code.
    ''' </summary>
    Public Sub Check_Variant_Conf(ByVal Grid As Bp_dataGridView, ByVal Item_Code As Long, ByVal Row As Integer, ByVal Var As Cls_Variable)
        Try
            Dim Cells(,) As Object = {{Flex_Var_Brand_Name, Flex_Var_Brand_Code, Var.Var_Scanned_Var_Brand_Code},
                                      {Flex_Var_Style_Name, Flex_Var_Style_Code, Var.Var_Scanned_Var_Style_Code},
                                      {Flex_Var_Colour_Name, Flex_Var_Colour_Code, Var.Var_Scanned_Var_Colour_Code},
                                      {Flex_Var_Size_Name, Flex_Var_Size_Code, Var.Var_Scanned_Var_Size_Code},
                                      {Flex_Var_Gender_Name, Flex_Var_Gender_Code, Var.Var_Scanned_Var_Gender_Code},
                                      {Flex_Var_Material_Name, Flex_Var_Material_Code, Var.Var_Scanned_Var_Material_Code}}
            For i As Integer = 0 To Cells.GetUpperBound(0)
                If Val(Cells(i, 2)) = 0 Then Continue For
                If Grid.Get_Column_Index(Cells(i, 0)) >= 0 Then Grid.Item(Cells(i, 0), Row).Value = CInt(Cells(i, 2))
                If Grid.Get_Column_Index(Cells(i, 1)) >= 0 Then Grid.Item(Cells(i, 1), Row).Value = CInt(Cells(i, 2))
            Next
        Catch ex As Exception
            Mod_Message.ShowErrorMsg("ModTransaction", "Check_Variant_Conf", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Module
