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

    ''' <summary>
    ''' The book a master screen's heading names (Set_FormHead_Text): masters belong to the general book 1.
    ''' </summary>
    Public Enum eId_Transaction
        General = 1
    End Enum

    ''' <summary>
    ''' Mast_Config.Cfg_Screen_Code of the settings groups: the general parameters are screen 0,
    ''' payment and collection settings belong to the distributor payment (22) and due receipt (23)
    ''' screens, as Tran_Ref_Master numbers them.
    ''' </summary>
    Public Enum ConfigMasters
        OtherParameters = 0
        PaymentManagement = 22
        CollectionManagement = 23
    End Enum

    ''' <summary>Mast_Config.Cfg_Keyvalue of general parameters (94 is the WhatsApp receipt; 96 and 97 are 003's and 008's WhatsApp keys).</summary>
    Public Enum Others
        SMS_ON_DISTRIBUTOR_RECEIPT = 92
        SMS_ON_DISTRIBUTOR_PAYMENT = 93
        WHATSAPP_ON_DISTRIBUTOR_PAYMENT = 95
        Show_Discount_Button_In_Bill_wise_Receipt = 98
        SHOW_ADJUST_FORMS_RAISED_FROM_RETURN_FIRST = 99
    End Enum

    ''' <summary>Mast_Config.Cfg_Keyvalue of the due receipt collection settings.</summary>
    Public Enum CollectionManagement
        Print_Receipt_Only_On_Due_Receipt = 1
        Print_After_DueReceipt = 2
        Allow_Multiple_Customer_in_Due_Receipt = 3
        Allow_Refresh_Pending_Bills_in_Receipt = 4
    End Enum

    ''' <summary>Mast_Config.Cfg_Keyvalue of the payment settings.</summary>
    Public Enum PaymentManagement
        PROMPT_CONFIRMATION_TO_PRINT_PAYMENT = 1
    End Enum

    ''' <summary>
    ''' Mast_Config.Cfg_Screen_Code of the settings the calculator reads: the cost code word
    ''' (Ten_Digit_Word) belongs to barcode printing, screen 17 of Tran_Ref_Master.
    ''' </summary>
    Public Enum GlobalConfig_Mast_config
        Ten_Digit_Word = 17
    End Enum

End Module
