' Holds the installed company's details and the on/off flags for optional modules as module-wide
' fields, starting from demo defaults, and fills them from the shared MyLic object in
' Get_License_Details. That routine first gives MyLic the application path, connection and
' License_Upto value. Only when the license carries a company name does it copy the licensed
' company fields and module flags. It then overrides flags by edition and by business type, and
' applies channel partner branding last. The rule blocks run in order, so a later block wins when
' two touch the same flag.
Imports ZendeNo
Module Mod_License
    ''' <summary>
    ''' These defaults stay in effect whenever the license has no company name, because
    ''' Get_License_Details then assigns nothing.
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
    ''' Filled through Val then CInt, so text such as "5 users" becomes 5 and non-numeric text
    ''' becomes 0.
    ''' </summary>
    Public InstComp_Clients As Integer = 0
    Public Inst_Module_Delivery As Boolean = True
    Public Inst_Module_Loyalty As Boolean = False
    Public Inst_Module_Multi_Company As Boolean = False
    Public Inst_Module_Multi_Location As Boolean = False
    Public Inst_Module_Outlet As Boolean = True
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
    ''' <summary>
    ''' Not copied from the license; only the Professional and Ultimate edition rules below turn it
    ''' on.
    ''' </summary>
    Public Inst_Module_TermsOfTrade As Boolean = False
    Public Inst_Module_Promotion_Offers As Boolean = False
    Public Inst_Module_Chit As Boolean = False
    Public Inst_Module_Recipe_Management As Boolean = False
    Public Inst_Module_Service_Module As Boolean = False
    Public Inst_Module_Chain_Solution As Boolean = False
    Public Inst_Module_Integrated_Accounts As Boolean = False

    ''' <summary>
    ''' Reads MyappPath, Con and License_Upto, so those globals need their values before this is
    ''' called.
    ''' </summary>
    Public Sub Get_License_Details()

        ' Created on every call, but read only when the license names a channel partner.
        Dim Ptr As New Cls_Channel_Partner
        With MyLic
            ' These three assignments come before any License_ property is read in this routine.
            .License_File_Path = MyappPath
            .License_Connection = Con
            ' Val then CInt tolerates odd text: "365" gives 365, "abc" gives 0, and "12.7" rounds
            ' to 13.
            .License_Upto = CInt(Val(License_Upto))

            ' Appending "" turns a Nothing name into an empty string, so a missing name skips the
            ' whole block rather than failing.
            If .License_Comp_Name & "" <> "" Then
                License_Installed_Date = .License_Installed_Date
                InstComp_Name = .License_Comp_Name
                InstComp_TagLine = .License_Comp_TagLine
                InstComp_Address = .License_Comp_Address
                InstComp_Address_Print = .License_Comp_Address_Print
                InstComp_Place = .License_Comp_Place
                InstComp_City = .License_Comp_City
                InstComp_Pin = .License_Comp_Pin
                InstComp_Phone = .License_Comp_Phone
                InstComp_Tin = .License_Comp_Tin
                InstComp_Clients = CInt(Val(.License_Comp_Clients))
                InstComp_Email = .License_Comp_ContEmail
                InstComp_Web = .License_Comp_WebAddress

                Inst_Module_Delivery = .License_Module_Delivery
                Inst_Module_Multi_Company = .License_Module_Multi_Company
                Inst_Module_Multi_Location = .License_Module_Multi_Location
                Inst_Module_Loyalty = .License_Module_Loyalty

                Inst_Module_Outlet = .License_Module_Outlet
                Inst_Module_BarCode = .License_Module_BarCode
                Inst_Module_SalesMan = .License_Module_SalesMan
                Inst_Module_Variant = .License_Module_Variant
                Inst_Module_EasyReach = .License_Module_EasyReach

                Inst_Module_Payment = .License_Module_Payment
                Inst_Module_Receipt = .License_Module_Receipt
                Inst_Module_DueReceipt = .License_Module_DueReceipt
                Inst_Module_Repack = .License_Module_Repack
                Inst_Module_PriceLevel = .License_Module_PriceLevel
                Inst_Module_Reorder = .License_Module_Reorder
                Inst_Module_Price_Confirm = .License_Module_Price_Confirm
                Inst_Module_VatReturns = .License_Module_VatReturns
                Inst_Module_Weighing_Barcode = .License_Module_Weighing_Barcode
                Inst_Module_Promotion_Offers = .License_Module_Promotion_Offers
                Inst_Module_Service_Module = .License_Module_ServiceModule
                Inst_Module_Recipe_Management = .License_Module_Recipe_Management
                Inst_Module_Chit = .License_Module_Chit
                Inst_Module_Chain_Solution = .License_Module_Chain_Solution
                Inst_Module_Integrated_Accounts = .License_Module_Integrated_Accounts

                ' Everything below layers on top of the flags just copied. The edition and
                ' business type rules turn flags on, except Delivery, which can be turned off.
                Installed_Edition = .License_Edition_Type
                Installed_Business_Type = .License_Business_Type

                ' Basic edition forces Payment and DueReceipt on, whatever the license flags say.
                If Installed_Edition = Relax_Edition.Basic Then  ' Basic
                    Inst_Module_Payment = True
                    Inst_Module_DueReceipt = True
                End If
                ' Professional and Ultimate also match here, so they receive these flags before
                ' the more specific blocks below add theirs.
                If Installed_Edition = Relax_Edition.Standard Or Installed_Edition = Relax_Edition.Professional Or Installed_Edition = Relax_Edition.Ultimate Then ' Standard, Professional and Ultimate
                    Inst_Module_Integrated_Accounts = True
                    Inst_Module_Loyalty = True
                    Inst_Module_Delivery = True
                    Inst_Module_Receipt = True
                End If
                ' Worked case: Professional with Restaurant ends with Accounts, Loyalty, Delivery,
                ' Receipt, PriceLevel, Weighing Barcode, TermsOfTrade, Promotion Offers and Recipe
                ' Management all on.
                If Installed_Edition = Relax_Edition.Professional Or Installed_Edition = Relax_Edition.Ultimate Then ' PROFESSIONAL and Ultimate
                    Inst_Module_PriceLevel = True
                    Inst_Module_Integrated_Accounts = True
                    Inst_Module_Weighing_Barcode = True
                    Inst_Module_TermsOfTrade = True
                    Inst_Module_Promotion_Offers = True
                    If Installed_Business_Type = Relax_Business_Type.Restaurant Then
                        Inst_Module_Recipe_Management = True
                    ElseIf Installed_Business_Type = Relax_Business_Type.Electronics Then
                        Inst_Module_Service_Module = True
                    End If
                End If
                ' Ultimate has already passed both blocks above, so it holds their union plus
                ' these four flags.
                If Installed_Edition = Relax_Edition.Ultimate Then ' Ultimate
                    Inst_Module_Chain_Solution = True
                    Inst_Module_EasyReach = True
                    Inst_Module_Price_Confirm = True
                    Inst_Module_TermsOfTrade = True
                End If

                ' Business type rules apply whatever the edition, including editions that match
                ' none of the blocks above.
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Inst_Module_Variant = True
                    Inst_Module_SalesMan = True
                End If

                ' Runs after the edition blocks, so it wins over them. Standard with WineShop sets
                ' Delivery True above and False here. Apparel gets Variant and SalesMan on but
                ' Delivery off.
                If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.WineShop Or Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.Tyres_Wheels Then
                    Inst_Module_Delivery = False
                End If
                ' A Nothing id compares equal to "" in Visual Basic, so partner branding is
                ' skipped. Branding is also reached only when a company name is present.
                If .License_Channel_Partner_Id <> "" Then
                    Channel_Partner_Id = .License_Channel_Partner_Id
                    ' The partner id is assigned to Ptr before any of its Partner_ properties are
                    ' read.
                    Ptr.Partner_Id = Channel_Partner_Id
                    UserColourTheme = Ptr.Partner_ColourTheme
                    Company_Name = Ptr.Partner_WhiteLabel_Company_Name
                    Company_Tag = Ptr.Partner_WhiteLabel_Company_Tag
                    Master_Update_Restriction = Ptr.Partner_Master_Update_Restrict
                    Channel_Partner_Image = Ptr.Partner_BackGroundImage
                End If
            End If
        End With
    End Sub
End Module
