''' <summary>
''' Item multi edit (menus 1029, 1030, 1061): the categories, the short and print names, or the
''' commodity code of every item, typed in one grid by Multi_Edit_Type and saved to Mast_Item.
''' </summary>
Public Class FrmItemCategory

#Region "Declarations"
    ''' <summary>
    ''' The value selects which columns Set_Mode puts in the grid.
    ''' </summary>
    Public Enum Item_Multi_Edit_Type
        Imet_Category = 1
        Imet_Short_Name = 2
        Imet_Commodity_Code = 3
    End Enum

    ''' <summary>
    ''' It starts as 0, which is not an enum member, so Set_Mode falls to Case Else and shows the
    ''' category columns unless the caller sets a type.
    ''' </summary>
    Private Prop_Multi_Edit_Type As Item_Multi_Edit_Type
#End Region

#Region "Properties set by the caller"
    Public Property Multi_Edit_Type As Item_Multi_Edit_Type
        Get
            Return Prop_Multi_Edit_Type
        End Get
        Set(ByVal value As Item_Multi_Edit_Type)
            Prop_Multi_Edit_Type = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Reads the edit type at the moment it runs, so Multi_Edit_Type must be set before this is
    ''' called.
    ''' </summary>
    Protected Overrides Sub Set_Mode()
        Select Case Prop_Multi_Edit_Type
            Case Item_Multi_Edit_Type.Imet_Short_Name
                Set_Edit("Item vs Print Name", "Mast_Item", "Item_Code", "Item_Name")
                Add_Column("Item_Short_Name", "Short Name")
                Add_Column("Item_LngShort_Name", "Print Name")
            Case Item_Multi_Edit_Type.Imet_Commodity_Code
                Set_Edit("Item vs Commodity", "Mast_Item", "Item_Code", "Item_Name")
                Add_Column("Item_Commodity", "Commodity Code")
            Case Else
                Set_Edit("Item vs Category", "Mast_Item", "Item_Code", "Item_Name")
                ' Each lookup query adds a code-0 row with an empty name, so the list offers a
                ' blank choice besides the master rows.
                Add_Column("Item_Cat_Major", "Major Category", "Select Maj_Code, Maj_Name from Mast_Category_Major union all Select 0, '' order by 2")
                Add_Column("Item_Cat_Minor", "Minor Category", "Select Min_Code, Min_Name from Mast_Category_Minor union all Select 0, '' order by 2")
                Add_Column("Item_Cat_Inter", "Item Category", "Select Int_Code, Int_Name from Mast_Category_Inter union all Select 0, '' order by 2")
        End Select
    End Sub

End Class
