' Holds the installed company's details and per-feature on/off flags as public module fields. The
' fields start from demo defaults, which stay in effect until Get_License_Details overwrites them.
' That sub gives MyLic the application path, the connection and the licence limit, then copies
' MyLic's company and module values into these fields. It next forces some flags on or off by
' edition and business type, and finally applies channel-partner branding when a partner id is
' present. Read the fields only after that sub has run to see licensed values.
Imports ZendeNo.Cls_ColorTheme
Module Mod_License

    ''' <summary>
    ''' These company values stay in place whenever the licence has no company name, because
    ''' Get_License_Details exits before overwriting them.
    ''' </summary>
    Public InstComp_Name As String = "DEMO"
    Public InstComp_TagLine As String = ""
    Public InstComp_Address_Print As String = "Address, Chennai"
    Public InstComp_Address As String = "Address"
    Public InstComp_Place As String = "Place"
    Public InstComp_City As String = "City"
    Public InstComp_Pin As String = "PinCode"
    Public InstComp_Phone As String = "044-00000000"
    Public InstComp_Tin As String = "000000000000"
    Public InstComp_Email As String = ""
    Public InstComp_Web As String = ""
    ''' <summary>
    ''' Filled from the licence text through Val, so text with no leading digits gives 0.
    ''' </summary>
    Public InstComp_Clients As Integer = 0
    Public Inst_Module_Delivery As Boolean = True
    Public Inst_Module_Loyalty As Boolean = False
    Public Inst_Module_Multi_Company As Boolean = False
    Public Inst_Module_Multi_Location As Boolean = False
    Public Inst_Module_Outlet As Boolean = True
    ''' <summary>
    ''' Outlet type, outlet place and UOM are not assigned in Get_License_Details, and TermsOfTrade
    ''' changes there only through the edition rules, not from the licence.
    ''' </summary>
    Public Inst_Module_Outlet_Type As String = String.Empty
    Public Inst_Module_Outlet_Place As String = String.Empty
    Public Inst_Module_UOM As Boolean = False
    Public Inst_Module_BarCode As Boolean = False
    Public Inst_Module_SalesMan As Boolean = False
    Public Inst_Module_Variant As Boolean = False
    Public Inst_Module_EasyReach As Boolean = False
    Public Inst_Module_Payment As Boolean = True
    Public Inst_Module_Receipt As Boolean = True
    Public Inst_Module_DueReceipt As Boolean = True
    Public Inst_Module_Repack As Boolean = False
    Public Inst_Module_PriceLevel As Boolean = False
    Public Inst_Module_Reorder As Boolean = False
    Public Inst_Module_Price_Confirm As Boolean = False
    Public Inst_Module_VatReturns As Boolean = False
    Public Inst_Module_Weighing_Barcode As Boolean = False
    Public Inst_Module_TermsOfTrade As Boolean = False
    Public Inst_Module_Promotion_Offers As Boolean = False
    Public Inst_Module_Chit As Boolean = False
    Public Inst_Module_Recipe_Management As Boolean = False
    Public Inst_Module_Service_Module As Boolean = False
    Public Inst_Module_Chain_Solution As Boolean = False
    Public Inst_Module_Integrated_Accounts As Boolean = False

    ''' <summary>
    ''' Order matters here. Licence values are copied first, then the edition rules only ever switch
    ''' flags on, and the business-type rules run last so they win. For example, a Standard Apparel
    ''' install gets Delivery True from the edition block and then False from the Apparel rule.
    ''' </summary>
    Sub Get_License_Details()
        Dim MyPartner As New Cls_Channel_Partner
        ' The file path, connection and limit are set on MyLic before any of its licence
        ' properties is read.
        MyLic.License_File_Path = MyappPath
        MyLic.License_Connection = Con
        ' Val turns the build setup's limit text into a number; text with no leading digits gives
        ' 0.
        MyLic.License_Upto = Val(Mod_Build_Setup.License_Upto)
        ' An empty company name ends the sub here, leaving every default in place and applying no
        ' edition rules and no partner branding.
        If MyLic.License_Comp_Name = "" Then Exit Sub
        Mod_Build_Setup.License_Installed_Date = MyLic.License_Installed_Date
        InstComp_Name = MyLic.License_Comp_Name
        InstComp_TagLine = MyLic.License_Comp_TagLine
        InstComp_Address = MyLic.License_Comp_Address
        InstComp_Address_Print = MyLic.License_Comp_Address_Print
        InstComp_Place = MyLic.License_Comp_Place
        InstComp_City = MyLic.License_Comp_City
        InstComp_Pin = MyLic.License_Comp_Pin
        InstComp_Phone = MyLic.License_Comp_Phone
        InstComp_Tin = MyLic.License_Comp_Tin
        InstComp_Clients = Val(MyLic.License_Comp_Clients)
        InstComp_Email = MyLic.License_Comp_ContEmail
        InstComp_Web = MyLic.License_Comp_WebAddress
        Inst_Module_Delivery = MyLic.License_Module_Delivery
        Inst_Module_Multi_Company = MyLic.License_Module_Multi_Company
        Inst_Module_Multi_Location = MyLic.License_Module_Multi_Location
        Inst_Module_Loyalty = MyLic.License_Module_Loyalty
        Inst_Module_Outlet = MyLic.License_Module_Outlet
        Inst_Module_BarCode = MyLic.License_Module_BarCode
        Inst_Module_SalesMan = MyLic.License_Module_SalesMan
        Inst_Module_Variant = MyLic.License_Module_Variant
        Inst_Module_EasyReach = MyLic.License_Module_EasyReach
        Inst_Module_Payment = MyLic.License_Module_Payment
        Inst_Module_Receipt = MyLic.License_Module_Receipt
        Inst_Module_DueReceipt = MyLic.License_Module_DueReceipt
        Inst_Module_Repack = MyLic.License_Module_Repack
        Inst_Module_PriceLevel = MyLic.License_Module_PriceLevel
        Inst_Module_Reorder = MyLic.License_Module_Reorder
        Inst_Module_Price_Confirm = MyLic.License_Module_Price_Confirm
        Inst_Module_VatReturns = MyLic.License_Module_VatReturns
        Inst_Module_Weighing_Barcode = MyLic.License_Module_Weighing_Barcode
        Inst_Module_Promotion_Offers = MyLic.License_Module_Promotion_Offers
        Inst_Module_Service_Module = MyLic.License_Module_ServiceModule
        Inst_Module_Recipe_Management = MyLic.License_Module_Recipe_Management
        Inst_Module_Chit = MyLic.License_Module_Chit
        Inst_Module_Chain_Solution = MyLic.License_Module_Chain_Solution
        Inst_Module_Integrated_Accounts = MyLic.License_Module_Integrated_Accounts
        ' Edition and business type drive every override below, so they are stored before any rule
        ' runs.
        Installed_Edition = MyLic.License_Edition_Type
        Installed_Business_Type = MyLic.License_Business_Type

        ' Basic gets Payment and DueReceipt whatever the licence flags say.
        If Installed_Edition = Relax_Edition.Basic Then
            Inst_Module_Payment = True
            Inst_Module_DueReceipt = True
        Else
        End If

        ' Standard and higher editions force accounts, loyalty, delivery and receipt on. VB's Or
        ' evaluates every comparison, which is harmless for these plain equality checks.
        If Installed_Edition = Relax_Edition.Standard Or Installed_Edition = Relax_Edition.Professional Or _
                Installed_Edition = Relax_Edition.Ultimate Then
            Inst_Module_Integrated_Accounts = True
            Inst_Module_Loyalty = True
            Inst_Module_Delivery = True
            Inst_Module_Receipt = True
        Else
        End If

        ' Professional and Ultimate add further flags. Among business types, only Restaurant gains
        ' recipe management and only Electronics gains the service module; other types keep their
        ' licence values for both.
        If Installed_Edition = Relax_Edition.Professional Or _
                Installed_Edition = Relax_Edition.Ultimate Then
            Inst_Module_PriceLevel = True
            Inst_Module_Integrated_Accounts = True
            Inst_Module_Weighing_Barcode = True
            Inst_Module_TermsOfTrade = True
            Inst_Module_Promotion_Offers = True
            If Installed_Business_Type = Relax_Business_Type.Restaurant Then
                Inst_Module_Recipe_Management = True
            ElseIf Installed_Business_Type = Relax_Business_Type.Electronics Then
                Inst_Module_Service_Module = True
            Else
            End If
        Else
        End If

        ' Ultimate also matches the Standard and Professional blocks above, so it ends with the
        ' union of all three sets.
        If Installed_Edition = Relax_Edition.Ultimate Then
            Inst_Module_Chain_Solution = True
            Inst_Module_EasyReach = True
            Inst_Module_Price_Confirm = True
            Inst_Module_TermsOfTrade = True
        Else
        End If

        ' Business-type rules ignore the edition, so even a Basic HyperMarket install gets Variant
        ' and SalesMan.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            Inst_Module_Variant = True
            Inst_Module_SalesMan = True
        Else
        End If

        ' Runs after the edition blocks, so Delivery ends False for these types even on Standard
        ' or higher.
        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.WineShop _
            Or Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.Tyres_Wheels Then
            Inst_Module_Delivery = False
        Else
        End If
        ' Partner values are read only when the licence names a partner. Otherwise the theme,
        ' white-label name, tag, restriction and image keep whatever they already held.
        If MyLic.License_Channel_Partner_Id <> "" Then
            Channel_Partner_Id = MyLic.License_Channel_Partner_Id
            ' The id is given to MyPartner before any of its Partner_ properties is read.
            MyPartner.Partner_Id = Channel_Partner_Id
            Mod_Build_Setup.UserColourTheme = MyPartner.Partner_ColourTheme
            Company_Name = MyPartner.Partner_WhiteLabel_Company_Name
            Company_Tag = MyPartner.Partner_WhiteLabel_Company_Tag
            Master_Update_Restriction = MyPartner.Partner_Master_Update_Restrict
            Channel_Partner_Image = MyPartner.Partner_BackGroundImage
        End If
    End Sub

End Module
