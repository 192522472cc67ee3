''' <summary>
''' The variant columns of the item grid (Var_Brand_Name ... Var_Material_Name): each cell lists the
''' values of one variant type (Mast_Variant_Type_Dtl, VarTypeDtl_Type_Code = Enum_Variant_Type)
''' and keeps the picked value's code.
''' </summary>
Partial Module ModItemGrid_Const

    ''' <summary>
    ''' Asks for a new value of variant type Var_Type for item Item_Code and adds it (an existing
    ''' name of that type is reused), linked to the item; returns its code, 0 when nothing was given.
    ''' </summary>
    Public Function Insert_Variant_Master_Data(ByVal Var_Type As Enum_Variant_Type, ByVal Item_Code As Long) As Long
        Try
            Dim Var_Name As String = Trim(Bp_UserInput("Enter the new " & Var_Type.ToString.Replace("Variant_Type_", "") & " name", MessageBoxIcon.None, "Variant"))
            If Var_Name = "" Then Return 0
            Return Add_Item_Variant(Var_Type, Item_Code, Var_Name)
        Catch ex As Exception
            ShowErrorMsg("ModItemGrid_Const", "Insert_Variant_Master_Data", ex, "", MsgBoxStyle.Critical)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Adds value Var_Name of variant type Var_Type (an existing name of that type is reused), linked
    ''' to item Item_Code; returns its code.
    ''' </summary>
    Public Function Add_Item_Variant(ByVal Var_Type As Enum_Variant_Type, ByVal Item_Code As Long, ByVal Var_Name As String) As Long
        Try
            Dim Var_Code As Long = Val(Con.GetValue_Params("Select max(VarTypeDtl_Code) from Mast_Variant_Type_Dtl where VarTypeDtl_Type_Code = @P0 and VarTypeDtl_Name = @P1",
                                                          CInt(Var_Type), Var_Name) & "")
            If Var_Code = 0 Then
                Con.Execute_Params("Update Ref_Number set Ref_Number = isnull(Ref_Number, 0) + 1 where Ref_Type = @P0", "Variant Master")
                Var_Code = Val(Con.GetValue_Params("Select Ref_Number from Ref_Number where Ref_Type = @P0", "Variant Master") & "")
                Con.Execute_Params("Insert into Mast_Variant_Type_Dtl (VarTypeDtl_Code, VarTypeDtl_Name, VarTypeDtl_Type_Code, VarTypeDtl_Status, VarTypeDtl_Order) values (@P0, @P1, @P2, 1, 0)",
                                   Var_Code, Var_Name, CInt(Var_Type))
            End If
            If Val(Con.GetValue_Params("Select count(*) from Mast_Item_Variant_Type_Dtl where VarTypeDtl_Code = @P0 and VarTypeDtl_Item_Code = @P1", Var_Code, Item_Code) & "") = 0 Then
                Con.Execute_Params("Insert into Mast_Item_Variant_Type_Dtl (VarTypeDtl_Code, VarTypeDtl_Item_Code) values (@P0, @P1)", Var_Code, Item_Code)
            End If
            Return Var_Code
        Catch ex As Exception
            ShowErrorMsg("ModItemGrid_Const", "Add_Item_Variant", ex, "", MsgBoxStyle.Critical)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' A cell listing the values of variant type Var_Type linked to item Item_Code (all values of
    ''' the type when none is linked); a plain cell when the item's Variant_Conf entry Conf is off (0).
    ''' </summary>
    Public Function Fill_Variant_Mast_Data(ByVal Item_Code As Long, ByVal Conf As String, ByVal Var_Type As Enum_Variant_Type) As DataGridViewCell
        If Val(Conf) = 0 Then Return New DataGridViewTextBoxCell
        Dim Var_Cell As New DataGridViewComboBoxCell
        Dim Tbl As String = "Variant_Values_" & CInt(Var_Type)
        Con.Remove_DataTable(Tbl, False)
        Con.Fill_DataSet_Params("Select VarTypeDtl_Code, VarTypeDtl_Name from Mast_Variant_Type_Dtl where VarTypeDtl_Type_Code = @P0 and isnull(VarTypeDtl_Status, 1) = 1" &
                                " and (VarTypeDtl_Code in (Select VarTypeDtl_Code from Mast_Item_Variant_Type_Dtl where VarTypeDtl_Item_Code = @P1)" &
                                " or not exists (Select 1 from Mast_Item_Variant_Type_Dtl I inner join Mast_Variant_Type_Dtl T on T.VarTypeDtl_Code = I.VarTypeDtl_Code" &
                                " where I.VarTypeDtl_Item_Code = @P1 and T.VarTypeDtl_Type_Code = @P0)) Order by VarTypeDtl_Order, VarTypeDtl_Name", Tbl, CInt(Var_Type), Item_Code)
        With Var_Cell
            .DataSource = Con_DataSet.Tables(Tbl)
            .DisplayMember = "VarTypeDtl_Name"
            .ValueMember = "VarTypeDtl_Code"
            .ValueType = GetType(Integer)
        End With
        Return Var_Cell
    End Function


    ''' <summary>
    ''' The variant id printed on the label: the 'Variant ID' number in six digits.
    ''' </summary>
    Public Function Get_Formated_Variant_Id(ByVal Variant_Id As Long) As String
        Return Format(Variant_Id, "000000")
    End Function

    ''' <summary>
    ''' The item takes the purchase and sales tax of its opening line.
    ''' </summary>
    Public Function Update_Item_TaxCode(ByVal Item_Code As Long, ByVal Pur_TaxCode As Long, ByVal Sal_TaxCode As Long) As String
        Try
            Con.Execute_Params("Update Mast_Item set Item_Pur_TaxCode = @P1, Item_Sal_TaxCode = @P2 where Item_Code = @P0", Item_Code, Pur_TaxCode, Sal_TaxCode)
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Module
