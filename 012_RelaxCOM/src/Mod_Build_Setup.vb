' Holds build-wide settings as module globals, and Get_Menu_List turns an edition plus the global
' business type into a SQL filter on Menu_Id. The function first sets the Inst_Module flags for
' the edition, then lets a Restaurant business type switch several back off, and only then builds
' text from those flags, so the order of these blocks decides the result. Basic, Customized and
' Standard get an allow list of ids; every edition gets the exclusion clauses. The flags it sets
' stay set after it returns, so other code reading them sees the last call's result.
Imports System
Module Mod_Build_Setup
    ''' <summary>
    ''' The string converts to a Date, and with 01 as both day and month it reads the same under
    ''' either day-month order.
    ''' </summary>
    Public License_Installed_Date As Date = "01/01/1900"
    Public License_Upto As Int64 = 0

    ''' <summary>
    ''' Kept as text so the leading zeros of "002" survive.
    ''' </summary>
    Public Channel_Partner_Id As String = "002"
    Public UserColourTheme As ModCommon.Color_Theme = ModCommon.Color_Theme.Indian_Blue
    ''' <summary>
    ''' Members carry explicit numbers, so the values don't depend on declaration order;
    ''' Get_Menu_List compares them with equality only.
    ''' </summary>
    Public Enum Relax_Edition
        Basic = 1
        Professional = 2
        Customized = 3
        Standard = 4
        Ultimate = 5
    End Enum
    Public Enum Relax_Business_Type
        HyperMarket = 1
        Super_Market = 2
        Apparel = 3
        WineShop = 4
        MetalShop = 5
        Electronics = 6
        Restaurant = 7
        Bakery_Sweets = 8
    End Enum
    Public Company_Name As String = "MibeVan Solutions"
    Public Company_Tag As String = "Simple solution for complete business"

    ''' <summary>
    ''' Get_Menu_List reads this global, not its Prod_Edition argument, when it decides whether to
    ''' hide menus 1074 and 2029.
    ''' </summary>
    Public Installed_Edition As Relax_Edition = Relax_Edition.Professional
    ''' <summary>
    ''' Read throughout Get_Menu_List: Restaurant, Electronics and the Apparel, WineShop and
    ''' MetalShop types each change which menus are kept or hidden.
    ''' </summary>
    Public Installed_Business_Type As Relax_Business_Type = Relax_Business_Type.Super_Market

    Public Master_Update_Restriction As Boolean = False
    Public Channel_Partner_Image As String = "BP_002"
    ''' <summary>
    ''' Returns SQL conditions that always begin with " and ", because the last two exclusions are
    ''' always appended; the text is never empty and can only follow an existing WHERE condition.
    ''' Example: for Professional no allow list is built, so the result is only the not-in clauses
    ''' and every other menu is shown.
    ''' </summary>
    Public Function Get_Menu_List(Prod_Edition As Mod_Build_Setup.Relax_Edition) As String
        Dim All_Term As String = String.Empty
        Dim New_Term_String As String = ""

        ' Basic, Customized and Standard start from this fixed allow list; Professional and
        ' Ultimate never get one, so the not-in clauses alone filter them.
        If Prod_Edition = Mod_Build_Setup.Relax_Edition.Basic _
        Or Prod_Edition = Mod_Build_Setup.Relax_Edition.Customized Or Prod_Edition = Mod_Build_Setup.Relax_Edition.Standard Then
            ' New_Term_String is still empty here, so the guard adds nothing; the same guard
            ' before every later append keeps the list comma separated whichever groups end up
            ' present.
            If New_Term_String <> "" Then New_Term_String &= ","
            New_Term_String &= "1, 2, 3, 4, 5, 6, 8, 9, 12, 13, 1017, 1018, 1031, 1042, 1043, 1015"
            New_Term_String &= ", 1027, 1028, 1008, 1038, 1039, 1009, 1041, 1003, 1001, 1002, 1024"
            New_Term_String &= ", 1010, 1013, 1022, 1023, 1036, 1037, 5001, 5002, 5003, 5004, 5005"
            New_Term_String &= ", 6002, 6003, 6005, 6006, 6008, 2001, 2002, 2006, 2007, 2004, 2005"
            New_Term_String &= ", 3001, 3011, 4001, 4002, 4006, 4003, 4004, 4007, 4008"
            New_Term_String &= ", 10001, 10002, 10003, 10009, 10007, 10008, 10005, 10006"
            New_Term_String &= ", 11001, 11002, 11003, 11004, 11005, 11006, 11007, 11008, 11009, 11010"
            New_Term_String &= ", 11011, 11012, 11013, 11014, 11015, 11016, 11017, 11018, 11019, 11020"
            New_Term_String &= ", 11021, 11022, 11023, 11024, 11025, 11026, 11027, 11028, 11029, 11030"
            New_Term_String &= ", 1016, 1021, 1004, 1005, 1006, 1011, 1029, 1030"
            New_Term_String &= ", 1061, 1032, 1033, 1034, 1053, 1035, 1040, 1012, 2008, 2009, 2010"
            New_Term_String &= ", 2011, 2012, 2013, 2014, 2015, 3002, 3005, 3006, 3007, 3008, 4010"
            New_Term_String &= ", 4015, 4009, 4005, 4017, 9004, 9005, 1064, 1065, 1069, 2024"
            New_Term_String &= ", 1076, 1077, 1078, 1083, 1084"

            ' Basic and Customized keep delivery off; Standard turns it back on in the next block.
            Inst_Module_Delivery = False
        End If
        ' This function only ever sets flags to True, except for the delivery reset above and the
        ' Restaurant block below, so a flag turned on by an earlier call stays on.
        If Prod_Edition = Mod_Build_Setup.Relax_Edition.Standard Or Prod_Edition = Mod_Build_Setup.Relax_Edition.Professional Or Prod_Edition = Mod_Build_Setup.Relax_Edition.Ultimate Then
            ' Only Standard gets these extra ids here; Professional and Ultimate get flags only.
            If Prod_Edition = Mod_Build_Setup.Relax_Edition.Standard Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "1060, 1050,1070,1071,2025,2026,2027"
                New_Term_String &= ", 2022, 3019,1067,1068"
            End If

            Inst_Module_Loyalty = True
            Inst_Module_Repack = True
            Inst_Module_Reorder = True
            Inst_Module_Delivery = True
            Inst_Module_Receipt = True
            Inst_Module_DueReceipt = True
        End If
        If Prod_Edition = Mod_Build_Setup.Relax_Edition.Standard Then
            Inst_Module_Integrated_Accounts = True
        End If
        If Prod_Edition = Mod_Build_Setup.Relax_Edition.Professional Or Prod_Edition = Mod_Build_Setup.Relax_Edition.Ultimate Then
            Inst_Module_PriceLevel = True
            Inst_Module_Integrated_Accounts = True
            Inst_Module_Promotion_Offers = True
            ' For Professional and Ultimate the recipe or service module comes from the global
            ' business type, not the edition.
            If Installed_Business_Type = Relax_Business_Type.Restaurant Then
                Inst_Module_Recipe_Management = True

            ElseIf Installed_Business_Type = Relax_Business_Type.Electronics Then
                Inst_Module_Service_Module = True
            End If
        End If
        If Prod_Edition = Mod_Build_Setup.Relax_Edition.Ultimate Then
            Inst_Module_Chain_Solution = True
            Inst_Module_EasyReach = True
            Inst_Module_Price_Confirm = True
            Inst_Module_TermsOfTrade = True
        End If
        ' Runs after the edition blocks so it wins: a Restaurant loses delivery, loyalty, repack,
        ' receipt, due receipt, price level and promotions in every edition, Ultimate included.
        If Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Inst_Module_Delivery = False
            Inst_Module_Loyalty = False
            Inst_Module_Repack = False
            Inst_Module_Receipt = False
            Inst_Module_DueReceipt = False
            Inst_Module_PriceLevel = False
            Inst_Module_Promotion_Offers = False
        End If
        ' Extends the allow list with each flagged module's ids; Professional and Ultimate skip
        ' it. Flags this function never sets, such as BarCode, Payment, Variant, SalesMan and
        ' Chit, come in with whatever value they already hold.
        If Prod_Edition = Mod_Build_Setup.Relax_Edition.Basic Or Prod_Edition = Mod_Build_Setup.Relax_Edition.Customized Or Prod_Edition = Mod_Build_Setup.Relax_Edition.Standard Then
            ' For Standard delivery is on at this point unless the business is a Restaurant, so
            ' 1025, 3003 and 3004 are added.
            If Inst_Module_Delivery = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "1025, 3003, 3004"
            End If
            If Inst_Module_BarCode = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "2004, 2005"
            End If
            If Inst_Module_EasyReach = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "15"
            End If
            If Inst_Module_Loyalty = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "10"
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "7001, 7002, 7003"
            End If

            If Inst_Module_Payment = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "3"
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "5001, 5002, 5003, 5004, 5005"
            End If
            ' Menu 4 is added once if either receipt flag is on; 6003 and 6006 sit in both groups,
            ' and a repeated id in an IN list doesn't change what matches.
            If Inst_Module_Receipt = True Or Inst_Module_DueReceipt = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "4"

                If Inst_Module_Receipt = True Then
                    If New_Term_String <> "" Then New_Term_String &= ","
                    New_Term_String &= "6001, 6003, 6004, 6007, 6006"

                End If
                If Inst_Module_DueReceipt = True Then
                    If New_Term_String <> "" Then New_Term_String &= ","
                    New_Term_String &= "6002, 6003, 6005, 6006, 6008"
                End If
            End If
            If Inst_Module_Repack = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "7"
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "1063, 9001, 9002, 9003, 9004, 9005, 9006"
            End If
            If Inst_Module_PriceLevel = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "1057, 1058,1059"
            End If
            If Inst_Module_Price_Confirm = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "4018, 4019"
            End If
            If Inst_Module_TermsOfTrade = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "1062"
            End If
            If Inst_Module_Reorder = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "2003"
            End If
            If Inst_Module_VatReturns = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "2013, 2014, 2015"
            End If
            If Inst_Module_Weighing_Barcode = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "1043"
            End If
            If Inst_Module_Promotion_Offers = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "16, 13001, 13002, 13003, 13004, 13005, 13006, 13008"
            End If
            If Inst_Module_Recipe_Management = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "20, 16004, 16005, 16006, 16007, 1094, 1095"
            End If
            If Inst_Module_Service_Module = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "17, 14001, 14002, 14003, 14004, 14005, 14006, 14007, 14008, 14009, 14010, 14011, 14012, 14013, 14014"
            End If
            If Inst_Module_SalesMan = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "1052"
            End If
            If Inst_Module_Chit = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "14"
            End If
            If Inst_Module_Chain_Solution = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "11"
                New_Term_String &= ", 8001, 8002, 8003, 8004, 8005, 8006, 8007, 8008"
                New_Term_String &= ", 8009, 8010, 8011, 8012, 8013, 8014, 8015, 8016"
            End If
            If Inst_Module_Variant = True Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "1044,1049,1045, 1046, 1047, 1048"
                ' Basic gets only the base variant menus; Customized and Standard also get 1070,
                ' 1071, 2025 to 2027 and 1073.
                If Prod_Edition = Mod_Build_Setup.Relax_Edition.Basic Then
                Else
                    If New_Term_String <> "" Then New_Term_String &= ","
                    New_Term_String &= "1070,1071,2025,2026,2027,1073"
                End If
            End If
            ' Business-type menus join the allow list only inside this block; for other editions
            ' the not-in clauses decide them.
            If Installed_Business_Type = Relax_Business_Type.Electronics Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "1082"
            End If
            If Installed_Business_Type = Relax_Business_Type.Restaurant Then
                If New_Term_String <> "" Then New_Term_String &= ","
                New_Term_String &= "1085, 1086, 1087, 1088, 1089, 1090, 1091, 1092,1093"
            End If

        End If
        ' The IN clause is added only when ids were collected, since IN () is not valid SQL;
        ' otherwise All_Term starts empty and the exclusions follow.
        If New_Term_String <> "" Then All_Term = " and Menu_Id in (" & New_Term_String & ")"

        ' Each exclusion is ANDed on, so it hides an id even when the allow list holds it; for
        ' Professional and Ultimate these clauses are the whole filter.
        If Not (Installed_Business_Type = Relax_Business_Type.Restaurant) Then
            All_Term &= " and Menu_Id not in (1085, 1086, 1087, 1088, 1089, 1090, 1091, 1092,1093)"
        End If

        If Inst_Module_Delivery = False Then
            All_Term &= " and Menu_Id not in (1025, 3003, 3004)"
        End If

        ' Only the listed id is hidden: with loyalty off, 10 goes but 7001 to 7003 are not
        ' excluded here.
        If Inst_Module_Loyalty = False Then
            All_Term &= " and Menu_Id not in (10)"
        End If
        ' Menu 4 and 6003 and 6006, which both receipt groups hold, are hidden only when both
        ' receipt flags are off, which matches the include condition above.
        If Inst_Module_Receipt = False And Inst_Module_DueReceipt = False Then
            All_Term &= " and Menu_Id not in (4, 6003, 6006)"
        End If
        ' Receipt-only ids; with one receipt flag off, only that flag's own menus are hidden here.
        If Inst_Module_Receipt = False Then
            All_Term &= " and Menu_Id not in (6001, 6004, 6007)"
        End If
        If Inst_Module_DueReceipt = False Then
            All_Term &= " and Menu_Id not in (6002, 6005, 6008)"
        End If
        If Inst_Module_Repack = False Then
            All_Term &= " and Menu_Id not in (7)"
        End If
        If Inst_Module_PriceLevel = False Then
            All_Term &= " and Menu_Id not in (1057, 1058,1059)"
        End If
        If Inst_Module_Variant = False Then
            All_Term &= " and Menu_Id not in (1044, 1049,1070,1071,2025,2026,2027,1073)"
        End If
        If Inst_Module_SalesMan = False Then
            All_Term &= " and Menu_Id not in (1052)"
        End If

        If Inst_Module_EasyReach = False Then
            All_Term &= " and Menu_Id not in (15)"
        End If
        If Inst_Module_Price_Confirm = False Then
            All_Term &= " and Menu_Id not in (4018, 4019)"
        End If
        If Inst_Module_TermsOfTrade = False Then
            All_Term &= " and Menu_Id not in (1062)"
        End If

        If Inst_Module_Promotion_Offers = False Then
            All_Term &= " and Menu_Id not in (16)"
        End If
        If Inst_Module_Recipe_Management = False Then
            All_Term &= " and Menu_Id not in (20)"
        End If
        If Inst_Module_Service_Module = False Then
            All_Term &= " and Menu_Id not in (17)"
        End If

        If Inst_Module_Chit = False Then
            All_Term &= " and Menu_Id not in (14)"
        End If
        If Inst_Module_Chain_Solution = False Then
            All_Term &= " and Menu_Id not in (11)"
        End If
        ' Hides the repack menus 7 and 1063 for these business types even when Inst_Module_Repack
        ' is True, because the clause is ANDed after the allow list.
        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.WineShop _
            Or Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.Electronics Then
            All_Term &= " and Menu_Id not in (7, 1063)"
        End If

        ' The empty branches leave Professional and Ultimate alone; every other installed edition
        ' hides 1074 and 2029.
        If Installed_Edition = Mod_Build_Setup.Relax_Edition.Professional Then
        ElseIf Installed_Edition = Mod_Build_Setup.Relax_Edition.Ultimate Then
        Else
            All_Term &= " and Menu_Id not in (1074, 2029)"
        End If
        If Not Installed_Business_Type = Relax_Business_Type.Electronics Then
            All_Term &= " and Menu_Id not in (1082)"
        End If
        ' Inst_Module_Multi_Location is never set in this function, so 4011 and 4020 depend on the
        ' value other code left in it.
        If Inst_Module_Multi_Location = False Then
            All_Term &= " and Menu_Id not in (4011,4020)"
        End If
        ' Exactly one of the two accounting sets is hidden: on hides 11004 and 11009 to 11012, off
        ' hides the listed 11015 to 11029 ids. Standard, Professional and Ultimate turn it on
        ' above; Basic and Customized keep the prior value.
        If Inst_Module_Integrated_Accounts = True Then
            All_Term &= " and Menu_Id not in (11009,11010,11011,11012,11004)"
        Else
            All_Term &= " and Menu_Id not in (11015,11019,11021,11022,11023,11026,11027,11028,11029)"
        End If
        ' These four ids are hidden in every case, whatever the edition, business type or flags.
        All_Term &= " and Menu_Id not in (1019,1020)"
        All_Term &= " and Menu_Id not in (18, 19)"
        Return All_Term
    End Function

End Module
