''' <summary>
''' Holds the startup globals for this channel partner build: licence defaults, partner id and image
''' key, colour theme, company name and tag, and the edition and business type. Get_App_Details
''' replaces the edition and business type from the licence when the licence carries a company name.
''' </summary>
Module Mod_Build_Setup

    'Key Application Start Value
    Public License_Installed_Date As Date = CDate("01/01/1900")

    Public License_Upto As Long = 0

    Public Channel_Partner_Id As String = "002"

    'Theme Setting
    Public UserColourTheme As ZendeNo.Cls_ColorTheme.Color_Theme = CType(0, ZendeNo.Cls_ColorTheme.Color_Theme)

    'App Details
    Public Company_Name As String = "MibeVan Solutions"
    Public Company_Tag As String = "Simple solution for complete business"

    Public Installed_Edition As Relax_Edition = Relax_Edition.Professional
    Public Installed_Business_Type As Relax_Business_Type = Relax_Business_Type.Super_Market

    Public Master_Update_Restriction As Boolean = False

    Public Channel_Partner_Image As String = "BP_002"

End Module
