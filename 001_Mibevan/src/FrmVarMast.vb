''' <summary>
''' The six variant masters (brand 1045, style 1046, colour 1047, size 1048, gender 1080, material 1081): rows of Mast_Variant_Type_Dtl, one variant type each (VarTypeDtl_Type_Code as Enum_Variant_Type numbers them: 1-4, gender 6, material 7).
''' </summary>
Public Class FrmVarMast

#Region "Declarations"
    ''' <summary>One variant type: its rows carry Type_Code in VarTypeDtl_Type_Code.</summary>
    Private Sub Set_Variant(ByVal Title As String, ByVal Type_Code As Integer)
        Set_Master(Title, "Mast_Variant_Type_Dtl", "VarTypeDtl_Code", "Variant Master", "", "", "VarTypeDtl_Name", "VarTypeDtl_Status")
        Add_Field("VarTypeDtl_Order", "Order", "N")
        Mast_Filter_Column = "VarTypeDtl_Type_Code"
        Mast_Filter_Value = Type_Code
    End Sub
#End Region

    Protected Overrides Sub Set_Mode()
        Select Case Prop_Transaction_Type
            Case ClsTransaction.Transaction.Nt_Variant_Style_Master
                Set_Variant("Variant Style", 2)
            Case ClsTransaction.Transaction.Nt_Variant_Colour_Master
                Set_Variant("Variant Colour", 3)
            Case ClsTransaction.Transaction.Nt_Variant_Size_Master
                Set_Variant("Variant Size", 4)
            Case ClsTransaction.Transaction.Nt_Variant_Gender_Master
                Set_Variant("Variant Gender", Enum_Variant_Type.Variant_Type_Gender)
            Case ClsTransaction.Transaction.Nt_Variant_Material_Master
                Set_Variant("Variant Material", Enum_Variant_Type.Variant_Type_Material)
            Case Else
                Set_Variant("Variant Brand", 1)
        End Select
    End Sub

End Class
