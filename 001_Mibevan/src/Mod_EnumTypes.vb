''' <summary>
''' Collects named numeric codes used across the program for statuses, types and settings, with no
''' code here relating one enum to another. Most enums give every member an explicit value, so their
''' numbers stay fixed when members are added or moved. Pole_ActionList and Relax_Business_Type
''' instead number implicitly from 1, so their values depend on position. Some enums start at 0 and
''' others at 1, which decides whether an unassigned variable, holding 0, maps to a member.
''' </summary>
Module Mod_EnumTypes

    ''' <summary>
    ''' Zero is a member here, so an unassigned Enum_Hide_Batch variable reads as Zero_Stock.
    ''' </summary>
    Public Enum Enum_Hide_Batch
        Zero_Stock = 0
        Inactive_Status = 1
    End Enum

    Public Enum Enum_Variant_Batch
        Tag_Number = 0
        Variant_Summary = 1
    End Enum


    ''' <summary>
    ''' Normal is 0, so a default-initialised variable of this type is Normal.
    ''' </summary>
    Public Enum Enum_SaleRet_Type
        Normal = 0
        Credit_Note = 1

    End Enum

    ''' <summary>
    ''' Statuses start at 1, so the 0 held by an unassigned variable matches no status.
    ''' </summary>
    Public Enum Enum_Delivery_Status
        Deliv_New = 1
        Deliv_Printed = 2
        Deliv_inTransit = 3
        Deliv_Return = 4
        Deliv_Delivered = 5
    End Enum


    ''' <summary>
    ''' Available is 0, so an unassigned cheque status reads as Available.
    ''' </summary>
    Public Enum Enum_Cheque_Status
        Available = 0
        Issued = 1
        Cancelled = 2
        Bounced = 3
        Deposited = 4
        Cleared = 5
    End Enum

    ''' <summary>
    ''' Crate_Inactive is 0 and is therefore the value of an unassigned variable.
    ''' </summary>
    Public Enum Enum_Crate_Status
        Crate_Inactive = 0
        Crate_Active = 1
        Crate_Used = 2

    End Enum

    Public Enum Enum_Variant_Type
        Variant_Type_Brand = 1
        Variant_Type_Style = 2
        Variant_Type_Colour = 3
        Variant_Type_Size = 4
        Variant_Type_Design = 5
        Variant_Type_Gender = 6
        Variant_Type_Material = 7
    End Enum

    Public Enum Enum_Order_Type
        OT_Dinein = 1
        OT_Delivery = 2
        OT_Takeaway = 3

    End Enum

    ''' <summary>
    ''' Percentage is 1 here, whereas Enum_Salesman_com uses 0 for its percentage member, so the raw
    ''' numbers of the two enums do not line up.
    ''' </summary>
    Public Enum Enum_Discount_Type
        DT_Percentage = 1
        DT_Amount = 2
    End Enum


    ''' <summary>
    ''' Not_Issued is 0, so a freshly declared status reads as Not_Issued. Cancelled is 2 here, the
    ''' same number as Enum_Cheque_Status.Cancelled, though the two are distinct types.
    ''' </summary>
    Public Enum Enum_Gift_voucher_Status
        Not_Issued = 0
        Issue_r_sold = 1
        Cancelled = 2
        Redeemed = 3
        Blocked = 4
        Returned = 5
    End Enum

    Public Enum Enum_GiftVoucher_SerialType
        NotRequired = 0
        Required = 1
        EnterManually = 2
    End Enum

    ''' <summary>
    ''' Only the first member has a value, and the rest count up by one, giving PD_ExitScreen the
    ''' value 7. Inserting a member shifts every later value.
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

    Public Enum Enum_Purchase_Type
        PT_Local = 1
        PT_InterState = 2
        PT_Import = 3
        PT_UnRegistered = 4
        PT_SEZ_Supply_with_IGST = 5
        PT_SEZ_Supply_under_Bond = 6
        PT_SEZ_Supply_under_LUT = 7
    End Enum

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
        Item_Type_Metal_Parent = 10
        Item_Type_Metal_child = 11
        Item_Type_Service = 12
        Item_Type_Serialized = 13
    End Enum


    Public Enum Enum_Opening_Balance_Dr_Cr
        OB_Dr = 1
        OB_Cr = 2
    End Enum

    ''' <summary>
    ''' LV is 0, so an unassigned machine type reads as LV.
    ''' </summary>
    Public Enum Enum_WeighingScale_MachineType
        LV = 0
        BCOM = 1
        QR_Code_Weight = 2
    End Enum

    ''' <summary>
    ''' Several independent settings share this one enum, so values repeat. 1 is AFS_Percentage,
    ''' AFS_MarkUp, AFS_onMRP, AFS_RoundOffLower and AFS_MrpApplySelling alike, and 0 and 2 also
    ''' appear under several names. A number alone therefore does not show which group it belongs
    ''' to, and ToString or Enum.GetName on 1 may return any of those names.
    ''' </summary>
    Public Enum Enum_Auto_Fix_Selling
        AFS_Percentage = 1
        AFS_Amount = 0
        AFS_MarkUp = 1
        AFS_MarkDown = 2

        ''' <summary>
        ''' The basis codes run from 1 to 7 and overlap the mark-up codes above and the round-off
        ''' codes below.
        ''' </summary>
        AFS_onMRP = 1
        AFS_onBasicCost = 2
        AFS_onNetCost = 3
        AFS_onMargin = 4
        AFS_onSelling = 5
        AFS_onSellingUp = 6
        AFS_onNetCost_WO_Disc = 7

        ''' <summary>
        ''' The round-off choices run from 0 to 3. 0 coincides with AFS_Amount and
        ''' AFS_MrpApplyManual.
        ''' </summary>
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

    Public Enum Enum_MduleInstalled
        Module_HomeDelivery = 1
    End Enum


    Public Enum Relax_Edition
        Basic = 1
        Professional = 2
        Customized = 3
        Standard = 4
        Ultimate = 5
    End Enum

    ''' <summary>
    ''' HyperMarket is 1 and each following member is one higher, so Music is 38. Adding a member
    ''' anywhere but the end renumbers every member after it, which matters wherever these numbers
    ''' are stored.
    ''' </summary>
    Public Enum Relax_Business_Type
        HyperMarket = 1
        Super_Market
        Apparel
        WineShop
        MetalShop
        Electronics
        Restaurant
        Boutique
        Textiles_Readymades
        Departmental
        Rice
        Oil
        Fruits_N_Veg
        Organic
        Bakery_Sweets
        Sweets_N_Savouries
        IceCream
        Cafe_Coffee
        QuickService
        FoodCourt
        Bar_N_Restaurant
        Fashion_Jewellery
        FancyStore
        Sports
        Footwear
        Stationary_Books
        Mobile
        Elctricals_Hardware
        AutoMobile
        Lubricants
        Fertilizer
        Furniture
        Paint
        Tiles_Granite
        Hardware_Sanitary
        Saloon
        Tyres_Wheels
        Music
    End Enum


    Public Enum Pricing_From
        Distributor_Latest = 1
        Item_Latest = 2
    End Enum

    Public Enum Enum_Salesman_com
        Enum_Scom_Perc = 0
        Enum_Scom_Rs = 1
    End Enum

    ''' <summary>
    ''' Statuses run from 0 to 3, so an unassigned variable reads as Enum_Lr_Open.
    ''' </summary>
    Public Enum Enum_Lr_Status
        Enum_Lr_Open = 0
        Enum_Lr_Transit = 1
        Enum_Lr_Pack_Received = 2
        Enum_Lr_Closed = 3
    End Enum

End Module
