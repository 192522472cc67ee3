' Holds the build's licensing, partner, branding, edition and business-type settings as
' module-wide values, and turns the edition and business type into an SQL filter on menu ids.
' Get_Menu_List first sets the shared Inst_Module_* flags from the edition and
' Installed_Business_Type. It then builds an allow-list of ids for the Basic, Customized and
' Standard editions, and finally appends exclusions for every edition based on those flags.
' Because it writes flags that its later steps read, and reads Installed_Business_Type and
' Installed_Edition as they stand, those globals must be set before it is called.
Imports ZendeNo.Cls_ColorTheme
Imports ZendeNo.ModCommon_Variables

Module Mod_Build_Setup
    Public License_Installed_Date As Date = "01/01/1900"
    Public License_Upto As Long = 0
    ''' <summary>
    ''' These defaults match what Cls_Channel_Partner derives for id '002': the same company name
    ''' and tag.
    ''' </summary>
    Public Channel_Partner_Id As String = "002"

    ''' <summary>
    ''' Def_MyColour is the same value SetColor assigns to its theme object.
    ''' </summary>
    Public UserColourTheme As Color_Theme = Def_MyColour
    Public Company_Name As String = "MibeVan Solutions"
    Public Company_Tag As String = "Simple solution for complete business"

    ''' <summary>
    ''' Get_Menu_List reads Installed_Edition and Installed_Business_Type directly, so changing
    ''' either one alters which menus it returns.
    ''' </summary>
    Public Installed_Edition As Relax_Edition = Relax_Edition.Professional
    Public Installed_Business_Type As Relax_Business_Type = Relax_Business_Type.Super_Market

    ''' <summary>
    ''' Master_Update_Restriction and Channel_Partner_Image mirror the
    ''' Partner_Master_Update_Restrict and Partner_BackGroundImage values that Cls_Channel_Partner
    ''' gives for id '002'.
    ''' </summary>
    Public Master_Update_Restriction As Boolean = False

    Public Channel_Partner_Image As String = "BP_002"

    ''' <summary>
    ''' Basic starts at 1, so the other members are 2 to 5 in declared order. A Relax_Edition value
    ''' of 0 matches no member, so it gets no allow-list and no edition-driven flags.
    ''' </summary>
    Public Enum Relax_Edition
        Basic = 1
        Professional
        Customized
        Standard
        Ultimate
    End Enum
    ''' <summary>
    ''' Numbered from 1 upward in declared order. Restaurant, Electronics, Apparel, WineShop and
    ''' MetalShop are the members Get_Menu_List treats specially.
    ''' </summary>
    Public Enum Relax_Business_Type
        HyperMarket=1
        Super_Market
        Apparel
        WineShop
        MetalShop
        Electronics
        Restaurant
        Bakery_Sweets
        AutoMobile
        Departmental
        FoodCourt
        Footwear
        Fruits_N_Veg
        Furniture
        Hardware
        IceCream
        Bar_N_Restaurant
        Mobile
        Oil
        QuickServiceResto
        Rice
        Sports
        Sweets_N_Savouries
    End Enum

    
    ''' <summary>
    ''' Returns a string of ' and ...' conditions on Menu_Id and Menu_Parent_Id, meant to follow an
    ''' existing condition. It is never empty, because the final exclusions are always appended. As
    ''' a side effect it sets Inst_Module_* flags; any flag it does not assign, such as BarCode,
    ''' Payment or Variant, keeps the value it already had.
    ''' </summary>
    Public Function Get_Menu_List(ByVal Prod_Edition As Relax_Edition) As String

        Dim MenuCriteria As String = String.Empty

        ' Ids are collected as one comma-separated text. Each block adds a comma only when the
        ' text is already non-empty, so the list never starts with a comma.
        Dim Selected_Menu As String = ""

        ' Standard appears here and again in the next block, so it receives this basic list plus
        ' its own extra ids.
        If Prod_Edition = Relax_Edition.Basic Or Prod_Edition = Relax_Edition.Customized Or Prod_Edition = Relax_Edition.Standard Then

            If Selected_Menu <> "" Then
                Selected_Menu = Selected_Menu & ","
            End If
            'Basic Menus
            Selected_Menu = Selected_Menu & "1, 2, 3, 4, 5, 6, 8, 9, 12, 13, 1017, 1018, 1031, 1042, 1043, 1015"
            Selected_Menu = Selected_Menu & ", 1027, 1028, 1008, 1038, 1039, 1009, 1041, 1003, 1001, 1002, 1024"
            Selected_Menu = Selected_Menu & ", 1010, 1013, 1022, 1023, 1036, 1037, 5001, 5002, 5003, 5004, 5005"
            Selected_Menu = Selected_Menu & ", 6002, 6003, 6005, 6006, 6008, 2001, 2002, 2006, 2007, 2004, 2005"
            Selected_Menu = Selected_Menu & ", 3001, 3011, 4001, 4002, 4006, 4003, 4004, 4007, 4008"
            Selected_Menu = Selected_Menu & ", 10001, 10002, 10003, 10009, 10007, 10008, 10005, 10006"
            Selected_Menu = Selected_Menu & ", 11001, 11002, 11003, 11004, 11005, 11006, 11007, 11008, 11009, 11010"
            Selected_Menu = Selected_Menu & ", 11011, 11012, 11013, 11014, 11015, 11016, 11017, 11018, 11019, 11020"
            Selected_Menu = Selected_Menu & ", 11021, 11022, 11023, 11024, 11025, 11026, 11027, 11028, 11029, 11030"
            Selected_Menu = Selected_Menu & ", 1016, 1021, 1004, 1005, 1006, 1011, 1029, 1030"
            Selected_Menu = Selected_Menu & ", 1061, 1032, 1033, 1034, 1053, 1035, 1040, 1012, 2008, 2009, 2010"
            Selected_Menu = Selected_Menu & ", 2011, 2012, 2013, 2014, 2015, 3002, 3005, 3006, 3007, 3008, 4010"
            Selected_Menu = Selected_Menu & ", 4015, 4009, 4005, 4017, 9004, 9005, 1064, 1065, 1069, 2024"
            Selected_Menu = Selected_Menu & ", 1076, 1077, 1078, 1083, 1084"

            ' Delivery is cleared for these three editions, but Standard turns it back on in the
            ' next block. Before the restaurant override, only Basic and Customized end up without
            ' it.
            Inst_Module_Delivery = False
        End If

        If Prod_Edition = Relax_Edition.Standard Or Prod_Edition = Relax_Edition.Professional Or Prod_Edition = Relax_Edition.Ultimate Then
            If Prod_Edition = Relax_Edition.Standard Then
                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                'Standard Modules
                Selected_Menu = Selected_Menu & "1060, 1050,1070,1071,2025,2026,2027"

                Selected_Menu = Selected_Menu & ", 2022, 3019,1067,1068"
            End If

            ' Professional and Ultimate set these flags but get no allow-list; their menus are
            ' limited only by the exclusions further down.
            Inst_Module_Loyalty = True
            Inst_Module_Repack = True
            Inst_Module_Reorder = True
            Inst_Module_Delivery = True
            Inst_Module_Receipt = True
            Inst_Module_DueReceipt = True

        End If

        If Prod_Edition = Relax_Edition.Standard Then
            Inst_Module_Integrated_Accounts = True
        End If

        If Prod_Edition = Relax_Edition.Professional Or Prod_Edition = Relax_Edition.Ultimate Then
            Inst_Module_PriceLevel = True
            Inst_Module_Integrated_Accounts = True
            Inst_Module_Promotion_Offers = True

            ' Recipe and service modules are switched on only for Professional and Ultimate, and
            ' only for the matching business type.
            If Installed_Business_Type = Relax_Business_Type.Restaurant Then
                Inst_Module_Recipe_Management = True
            ElseIf Installed_Business_Type = Relax_Business_Type.Electronics Then
                Inst_Module_Service_Module = True
            End If

        End If

        If Prod_Edition = Relax_Edition.Ultimate Then
            Inst_Module_Chain_Solution = True
            Inst_Module_EasyReach = True
            Inst_Module_Price_Confirm = True
            Inst_Module_TermsOfTrade = True
        End If

        ' This runs after the edition blocks, so it overrides them: a restaurant loses these
        ' modules in every edition, while a Recipe_Management flag set above stays on.
        If Installed_Business_Type = Relax_Business_Type.Restaurant Then

            Inst_Module_Delivery = False
            Inst_Module_Loyalty = False
            Inst_Module_Repack = False
            Inst_Module_Receipt = False
            Inst_Module_DueReceipt = False
            Inst_Module_PriceLevel = False
            Inst_Module_Promotion_Offers = False

        End If


        ' Professional and Ultimate skip this whole block, so for them the module flags act only
        ' through the exclusions after it.
        If Prod_Edition = Relax_Edition.Basic Or Prod_Edition = Relax_Edition.Customized Or Prod_Edition = Relax_Edition.Standard Then

            ' Example: Standard with Super_Market ends with Delivery on, so 1025, 3003 and 3004
            ' are added. Basic leaves Delivery off, so these ids are not added here and are also
            ' excluded further down.
            If Inst_Module_Delivery = True Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "1025, 3003, 3004"

            End If

            If Inst_Module_BarCode = True Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "2004, 2005"

            End If

            ' This block runs only for Basic, Customized and Standard. Flags that this function
            ' sets only for Professional or Ultimate, such as EasyReach, PriceLevel,
            ' Promotion_Offers, Recipe_Management, Service_Module and Chain_Solution, are True
            ' here only if they already were before the call.
            If Inst_Module_EasyReach = True Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "15"
            End If

            If Inst_Module_Loyalty = True Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "10"
                ' This check always passes because '10' was just added; it keeps the same
                ' separator pattern.
                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "7001, 7002, 7003"

            End If

            If Inst_Module_Payment = True Then
                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "3"
                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "5001, 5002, 5003, 5004, 5005"
            End If

            ' 6003 and 6006 appear in both receipt lists, so with both modules on they are listed
            ' twice; duplicates in an SQL IN list change nothing.
            If Inst_Module_Receipt = True Or Inst_Module_DueReceipt = True Then
                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "4"
                If Inst_Module_Receipt = True Then
                    If Selected_Menu <> "" Then
                        Selected_Menu = Selected_Menu & ","
                    End If
                    Selected_Menu = Selected_Menu & "6001, 6003, 6004, 6007, 6006"
                End If
                If Inst_Module_DueReceipt = True Then
                    If Selected_Menu <> "" Then
                        Selected_Menu = Selected_Menu & ","
                    End If
                    Selected_Menu = Selected_Menu & "6002, 6003, 6005, 6006, 6008"
                End If
            End If

            If Inst_Module_Repack = True Then
                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "7"

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "1063, 9001, 9002, 9003, 9004, 9005, 9006"
            End If

            If Inst_Module_PriceLevel Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "1057, 1058,1059"

            End If

            If Inst_Module_Price_Confirm Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "4018, 4019"

            End If

            If Inst_Module_TermsOfTrade Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "1062"

            End If


            If Inst_Module_Reorder Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "2003"

            End If

            If Inst_Module_VatReturns Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "2013, 2014, 2015"
            End If


            If Inst_Module_Weighing_Barcode Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "1043, 4013"

            End If

            If Inst_Module_Promotion_Offers Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "16, 13001, 13002, 13003, 13004, 13005, 13006, 13008"
            End If

            If Inst_Module_Recipe_Management Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "20, 16004, 16005, 16006, 16007, 1094, 1095"

            End If


            If Inst_Module_Service_Module Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "17, 14001, 14002, 14003, 14004, 14005, 14006, 14007, 14008, 14009, 14010, 14011, 14012, 14013, 14014"

            End If

            If Inst_Module_SalesMan Then
                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "1052"
            End If

            If Inst_Module_Chit = True Then
                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "14"
            End If

            If Inst_Module_Chain_Solution = True Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "11"

                'Chain Child Menu
                Selected_Menu = Selected_Menu & ", 8001, 8002, 8003, 8004, 8005, 8006, 8007, 8008"
                Selected_Menu = Selected_Menu & ", 8009, 8010, 8011, 8012, 8013, 8014, 8015, 8016"

            End If

            If Inst_Module_Variant = True Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If

                Selected_Menu = Selected_Menu & "1044,1049,1045, 1046, 1047, 1048"

                ' Basic gets only the core variant ids. Other editions in this block also get the
                ' extra variant ids, which the Inst_Module_Variant exclusion hides again when the
                ' flag is off.
                If Prod_Edition = Relax_Edition.Basic Then
                Else
                    If Selected_Menu <> "" Then
                        Selected_Menu = Selected_Menu & ","
                    End If

                    Selected_Menu = Selected_Menu & "1070,1071,2025,2026,2027,1073"
                End If

            End If

            If Installed_Business_Type = Relax_Business_Type.Electronics Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "1082"

            End If

            If Installed_Business_Type = Relax_Business_Type.Restaurant Then

                If Selected_Menu <> "" Then
                    Selected_Menu = Selected_Menu & ","
                End If
                Selected_Menu = Selected_Menu & "1085, 1086, 1087, 1088, 1089, 1090, 1091, 1092,1093"

            End If


        End If

        ' An empty allow-list adds no 'in' clause, so for Professional and Ultimate every menu
        ' passes this part and only the exclusions below apply.
        If Selected_Menu <> "" Then
            MenuCriteria = " and Menu_Id in (" & Selected_Menu & ")"
        End If

        ' Exclusions run for every edition and are joined with AND, so they win over the
        ' allow-list. 6003 and 6006 belong to both receipt groups, so they are hidden only when
        ' both are off.
        If Installed_Business_Type <> Relax_Business_Type.Restaurant Then

            MenuCriteria = MenuCriteria & " and Menu_Id not in (1085, 1086, 1087, 1088, 1089, 1090, 1091, 1092,1093)"

        End If

        If Inst_Module_Delivery = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (1025, 3003, 3004)"
        End If

        ' Only id 10 is hidden here; 7001 to 7003 are in no exclusion and are limited only by the
        ' allow-list.
        If Inst_Module_Loyalty = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (10)"
        End If

        If Inst_Module_Receipt = False And Inst_Module_DueReceipt = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (4, 6003, 6006)"
        End If

        ' Example: with Receipt off but DueReceipt on, only 6001, 6004 and 6007 are hidden, and
        ' the shared 6003 and 6006 stay visible.
        If Inst_Module_Receipt = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (6001, 6004, 6007)"
        End If

        If Inst_Module_DueReceipt = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (6002, 6005, 6008)"
        End If

        If Inst_Module_Repack = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (7)"
        End If

        If Inst_Module_PriceLevel = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (1057, 1058,1059)"
        End If

        ' Hiding 1070, 1071 and 2025 to 2027 here also removes the Standard-only ids with the same
        ' numbers, since exclusions override the allow-list.
        If Inst_Module_Variant = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (1044, 1049,1070,1071,2025,2026,2027,1073)"
        End If

        If Inst_Module_SalesMan = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (1052)"
        End If

        If Inst_Module_EasyReach = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (15)"
        End If

        If Inst_Module_Price_Confirm = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (4018, 4019)"
        End If

        If Inst_Module_TermsOfTrade = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (1062)"
        End If

        ' Only the top-level ids 16, 20, 17, 14 and 11 are excluded for these modules; their child
        ' ids are left to the allow-list.
        If Inst_Module_Promotion_Offers = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (16)"
        End If

        If Inst_Module_Recipe_Management = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (20)"
        End If

        If Inst_Module_Service_Module = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (17)"
        End If

        If Inst_Module_Chit = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (14)"
        End If

        If Inst_Module_Chain_Solution = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (11)"
        End If

        ' This applies even when Repack is on, so these four business types never see 7 or 1063.
        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.WineShop Or Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.Electronics Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (7, 1063)"
        End If

        ' This checks the global Installed_Edition, not the Prod_Edition argument, so the two must
        ' agree for this rule to follow the edition being filtered. Professional and Ultimate keep
        ' 1074 and 2029; every other value, including 0, hides them.
        If Installed_Edition = Relax_Edition.Professional Then
            'Quick_Pay Available in Professional Also
        ElseIf Installed_Edition <> Relax_Edition.Ultimate Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (1074, 2029)"
        End If

        If Installed_Business_Type <> Relax_Business_Type.Electronics Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (1082)"
        End If

        If Inst_Module_Multi_Location = False Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (4011,4020)"
        End If

        ' Exactly one of the two 11xxx groups is always hidden: the first when integrated accounts
        ' are on, the second when they are off.
        If Inst_Module_Integrated_Accounts = True Then
            MenuCriteria = MenuCriteria & " and Menu_Id not in (11009,11010,11011,11012,11004)"
        Else
            MenuCriteria = MenuCriteria & " and Menu_Id not in (11015,11019,11021,11022,11023,11026,11027,11028,11029)"
        End If

        ' This is unconditional: 1019 and 1020 are hidden in every build.
        MenuCriteria = MenuCriteria & " and Menu_Id not in (1019,1020)"

        'UserModule Selection should be restricted for other company accounts/ and can be accessed only in Development Company
        MenuCriteria = MenuCriteria & " and (Menu_Id not in (18, 19) and Menu_Parent_Id not in (18, 19))"


        Return MenuCriteria

    End Function

End Module
