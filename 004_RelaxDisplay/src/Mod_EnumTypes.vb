''' <summary>
''' Shared enumerations that give names to the integer codes used for variants, discounts, statuses,
''' order and purchase types, display pole actions and item types. Some begin at 0 and others at 1,
''' so a 0 is a real member only in the former.
''' </summary>
Module Mod_EnumTypes
 
#Region "For Common"
    'Auto Fill
    Public Enum Enum_Variant_Type
        Variant_Type_Brand = 1
        Variant_Type_Style = 2
        Variant_Type_Colour = 3
        Variant_Type_Size = 4
        Variant_Type_Design = 5
        Variant_Type_Gender = 6
        Variant_Type_Material = 7
    End Enum

    Public Enum Enum_Discount_Type
        DT_Percentage = 1
        DT_Amount = 2
    End Enum
    Public Enum Enum_Opening_Balance_Dr_Cr
        OB_Dr = 1
        OB_Cr = 2
    End Enum
    Public Enum Enum_Order_Type
        OT_Dinein = 1
        OT_Delivery = 2
        OT_Takeaway = 3
    End Enum
    Public Enum Enum_Purchase_Type
        PT_Local = 1
        PT_InterState = 2
        PT_Import = 3
        PT_UnRegistered = 4
    End Enum

    Public Enum Enum_GiftVoucher_SerialType
        NotRequired = 0
        Required = 1
        EnterManually = 2
    End Enum

    ''' <summary>
    ''' Cancelled also exists in Enum_Cheque_Status with the same value 2; qualify it with the enum
    ''' name when both are in use.
    ''' </summary>
    Public Enum Enum_Gift_voucher_Status
        Not_Issued = 0
        Issue_r_sold = 1
        Cancelled = 2
        Redeemed = 3
        Blocked = 4
        Returned = 5
    End Enum

    Public Enum Enum_Cheque_Status
        Available = 0
        Issued = 1
        Cancelled = 2
        Bounced = 3
        Deposited = 4
        Cleared = 5
    End Enum

    Public Enum Enum_SaleRet_Type
        Normal = 0
        Credit_Note = 1
    End Enum

    Public Enum Enum_Crate_Status
        Crate_Inactive = 0
        Crate_Active = 1
        Crate_Used = 2
    End Enum

    ''' <summary>
    ''' Zero_Stock is 0, the value an unassigned variable of this type holds.
    ''' </summary>
    Public Enum Enum_Hide_Batch
        Zero_Stock = 0
        Inactive_Status = 1
    End Enum

    ''' <summary>
    ''' Several independent option groups share this enum, so values repeat: AFS_Percentage,
    ''' AFS_MarkUp, AFS_onMRP, AFS_RoundOffLower and AFS_MrpApplySelling all equal 1. A stored 1
    ''' cannot be mapped back to one name, so compare only within the group a setting belongs to.
    ''' </summary>
    Public Enum Enum_Auto_Fix_Selling
        AFS_Percentage = 1
        AFS_Amount = 0

        AFS_MarkUp = 1
        AFS_MarkDown = 2

        AFS_onMRP = 1
        AFS_onBasicCost = 2
        AFS_onNetCost = 3
        AFS_onMargin = 4
        AFS_onSelling = 5
        AFS_onSellingUp = 6

        AFS_RoundOffNone = 0
        AFS_RoundOffLower = 1
        AFS_RoundOffNear = 2
        AFS_RoundOffUpper = 3

        AFS_MrpApplySelling = 1
        AFS_MrpApplyManual = 0
    End Enum

    Public Enum Enum_Serialized_Inv_Type
        Enum_Serialized_Inv_Type_None = 0
        Enum_Serialized_Inv_Type_Duplicate_Validate = 1
        Enum_Serialized_Inv_Type_Maintain_Inventory = 2
    End Enum

    Public Enum Enum_Salesman_com
        Enum_Scom_Perc = 0
        Enum_Scom_Rs = 1
    End Enum

    Public Enum Enum_MduleInstalled
        Module_HomeDelivery = 1
    End Enum

    Public Enum Enum_Lr_Status
        Enum_Lr_Open = 0
        Enum_Lr_Transit = 1
        Enum_Lr_Pack_Received = 2
        Enum_Lr_Closed = 3
    End Enum
    Public Enum Enum_Delivery_Status
        Deliv_New = 1
        Deliv_Printed = 2
        Deliv_inTransit = 3
        Deliv_Return = 4
        Deliv_Delivered = 5
    End Enum
#End Region


#Region "Display Module"
    ''' <summary>
    ''' Only the first member has an explicit value, so the rest count on from it:
    ''' PD_Before_ItemDelete is 2 and PD_ExitScreen is 7. Inserting a member shifts every later
    ''' value.
    ''' </summary>
    Public Enum Pole_ActionList
        PD_ItemSelection = 1
        PD_Before_ItemDelete
        PD_After_ItemDelete
        PD_QtyEdit
        PD_BillTotal
        PD_ClearScreen
        PD_ExitScreen
    End Enum
#End Region

    Public Enum Enum_Item_Type
        Item_Type_Direct = 1
        Item_Type_Bulk = 2
        Item_Type_Repack = 3
        Item_Type_Variant = 4
        Item_Type_Parent = 5
        Item_Type_Child = 6
        Item_Type_Food = 7
        Item_Type_Ingrediants = 8
        Item_Type_Packing_Meterial = 9

    End Enum
End Module
