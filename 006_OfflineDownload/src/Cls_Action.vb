''' <summary>
''' Holds numeric action codes as public fields, one per ticket, item-line or Quick Appointment
''' action, so callers compare an action against a value read from a Cls_Action instance. The fields
''' have no As clause and are not constants, so each is an assignable Object field set per instance.
''' </summary>
Public Class Cls_Action

    Public Select_Table = 1081
    Public Change_Table = 1082
    Public Select_Customer = 1083
    Public Change_Customer = 1084
    Public Compliment = 1085
    Public Cancel_Compliment = 1086
    Public Ticket_Note = 1087
    Public Print_Bill = 1088
    Public Unlock_Ticket = 1089
    Public Add_Ticket = 10810
    Public RePrint = 10825
    Public Edit_Bill = 10826
    Public Redeem_Points = 10829
    Public Qty_Plus = 10811
    Public Qty_Minus = 10812
    Public Qty = 10813
    Public Void = 10814
    Public Cancel_Void = 10815
    Public Cancel = 10816
    Public ItemCompliment = 10817
    Public Cancel_ItemCompliment = 10818
    Public Item_Note = 10819
    Public Move_Ticket = 10820

    '///// Quick Appointment
    Public QA_Select_Customer = 10820
    Public QA_New_Customer = 10821
    Public QA_Edit_Customer = 10822
    Public QA_Update = 10823
    Public QA_Exit = 10824
    Public QA_Clear = 10827


End Class
