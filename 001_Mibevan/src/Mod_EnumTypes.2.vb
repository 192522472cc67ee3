Partial Module Mod_EnumTypes

    ''' <summary>
    ''' Screen codes that role approvals (Get_Role_Admin_Approval) are asked under; the sales grid
    ''' asks its item approvals under 15, the purchase screens under 16.
    ''' </summary>
    Public Enum RoleFeature
        Sales = 15
        Purchase = 16
    End Enum

    ''' <summary>
    ''' Mast_Tax.Tax_Type: 1 the VAT rates, 3 the GST (central) rates with cess and HSN.
    ''' </summary>
    Public Enum tax_type_basedon
        Vat_Tax = 1
        Cent_Tax = 3
    End Enum

    ''' <summary>
    ''' Bp_dataGridView.Purchase_Type: the purchase designers set 1, the transfer and repack grids 0;
    ''' types 1 and 2 keep the sales tax in step with the purchase tax.
    ''' </summary>
    Public Enum cls_PurchaseType
        Local = 0
        Combine = 1
        interstate = 2
    End Enum

    ''' <summary>
    ''' The book (Tran_Ref_Book_Type) a screen works in: Ctrl+Shift+1 picks book 1, Ctrl+Shift+2 book 2.
    ''' </summary>
    Public Enum Enum_BookType_Code
        BT_FMCG = 1
        BT_Textiles = 2
    End Enum

End Module
