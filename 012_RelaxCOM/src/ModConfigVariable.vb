''' <summary>
''' Holds program-wide settings as public module fields in two regions. The first region holds
''' Caption strings, which are the text key of each setting. The second holds Value fields, which
''' carry the setting itself and start at a built-in default. Most captions pair with a Value field
''' of the same stem, but a few Value fields have no caption. Module fields are shared by all code
''' in the program, so any assignment changes the setting everywhere at once.
''' </summary>
Module ModConfigVariable

#Region "Flexinv Config Variable Caption"

    ''' <summary>
    ''' A caption's string can differ from its field name, as with Decrease_Qty ("Edit_Qty"),
    ''' Show_Dist_Product_Lov ("Dist_Item_Lov") and IsTouchPOS ("Touch_Pos"). Trace a setting by its
    ''' string, not by the field name.
    ''' </summary>
    Public Config_Var_FlexInv_Manual_Ded1_Caption As String = "Manual_Ded1"
    Public Config_Var_FlexInv_Manual_Ded2_Caption As String = "Manual_Ded2"
    Public Config_Var_FlexInv_Manual_Ded3_Caption As String = "Manual_Ded3"
    Public Config_Var_FlexInv_Manual_Add1_Caption As String = "Manual_Add1"
    Public Config_Var_FlexInv_Manual_Add2_Caption As String = "Manual_Add2"
    Public Config_Var_FlexInv_Manual_Add3_Caption As String = "Manual_Add3"

    Public Config_Var_RoundOff_Paise_Caption As String = "RoundOff_Paise"
    Public Config_Var_RoundOff_Option_Caption As String = "RoundOff_Option"

    Public Config_Var_Print_Purchase_Caption As String = "Print_Purchase"
    Public Config_Var_Print_Barcode_FromPurchase_Caption As String = "Print_Barcode_From_Purchase"
    Public Config_Var_Print_Loyalty_Caption As String = "Print_Loyalty"
    Public Config_Var_Print_Loyalty_Opening_Caption As String = "Print_Loyalty_Opening"
    Public Config_Var_Print_MRP_Bill_Caption As String = "Print_MRP_Bill"
    Public Config_Var_Print_Rate_Bill_Caption As String = "Print_Rate_Bill"
    Public Config_Var_Print_U_Have_Saved_Caption As String = "Print_U_Have_Saved"
    Public Config_Var_Print_iBarCode_Caption As String = "Print_iBarCode"
    Public Config_Var_Print_Sort_Item_Name_Caption As String = "Print_Sort_Item_Name"
    Public Config_Var_PrintKot_Sort_Major_Name_Caption As String = "PrintKot_Sort_Major_Name"
    Public Config_Var_Billing_DefQty_Caption As String = "Billing_DefQty"
    ''' <summary>
    ''' The slashes and the day-month-year order are only part of the key text. The default format
    ''' is the enum in the matching Value field, which is MM_YYYY.
    ''' </summary>
    Public Config_Var_BarCode_PkdDt_Format_Caption As String = "BarCode_PkdDate_DD/MM/YYYY"
    Public Config_Var_Leave_Blank_Columns_Caption As String = "Leave_Blank_Columns"
    Public Config_Var_Regional_Language_Caption As String = "Language"
    Public Config_Var_Tax_Invoice_Caption As String = "TaxInvoice"

    Public Config_Var_Delete_Line_Item_Caption As String = "Delete_LineItem"
    Public Config_Var_Clear_Bill_Screen_Caption As String = "Clear_Bill_Screen"
    Public Config_Var_Decrease_Qty_Caption As String = "Edit_Qty"
    Public Config_Var_Line_Item_Maximum_Qty_Caption As String = "LineItem_MaxQty"
    Public Config_Var_Hold_Bill_Max_Caption As String = "Hold_Bill_Max"
    Public Config_Var_Show_Dist_Product_Lov_Caption As String = "Dist_Item_Lov"
    Public Config_Var_Loyalty_For_Discount_Items_Caption As String = "Loyalty_Discount_Items"
    Public Config_Var_Edit_ItemName_In_Multi_Category_Caption As String = "MultiCategory_EditProdName"

    Public Config_Var_SessPrint_AllPendingDue_Caption As String = "SessPrint_AllPendingDue"
    Public Config_Var_SessPrint_AllPendingOut_Caption As String = "SessPrint_AllPendingOut"
    Public Config_Var_Maintain_Crate_By_Qty_Caption As String = "Crate_by_Qty"
    Public Config_Var_Show_Tender_N_Sales_Caption As String = "Show_Tender_N_Sales"
    Public Config_Var_Focus_Item_SalesMan_Caption As String = "Focus_Item_SalesMan"
    Public Config_Var_Variant_Purchase_Screen_Caption As String = "Variant_Purchase_Screen"
    Public Config_Var_IsTouchPOS_Caption As String = "Touch_Pos"
    Public Config_Var_Focus_Zero_Qty_Caption As String = "Focus_Zero_Qty"
    Public Config_Var_Focus_Zero_Mtr_Caption As String = "Focus_Zero_Mtr"
    Public Config_Var_Focus_Qty_Rate_MtrItems_Caption As String = "Focus_Qty_Rate_MtrItems"
    Public Config_Var_Set_Qty_Zero_MtrItems_Caption As String = "Set_Qty_ZERO_MtrItems"
