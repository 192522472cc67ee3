' Loads the program's startup state and its print settings. main binds the shared dataset to the
' connection's dataset, loads active users, transaction reference rows and version information,
' chooses a colour theme, creates local tables in touch-POS mode, and then applies the colours.
' Each Set_ loader points Con at the POS flag and the local data path, opens it, fills one named
' table, and closes it in Finally, so a failed fill still closes the connection. Each
' Get_..._Print_Config method first checks that its ini file exists in MyappPath. It then writes
' hard-coded defaults into one shared print-settings variable and passes that variable with the
' file path to Assign_Print_Config.
Imports Bpartner.ModTransaction
Imports ZendeNo

Partial Module ModConnect
    Public Config_View As DataView
    ''' <summary>
    ''' MyappPath is the folder every print ini path in this module is built from, by appending a
    ''' backslash and the file name, so it must be set before any Get_..._Print_Config call.
    ''' </summary>
    Public MyappPath, MyappName As String
    ''' <summary>
    ''' Copied into Con.Data_Local_Path before each Con.Open here, so it must be set before main
    ''' runs.
    ''' </summary>
    Public MyLocalDataPath As String
    Public Till_Name As String
    Public Multiple_Company_Name, Multiple_Location_Name As String
    ''' <summary>
    ''' Company and location codes both start at 1 rather than 0, so code that reads them before
    ''' anything else assigns them sees 1.
    ''' </summary>
    Public Multiple_Company_Code As Integer = 1
    Public Multiple_Location_Code As Integer = 1
    ''' <summary>
    ''' These helper objects are created when the module is first used and are shared by every
    ''' caller of the module.
    ''' </summary>
    Public MyLic As New ZendeNo.Cls_License
    Public MyBackup As New ZendeNo.Cls_ManualBackup
    Public MyApi As New ZendeNo.Cls_API
    Public MyQrCode As New ZendeNo.Cls_QRCoder

    ''' <summary>
    ''' The order matters. The dataset binding comes first because Set_Db_Version reads through
    ''' Con_DataSet, the loaders come before the theme because the theme query uses Con, and
    ''' SetColor comes last so that it sees the final theme values.
    ''' </summary>
    Public Sub main()
        ' Set_Db_Version reads Info_Version_Master through Con_DataSet.Tables right after filling
        ' it through Con, so this binding has to happen before that call.
        Con_DataSet = Con.Con_DataSet
        Set_User_DataSet()
        Set_Tran_Ref_Master_DataSet()

        Set_Db_Version()

        ' Desktop mode takes its theme from storage, or uses 18 when offline. Touch-POS mode
        ' always uses 10 and ignores both the offline state and the stored setting.
        If Is_TouchPOS = False Then
            If ChkOffline() = True Then
                Def_MyColour = 18
            Else
                ' Appending "" turns a null result into an empty string, and Val turns that into
                ' 0, so a missing DefColor row gives theme 0. Val reads only leading digits, so a
                ' stored "12" gives 12.
                Def_MyColour = Val(Con.GetValue("select Cfg_value from Mast_Config_User where Cfg_KeyValue = 'DefColor'") & "")
            End If
            ' The DLL copy and UserColourTheme are set to Def_MyColour in both branches, so all
            ' three always hold the same value once main finishes.
            DllVar_Set_Def_MyColour(Def_MyColour)
            UserColourTheme = Def_MyColour
        Else
            Def_MyColour = 10
            DllVar_Set_Def_MyColour(10)
            UserColourTheme = Def_MyColour
        End If

        ' The local tables are created only for touch-POS, after the theme is set and after all
        ' three datasets have been loaded.
        If Is_TouchPOS = True Then
            Call CreateItemTable()
            Call CreateDenomTable()
            Call CreateTenderTable()
            Call CreateTableOrderType()
            Call CreateTableTable()
            Call CreateStewardTable()
            Call CreateKitchenNotesTable()
            Call CreateTranRefMasterTable()
            Call CreateSubMenuTable()
        End If

        ' SetColor runs once, after both branches have assigned Def_MyColour and UserColourTheme.
        SetColor()
    End Sub

    ''' <summary>
    ''' Loads only users whose user_status is 1 into the User_Master table of the shared dataset. It
    ''' is the only loader that opens with Allow_Offline_First_Time set to True.
    ''' </summary>
    Public Sub Set_User_DataSet()
        Sql = "Select * from Mast_User where user_status = 1"

        Con.Isit_POS = Isit_Pos
        ' Allow_Offline_First_Time is True for this open only. The Finally below resets it, so the
        ' later loaders in main open with it False even if this fill throws.
        Con.Allow_Offline_First_Time = True
        Con.Data_Local_Path = MyLocalDataPath

        Con.Open()
        Try
            ' There is no Catch, so a fill error goes up to main after the Finally has reset the
            ' flag and closed Con.
            Con.Fill_DataSet(Sql, "User_Master", False)
        Finally
            Con.Allow_Offline_First_Time = False
            Con.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Copies every row of Tran_Ref_Master, with no filter, into a dataset table of the same name.
    ''' It runs right after Set_User_DataSet in main and relies on that method having reset
    ''' Allow_Offline_First_Time.
    ''' </summary>
    Public Sub Set_Tran_Ref_Master_DataSet()
        Sql = "Select * from Tran_Ref_Master"

        Con.Isit_POS = Isit_Pos
        Con.Data_Local_Path = MyLocalDataPath

        Con.Open()
        Try
            Con.Fill_DataSet(Sql, "Tran_Ref_Master", False)
        Finally
            ' Closing in Finally keeps Con closed for the next loader, Set_Db_Version, even when
            ' this fill fails.
            Con.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the version row into Db_Version, New_Version, New_Updates_Path and New_RelNotes_Path.
    ''' Only the first row of Info_Version is used; extra rows are ignored.
    ''' </summary>
    Public Sub Set_Db_Version()
        Dim Temp_View As New DataView
        Sql = "Select Ver_Cur, Ver_New, Ver_Updates_path, Ver_RelNotes_Path from Info_Version"

        Con.Isit_POS = Isit_Pos
        Con.Data_Local_Path = MyLocalDataPath
        Con.Open()
        Try
            Con.Fill_DataSet(Sql, "Info_Version_Master", False)
            ' An empty filter and an empty sort give all current rows in table order, so Item(0)
            ' below is the first row the query returned.
            Temp_View = New DataView(Con_DataSet.Tables("Info_Version_Master"), "", "", DataViewRowState.CurrentRows)
            ' If Info_Version has no rows, Item(0) throws. Finally still closes Con, and the
            ' exception reaches main before any of the four globals are assigned. Appending ""
            ' after ToString keeps each value a string, and a null column gives an empty string.
            Db_Version = Temp_View.Item(0).Item("Ver_Cur").ToString() & ""
            New_Version = Temp_View.Item(0).Item("Ver_New").ToString() & ""
            New_Updates_Path = Temp_View.Item(0).Item("Ver_Updates_path").ToString() & ""
            New_RelNotes_Path = Temp_View.Item(0).Item("Ver_RelNotes_Path").ToString() & ""
        Finally
            Con.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fills Purchase_Print_Ini with defaults and passes it to Assign_Print_Config with the
    ''' PurcPrint.Ini path. Any exception is reported through ShowErrorMsg and is not rethrown.
    ''' </summary>
    Public Sub Get_Purchase_Print_Config()
        Try
            ' When the file is missing, the user sees a critical message and the method returns
            ' before Purchase_Print_Ini is touched, so it keeps whatever values it already had.
            If System.IO.File.Exists(MyappPath & "\PurcPrint.Ini") = False Then
                ShowMsg("", "Purchase Print", "Purchase Print configuration file missing", vbCritical)
                Exit Sub
            End If

            ' The defaults are all written before Assign_Print_Config is called. The company name
            ' block uses 24 height, size 12, bold 1; both address blocks use 15 height, size 9,
            ' bold 0; all use Times New Roman.
            With Purchase_Print_Ini
                .Profile_Id = 1
                ' Dos_Mode is True here and RawPrint is False. Purchase return, damage stock,
                ' price label, repack scheduler and indent request also use Dos_Mode True.
                .Dos_Mode = True
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0
            End With

            Assign_Print_Config(Purchase_Print_Ini, MyappPath & "\PurcPrint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_Purchase_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as the purchase print config, but for PurchaseAck_Print_Ini and
    ''' PurcAckPrint.Ini, with Dos_Mode False.
    ''' </summary>
    Public Sub Get_PurchaseAck_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\PurcAckPrint.Ini") = False Then
                ' The dialog title is "Purchase Print", the same as the purchase method; only the
                ' message text names the acknowledgement.
                ShowMsg("", "Purchase Print", "Purchase Acknowledge Print configuration file missing", vbCritical)
                Exit Sub
            End If

            With PurchaseAck_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = False
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0
            End With

            Assign_Print_Config(PurchaseAck_Print_Ini, MyappPath & "\PurcAckPrint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_PurchaseAck_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills PurcLr_Print_Ini for PurcLrPrint.Ini, with Dos_Mode False and all three messages
    ''' blank.
    ''' </summary>
    Public Sub Get_Lr_Entry_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\PurcLrPrint.Ini") = False Then
                ShowMsg("", "Purchase Print", "Lr Entry Print configuration file missing", vbCritical)
                Exit Sub
            End If

            With PurcLr_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = False
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                ' Unlike the purchase defaults, Message_1 starts empty here; only the schedule
                ' method does the same.
                .Message_1 = ""
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0
            End With

            Assign_Print_Config(PurcLr_Print_Ini, MyappPath & "\PurcLrPrint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_Lr_Entry_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills Schedule_Print_Ini for SchedulePrint.Ini, with Dos_Mode False, RawPrint False and no
    ''' default messages.
    ''' </summary>
    Public Sub Get_Schedule_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\SchedulePrint.Ini") = False Then
                ShowMsg("", "Schedule Print", "Schedule Print configuration file missing", vbCritical)
                Exit Sub
            End If

            With Schedule_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = False
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = ""
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0
            End With

            Assign_Print_Config(Schedule_Print_Ini, MyappPath & "\SchedulePrint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_Schedule_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills PurchaseRet_Print_Ini for PurcRetPrint.Ini. Besides the common defaults, it sets
    ''' Preview_Before_Print to False.
    ''' </summary>
    Public Sub Get_PurchaseRet_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\PurcRetPrint.Ini") = False Then
                ShowMsg("", "Purchase Return Print", "Purchase Return Print configuration file missing", vbCritical)
                Exit Sub
            End If

            With PurchaseRet_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0

                ' Preview_Before_Print is set only here and in the purchase order method; the
                ' other configs leave it at its earlier value.
                .Preview_Before_Print = False
            End With

            Assign_Print_Config(PurchaseRet_Print_Ini, MyappPath & "\PurcRetPrint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_PurchaseRet_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills DamageStock_Print_Ini for DmgStkPrint.Ini, with Dos_Mode True and RawPrint False.
    ''' </summary>
    Public Sub Get_DamageStock_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\DmgStkPrint.Ini") = False Then
                ShowMsg("", "Damage Stock Print", "Damage Stock Entry Print configuration file missing", vbCritical)
                Exit Sub
            End If

            With DamageStock_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0

            End With

            ' This path differs from the one checked above only in letter case.
            Assign_Print_Config(DamageStock_Print_Ini, MyappPath & "\DmgStkprint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_PurchaseRet_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills PurchaseOrd_Print_Ini for PurcOrdPrint.Ini. RawPrint is True with Dos_Mode False, a
    ''' combination used only here, and it adds Preview_Before_Print and Print_Mrp.
    ''' </summary>
    Public Sub Get_PurchaseOrd_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\PurcOrdPrint.Ini") = False Then
                ShowMsg("", "Purchase Order Print", "Purchase Order Print configuration file missing", vbCritical)
                Exit Sub
            End If

            With PurchaseOrd_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = False
                .RawPrint = True
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0

                .Preview_Before_Print = False
                ' Print_Mrp is set only in this method and starts at 1.
                .Print_Mrp = 1
            End With

            Assign_Print_Config(PurchaseOrd_Print_Ini, MyappPath & "\PurcOrdPrint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_PurchaseOrd_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills PriceLabel_Print_Ini for PriceLabelPrint.Ini. Besides the common defaults, it sets
    ''' four price-label flags.
    ''' </summary>
    Public Sub Get_PriceLabel_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\PriceLabelPrint.Ini") = False Then
                ShowMsg("", "Price Label Print", "Price Label Print configuration file missing", vbCritical)
                Exit Sub
            End If

            With PriceLabel_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0

                ' The flags start as 1, 0, 1, 0 for Mrp_As_Selling, Selling, Itemcode and
                ' CrossMrp. The payment confirmation method writes the same four values.
                .Print_Pricelable_Mrp_As_Selling = 1
                .Print_Pricelable_Selling = 0
                .Print_PriceLable_Itemcode = 1
                .Print_PriceLable_CrossMrp = 0

            End With

            Assign_Print_Config(PriceLabel_Print_Ini, MyappPath & "\PriceLabelPrint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_PriceLabel_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills PaymentConfirmation_Print_Ini for PaymConfirmPrint.Ini, with Dos_Mode False. The
    ''' dialog and message call it Payment Approval.
    ''' </summary>
    Public Sub Get_PaymConfirmation_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\PaymConfirmPrint.Ini") = False Then
                ShowMsg("", "Payment Approval Print", "Payment Approval Print configuration file missing", vbCritical)
                Exit Sub
            End If

            With PaymentConfirmation_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = False
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0

                ' It writes the same four price-label flag values as the price label config, 1, 0,
                ' 1, 0, into PaymentConfirmation_Print_Ini.
                .Print_Pricelable_Mrp_As_Selling = 1
                .Print_Pricelable_Selling = 0
                .Print_PriceLable_Itemcode = 1
                .Print_PriceLable_CrossMrp = 0

            End With

            Assign_Print_Config(PaymentConfirmation_Print_Ini, MyappPath & "\PaymConfirmPrint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_PaymConfirmation_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills RepackSch_Print_Ini for RepackSchPrint.Ini, with both Dos_Mode and RawPrint True.
    ''' </summary>
    Public Sub Get_RepackSch_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\RepackSchPrint.Ini") = False Then
                ShowMsg("", "Repack Scheduler Print", "Repack Scheduler Print configuration file missing", vbCritical)
                Exit Sub
            End If

            With RepackSch_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                ' Only the repack scheduler and indent request configs set both Dos_Mode and
                ' RawPrint to True.
                .RawPrint = True
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0
            End With

            Assign_Print_Config(RepackSch_Print_Ini, MyappPath & "\RepackSchPrint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_RepackSch_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills IndentReq_Print_Ini for IndentReqPrint.Ini, with the same defaults as the repack
    ''' scheduler, including Dos_Mode and RawPrint both True.
    ''' </summary>
    Public Sub Get_IndentReq_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\IndentReqPrint.Ini") = False Then
                ShowMsg("", "Indent Request Print", "Indent Request Print configuration file missing", vbCritical)
                Exit Sub
            End If

            With IndentReq_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = True
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .RollSheet = False
                .CompTitle = ""

                .CompName_Height = 24
                .CompName_Width = 0
                .CompName_Font_Name = "Times New Roman"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Times New Roman"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Times New Roman"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0
            End With

            ' As in each config method, a missing file has already made this method return, so
            ' this call runs only after the file check has passed and every default above has been
            ' written.
            Assign_Print_Config(IndentReq_Print_Ini, MyappPath & "\IndentReqPrint.Ini")

        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_IndentReq_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub
End Module
