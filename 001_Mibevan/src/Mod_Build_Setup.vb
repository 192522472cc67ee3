''' <summary>
''' Holds installation-wide settings and turns the installed edition and business type into an SQL
''' fragment that limits which Menu_Id values are allowed. Get_Menu_List first switches
''' Inst_Module_* flags on or off by edition and business type. For Basic, Customized and Standard
''' only, it then builds an inclusion list from a base block plus one block for each enabled flag.
''' Finally it appends a not-in clause for each feature that is off. The flags are module-level
''' state shared with other code, so this call reflects their values when it runs and should come
''' after any other code that sets them. The returned text starts with " and ", so it is meant to be
''' appended to an existing WHERE clause.
''' </summary>
Module Mod_Build_Setup
    ''' <summary>
    ''' Defaults to 1 January 1900; nothing in this module changes it.
    ''' </summary>
    Public License_Installed_Date As Date = #1/1/1900#
    Public License_Upto As Long = 0
    Public Channel_Partner_Id As String = "002"
    ''' <summary>
    ''' Takes its starting value from Def_MyColour when the module's fields are first initialised.
    ''' </summary>
    Public UserColourTheme As ZendeNo.Cls_ColorTheme.Color_Theme = Def_MyColour
    Public Company_Name As String = "MibeVan Solutions"
    Public Company_Tag As String = "Simple solution for complete business"
    ''' <summary>
    ''' Get_Menu_List reads this global, not its Prod_Edition argument, when deciding whether to
    ''' hide menus 1074 and 2029, so the two can differ if a caller passes another edition.
    ''' </summary>
    Public Installed_Edition As Mod_EnumTypes.Relax_Edition = Mod_EnumTypes.Relax_Edition.Professional
    ''' <summary>
    ''' Read throughout Get_Menu_List, where Restaurant, Electronics, Elctricals_Hardware and
    ''' several retail types each change which modules are switched on and which menus are hidden.
    ''' </summary>
    Public Installed_Business_Type As Mod_EnumTypes.Relax_Business_Type = Mod_EnumTypes.Relax_Business_Type.Super_Market
    Public Master_Update_Restriction As Boolean = False
    Public Channel_Partner_Image As String = "BP_002"

    ''' <summary>
    ''' Returns a predicate over Menu_Id and Menu_Parent_Id and, as a side effect, sets
    ''' Inst_Module_* flags. The only flags it lowers are Delivery, Repack, PriceLevel and
    ''' Promotion_Offers for Restaurant, and Delivery for Basic and Customized; any other flag that
    ''' is already True stays True.
    ''' </summary>
    Public Function Get_Menu_List(ByVal Prod_Edition As Mod_EnumTypes.Relax_Edition) As String
        ' Starts empty, so for Professional or Ultimate, where no inclusion list is built, only
        ' the exclusion clauses are returned.
        Get_Menu_List = String.Empty
        Dim Menu_List As String = ""
        ' Base menu set for the three smaller editions; Standard passes through this block and
        ' also through the next one.
        If Prod_Edition = Mod_EnumTypes.Relax_Edition.Basic Or Prod_Edition = Mod_EnumTypes.Relax_Edition.Customized Or Prod_Edition = Mod_EnumTypes.Relax_Edition.Standard Then
            If Menu_List <> "" Then Menu_List += ","
            Menu_List += "1, 2, 3, 4, 5, 6, 8, 9, 12, 13, 21, 1017, 1018, 1031, 1042, 1043, 1015"
            Menu_List += ", 1027, 1028, 1008, 1038, 1039, 1009, 1041, 1003, 1001, 1002, 1024"
            Menu_List += ", 1010, 1013, 1022, 1023, 1036, 1037, 5001, 5002, 5003, 5004, 5005"
            Menu_List += ", 6002, 6003, 6005, 6006, 6008, 2001, 2002, 2006, 2007, 2004, 2005"
            Menu_List += ", 3001, 3011, 4001, 4002, 4006, 4003, 4004, 4007, 4008"
            Menu_List += ", 10001, 10002, 10003, 10009, 10007, 10008, 10005, 10006"
            Menu_List += ", 11001, 11002, 11003, 11004, 11005, 11006, 11007, 11008, 11009, 11010"
            Menu_List += ", 11011, 11012, 11013, 11014, 11015, 11016, 11017, 11018, 11019, 11020"
            Menu_List += ", 11021, 11022, 11023, 11024, 11025, 11026, 11027, 11028, 11029, 11030"
            Menu_List += ", 1016, 1021, 1004, 1005, 1006, 1011, 1029, 1030"
            Menu_List += ", 1061, 1032, 1033, 1034, 1053, 1035, 1040, 1012, 2008, 2009, 2010"
            Menu_List += ", 2011, 2012, 2013, 2014, 2015, 3002, 3005, 3006, 3007, 3008, 4010"
            Menu_List += ", 4015, 4009, 4005, 4017, 9004, 9005, 1064, 1065, 1069, 2024"
            Menu_List += ", 9007, 9008, 9009, 9010"
            Menu_List += ", 1076, 1077, 1078, 1083, 1084"

            ' Basic and Customized finish with Delivery off; Standard reaches the next block,
            ' which turns it back on.
            Inst_Module_Delivery = False
        End If
        ' Standard, Professional and Ultimate all get these modules; only Standard needs extra
        ' explicit ids, because the larger editions build no inclusion list.
        If Prod_Edition = Mod_EnumTypes.Relax_Edition.Standard Or Prod_Edition = Mod_EnumTypes.Relax_Edition.Professional Or Prod_Edition = Mod_EnumTypes.Relax_Edition.Ultimate Then
            If Prod_Edition = Mod_EnumTypes.Relax_Edition.Standard Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1060, 1050,1070,1071,2025,2026,2027"
                Menu_List += ", 2022, 3019,1067,1068"
            End If
            Inst_Module_Loyalty = True
            Inst_Module_Repack = True
            Inst_Module_Reorder = True
            Inst_Module_Delivery = True

            Inst_Module_Receipt = True
            Inst_Module_DueReceipt = True
            Inst_Module_UOM = True
        End If

        If Prod_Edition = Mod_EnumTypes.Relax_Edition.Standard Then
            Inst_Module_Integrated_Accounts = True
        End If
        ' Recipe management and the service module are switched on only from Professional up and
        ' only for the matching business type.
        If Prod_Edition = Mod_EnumTypes.Relax_Edition.Professional Or Prod_Edition = Mod_EnumTypes.Relax_Edition.Ultimate Then
            Inst_Module_PriceLevel = True
            Inst_Module_Integrated_Accounts = True
            Inst_Module_Promotion_Offers = True
            If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Restaurant Then
                Inst_Module_Recipe_Management = True
            ElseIf Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Electronics Then
                Inst_Module_Service_Module = True
            End If
        End If

        If Prod_Edition = Mod_EnumTypes.Relax_Edition.Ultimate Then
            Inst_Module_Chain_Solution = True
            Inst_Module_EasyReach = True
            Inst_Module_Price_Confirm = True
            Inst_Module_TermsOfTrade = True
        End If
        ' Runs after the edition blocks, so a Restaurant loses these modules whichever edition
        ' switched them on.
        If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Restaurant Then
            Inst_Module_Delivery = False
            Inst_Module_Repack = False
            Inst_Module_PriceLevel = False
            Inst_Module_Promotion_Offers = False
        End If
        If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Elctricals_Hardware Then
            Inst_Module_UOM = True
        End If

        ' Second pass for the smaller editions, where each enabled flag adds its menus, so the
        ' flags must already hold their final values here. Ids can repeat across blocks (6003 is
        ' in the base list and in both receipt blocks), which is harmless inside an SQL IN list.
        If Prod_Edition = Mod_EnumTypes.Relax_Edition.Basic Or Prod_Edition = Mod_EnumTypes.Relax_Edition.Customized Or Prod_Edition = Mod_EnumTypes.Relax_Edition.Standard Then

            If Inst_Module_Delivery = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1025, 3003, 3004"
            End If
            If Inst_Module_BarCode = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "2004, 2005"
            End If
            If Inst_Module_EasyReach = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "15, 17001, 17002"
            End If
            If Inst_Module_Loyalty = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "10"
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "7001, 7002, 7003"
            End If
            If Inst_Module_Payment = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "3"
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "5001, 5002, 5003, 5004, 5005"
            End If
            If Inst_Module_Receipt = True Or Inst_Module_DueReceipt = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "4"
                If Inst_Module_Receipt = True Then
                    If Menu_List <> "" Then Menu_List += ","
                    Menu_List += "6001, 6003, 6004, 6007, 6006"
                End If
                If Inst_Module_DueReceipt = True Then
                    If Menu_List <> "" Then Menu_List += ","
                    Menu_List += "6002, 6003, 6005, 6006, 6008"
                End If
            End If
            If Inst_Module_Repack = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "7"
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1063, 9001, 9002, 9003, 9004, 9005, 9006"
            End If
            If Inst_Module_UOM = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1067, 1068"
            End If
            If Inst_Module_PriceLevel Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1057, 1058, 1079"
            End If
            If Inst_Module_Price_Confirm = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "4018, 4019"
            End If
            If Inst_Module_TermsOfTrade = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1062"
            End If
            If Inst_Module_Reorder = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "2003"
            End If
            If Inst_Module_VatReturns = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "2013, 2014, 2015"
                Menu_List += ", 21, 9007, 9008, 9009, 9010"
            End If
            If Inst_Module_Weighing_Barcode = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1043, 4013"
            End If
            If Inst_Module_Promotion_Offers = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "16, 13001, 13002, 13003, 13004, 13005, 13006, 13008"
            End If
            If Inst_Module_Recipe_Management = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "20, 16004, 16005, 16006, 16007, 1094, 1095"
            End If
            If Inst_Module_Service_Module = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "17, 14001, 14002, 14003, 14004, 14005, 14006, 14007, 14008, 14009, 14010, 14011, 14012, 14013, 14014"
            End If
            If Inst_Module_SalesMan = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1052"
            End If
            If Inst_Module_Chit = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "14"
            End If
            If Inst_Module_Chain_Solution = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "11"
                Menu_List += ", 8001, 8002, 8003, 8004, 8005, 8006, 8007, 8008"
                Menu_List += ", 8009, 8010, 8011, 8012, 8013, 8014, 8015, 8016"
                Menu_List += ", 8020,8021"
            End If
            If Inst_Module_Variant = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1044,1049,1045, 1046, 1047, 1048"
                ' Basic gets only the six core variant menus; Customized and Standard also get
                ' 1070, 1071, 2025, 2026, 2027 and 1073.
                If Prod_Edition = Mod_EnumTypes.Relax_Edition.Basic Then

                Else
                    If Menu_List <> "" Then Menu_List += ","
                    Menu_List += "1070,1071,2025,2026,2027,1073"
                End If
            End If
            If Inst_Module_Multi_Location = True Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "4011,4020"
            End If
            If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Electronics Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1082"
            End If
            If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Restaurant Then
                If Menu_List <> "" Then Menu_List += ","
                Menu_List += "1085, 1086, 1087, 1088, 1089, 1090, 1091, 1092,1093"
            End If
        End If

        ' Worked example: Standard with Super_Market yields an IN list made of the base block, the
        ' Standard extras and the Delivery, Loyalty, Receipt, DueReceipt, Repack, UOM and Reorder
        ' blocks, followed by the exclusions below. The exclusions are ANDed with the IN list, so
        ' they win when both name the same id.
        If Menu_List <> "" Then Get_Menu_List = " and Menu_Id in (" & Menu_List & ")"

        If Installed_Business_Type <> Mod_EnumTypes.Relax_Business_Type.Restaurant Then Get_Menu_List += " and Menu_Id not in (1085, 1086, 1087, 1088, 1089, 1090, 1091, 1092,1093)"

        If Inst_Module_Delivery = False Then Get_Menu_List += " and Menu_Id not in (1025, 3003, 3004)"
        If Inst_Module_Loyalty = False Then Get_Menu_List += " and Menu_Id not in (10)"
        ' Menus 4, 6003 and 6006 serve both receipt kinds, so they are hidden only when both kinds
        ' are off; the next two lines hide the menus that belong to only one kind.
        If Inst_Module_Receipt = False And Inst_Module_DueReceipt = False Then Get_Menu_List += " and Menu_Id not in (4, 6003, 6006)"
        If Inst_Module_Receipt = False Then Get_Menu_List += " and Menu_Id not in (6001, 6004, 6007)"
        If Inst_Module_DueReceipt = False Then Get_Menu_List += " and Menu_Id not in (6002, 6005, 6008)"
        If Inst_Module_Repack = False Then Get_Menu_List += " and Menu_Id not in (7)"
        If Inst_Module_PriceLevel = False Then Get_Menu_List += " and Menu_Id not in (1057, 1058, 1079)"
        If Inst_Module_Variant = False Then Get_Menu_List += " and Menu_Id not in (1044, 1049,1070,1071,2025,2026,2027,1073)"
        If Inst_Module_SalesMan = False Then Get_Menu_List += " and Menu_Id not in (1052)"
        If Inst_Module_EasyReach = False Then Get_Menu_List += " and Menu_Id not in (15)"
        If Inst_Module_Price_Confirm = False Then Get_Menu_List += " and Menu_Id not in (4018, 4019)"
        If Inst_Module_TermsOfTrade = False Then Get_Menu_List += " and Menu_Id not in (1062)"
        If Inst_Module_Promotion_Offers = False Then Get_Menu_List += " and Menu_Id not in (16)"
        If Inst_Module_Recipe_Management = False Then Get_Menu_List += " and Menu_Id not in (20)"
        If Inst_Module_Service_Module = False Then Get_Menu_List += " and Menu_Id not in (17)"
        If Inst_Module_Chit = False Then Get_Menu_List += " and Menu_Id not in (14)"
        If Inst_Module_Chain_Solution = False Then Get_Menu_List += " and Menu_Id not in (11)"
        ' Menus 7 and 1063 are hidden for these four business types even when Repack is on.
        If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Apparel Or Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.WineShop Or Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.MetalShop Or Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Electronics Then Get_Menu_List += " and Menu_Id not in (7, 1063)"
        ' Professional and Ultimate keep 1074 and 2029; every other installed edition hides them.
        Select Case Installed_Edition
            Case Mod_EnumTypes.Relax_Edition.Professional, Mod_EnumTypes.Relax_Edition.Ultimate
            Case Else
                Get_Menu_List += " and Menu_Id not in (1074, 2029)"
        End Select
        If Installed_Business_Type <> Mod_EnumTypes.Relax_Business_Type.Electronics Then Get_Menu_List += " and Menu_Id not in (1082)"

        If Inst_Module_Multi_Location = False Then Get_Menu_List += " and Menu_Id not in (4011,4020)"
        ' Exactly one of two accounting menu sets is hidden, chosen by the integrated-accounts
        ' flag. For Standard this removes 11004 and 11009 to 11012 even though the base list
        ' includes them.
        If Inst_Module_Integrated_Accounts = True Then
            Get_Menu_List += " and Menu_Id not in (11009,11010,11011,11012,11004)"
        Else
            Get_Menu_List += " and Menu_Id not in (11015,11019,11021,11022,11023,11026,11027,11028,11029)"
        End If

        ' Added unconditionally, so menus 1019 and 1020, menus 18 and 19, and any menu whose
        ' parent is 18 or 19 are always excluded by the returned predicate.
        Get_Menu_List += " and Menu_Id not in (1019,1020)"
        Get_Menu_List += " and (Menu_Id not in (18, 19) and Menu_Parent_Id not in (18, 19))"
    End Function

End Module