#End Region

#Region "Flexinv Config Variable Value"

    ''' <summary>
    ''' Each Value field's initializer is its default, and it stays in place until other code
    ''' assigns a new value.
    ''' </summary>
    Public Config_Var_FlexInv_Manual_Ded1_Value As String = String.Empty
    Public Config_Var_FlexInv_Manual_Ded2_Value As String = String.Empty
    Public Config_Var_FlexInv_Manual_Ded3_Value As String = String.Empty
    Public Config_Var_FlexInv_Manual_Add1_Value As String = String.Empty
    Public Config_Var_FlexInv_Manual_Add2_Value As String = String.Empty
    Public Config_Var_FlexInv_Manual_Add3_Value As String = String.Empty

    ''' <summary>
    ''' Both are plain Integers with no range check in this module, so any value assigned elsewhere
    ''' is kept exactly as given.
    ''' </summary>
    Public Config_Var_RoundOff_Paise_Value As Integer = 100
    Public Config_Var_RoundOff_Option_Value As Integer = 2

    Public Config_Var_Print_Purchase_Value As Integer = 1
    Public Config_Var_Print_Barcode_FromPurchase_Value As Integer = 1
    Public Config_Var_Print_Loyalty_Value As Integer = 1
    Public Config_Var_Print_Loyalty_Opening_Value As Integer = 1
    Public Config_Var_Print_MRP_Bill_Value As Integer = 0
    Public Config_Var_Print_Rate_Bill_Value As Integer = 1
    Public Config_Var_Print_U_Have_Saved_Value As Integer = 1
    Public Config_Var_Print_iBarCode_Value As Integer = 1
    Public Config_Var_Print_Sort_Item_Name_Value As Integer = 1
    Public Config_Var_PrintKot_Sort_Major_Name_Value As Integer = 1
    Public Config_Var_Billing_DefQty_Value As Integer = 1
    ''' <summary>
    ''' Unlike its neighbours, this setting is typed as ModKeyPress.Enum_Text_YearFormat, so it
    ''' holds members of that enum rather than a free Integer.
    ''' </summary>
    Public Config_Var_BarCode_PkdDt_Format_Value As ModKeyPress.Enum_Text_YearFormat = ModKeyPress.Enum_Text_YearFormat.MM_YYYY
    Public Config_Var_Leave_Blank_Columns_Value As Integer = 0
    Public Config_Var_Regional_Language_Value As String = ""
    ''' <summary>
    ''' The field is declared as String but initialized with the integer 0, which Visual Basic
    ''' converts, so it starts as the text "0". Comparisons against it are therefore string
    ''' comparisons.
    ''' </summary>
    Public Config_Var_Tax_Invoice_Value As String = 0

    Public Config_Var_Delete_Line_Item_Value As Integer = 1
    Public Config_Var_Clear_Bill_Screen_Value As Integer = 1
    Public Config_Var_Decrease_Qty_Value As Integer = 1
    Public Config_Var_Line_Item_Maximum_Qty_Value As Integer = 0
    Public Config_Var_Hold_Bill_Max_Value As Integer = 0
    Public Config_Var_Show_Dist_Product_Lov_Value As Integer = 1
    Public Config_Var_Loyalty_For_Discount_Items_Value As Integer = 0
    Public Config_Var_Edit_ItemName_In_Multi_Category_Value As Integer = 0

    Public Config_Var_SessPrint_AllPendingDue_Value As Integer = 0
    Public Config_Var_SessPrint_AllPendingOut_Value As Integer = 0
    ''' <summary>
    ''' This field and the next two have no Caption counterpart and do not use the _Value suffix.
    ''' The prefix is a String and the rate-edit switch is a Boolean, unlike the Integer settings
    ''' around them.
    ''' </summary>
    Public Config_Var_Outlet_Code_Value As Integer = 1
    Public Config_Var_Variat_Tag_Prefix As String = "A"
    Public Config_Var_Rate_Edit_N_Bill As Boolean = False
    Public Config_Var_Maintain_Crate_By_Qty_Value As Integer = 0
    Public Config_Var_Show_Tender_N_Sales_Value As Integer = 1
    Public Config_Var_Focus_Item_SalesMan_Value As Integer = 0

    ''' <summary>
    ''' These six Integer settings all start at 0, and their captions close the caption region in
    ''' the same order.
    ''' </summary>
    Public Config_Var_Variant_Purchase_Screen_Value As Integer = 0
    Public Config_Var_IsTouchPOS_Value As Integer = 0
    Public Config_Var_Focus_Zero_Qty_Value As Integer = 0
    Public Config_Var_Focus_Zero_Mtr_Value As Integer = 0
    Public Config_Var_Focus_Qty_Rate_MtrItems_Value As Integer = 0
    Public Config_Var_Set_Qty_Zero_MtrItems_Value As Integer = 0
#End Region

End Module
