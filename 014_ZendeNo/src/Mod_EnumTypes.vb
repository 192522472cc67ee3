''' <summary>
''' The enums of the licence and registration screens, numbered as the programs number them.
''' </summary>
Friend Module Mod_EnumTypes
    Public Enum Relax_Edition
        Basic = 1
        Professional = 2
        Customized = 3
        Standard = 4
        Ultimate = 5
    End Enum

    Public Enum Relax_Business_Type
        Hyper_Market = 1
        Super_Market = 2
        Textile = 3
        Wine_Shop = 4
        Metal_shop = 5
        Electronics = 6
        Restaurant = 7
        Textile_Nreadymade = 9
        Rice = 11
        Oil = 12
        Fruits_N_veg = 13
        Organic = 14
        BakeryNSweets = 15
        Sweets_N_Savouries = 16
        Ice_Cream = 17
        BarNRestaurant = 21
        Sports = 24
        Footwear = 25
        Staionary_Books = 26
        Mobile = 27
        Hardware_Electricals = 28
        LubricantAndGrease = 30
        Fertilizer = 31
        Funrniture = 32
        Paint = 33
        Tiles_N_Granite = 34
        Hardware_Sanitaray = 35
        Tyres_N_whels = 37
        Music = 38
    End Enum
End Module

''' <summary>
''' Activation state of a licence; a missing or zero value is read as Demo.
''' </summary>
Public Enum Relax_Activation_Status
    Demo = 1
    Approval_Pending = 2
    Full = 3
End Enum
