''' <summary>
''' The kinds and layouts of the touch screens' buttons (Cls_Button, Cls_BtnPanel): what a press
''' raises, and where the item name and its selling price stand on the button.
''' </summary>
Public Module Mod_Touch_EnumTypes
    ''' <summary>What a touch button stands for; Cls_Button raises its selection event by it.</summary>
    Public Enum Enum_ButtonType
        Normal = 0
        Category = 1
        Product = 2
        Action = 3
        Menu = 4
        SubMenu = 5
        Table = 6
        Delivery_Order = 7
        Takeaway_Order = 8
        Steward = 9
        Kitchen_Notes = 10
        Tender_Type = 11
        Denomination = 12
    End Enum
    ''' <summary>Where the item name stands on a button.</summary>
    Public Enum Enum_Item_Position
        Top = 0
        Left = 1
        Middle = 2
        Right = 3
        Bottom = 4
    End Enum
    ''' <summary>Where the selling price stands on a product button.</summary>
    Public Enum Enum_Selling_Position
        Top = 0
        Left = 1
        Middle = 2
        Right = 3
        Bottom = 4
    End Enum
    ''' <summary>The order types of a ticket, as Mast_Order_Type and Enum_Order_Type number them.</summary>
    Public Enum BpEnumOrderType
        DineIn = Enum_Order_Type.OT_Dinein
        Delivery = Enum_Order_Type.OT_Delivery
        TakeAway = Enum_Order_Type.OT_Takeaway
    End Enum
    ''' <summary>The transaction a payment row (Tran_Paym_Dtl.Bill_Paym_Tran_Type) belongs to.</summary>
    Public Enum Paym_Tran_Type
        Bill_Paym = ClsTransaction.Transaction.nt_sales
    End Enum
    ''' <summary>The vouchers (Tran_Ref_Master.Tran_Ref_Tran_Id) the till's postings name.</summary>
    Public Enum Enum_Vouchers
        SalesVoucherReference = 15
    End Enum
End Module

''' <summary>
''' The reward types of an offer's issue row (Mast_Offer_Issue.Off_Iss_offer_type) that Cls_Offers
''' applies to the bill's lines: 1 percentage, 2 rate, 3 value, 4 free item, 7 special rate,
''' 8 weight, 9 weight amount, 10 count, 12 balance free.
''' </summary>
Public Class Cls_Offer_Type
    Public Const m_Amt_Perc_Off As Integer = 1
    Public Const m_Rate_Edit As Integer = 2
    Public Const m_Value_Perc_Off As Integer = 3
    Public Const m_Free_Item As Integer = 4
    Public Const m_SpecialRate As Integer = 7
    Public Const m_Slab_Rate_Edit As Integer = 8
    Public Const m_Volume_Perc_Off As Integer = 9
    Public Const m_Free_Slab As Integer = 10
    Public Const m_Free_Free As Integer = 12
End Class
