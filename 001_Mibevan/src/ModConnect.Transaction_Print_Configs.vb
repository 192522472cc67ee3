' Fills the module's print profiles, one method per profile. Each method follows the same three
' steps: it requires a fixed-name .Ini file in MyappPath, writes default layout values into a
' shared module-level profile variable, then passes that profile and file to Assign_Print_Config.
' A missing file stops the method with a critical message before any default is written, so the
' profile keeps whatever an earlier call left in it. Any other exception goes to ShowErrorMsg
' after the defaults are already in place. Only the sales profile has a second source, a Unicode
' file read instead of the plain one when present. Because the profiles are shared state, every
' reader sees the values from the most recent call of the matching method.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Printing
Imports System.Configuration
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports System.Math

Partial Module ModConnect



    ''' <summary>
    ''' Pick list profile, read from PickListPrint.Ini. It is the only profile in this file whose
    ''' default sets RawPrint to True; every other loader here defaults it to False.
    ''' </summary>
    Public Sub Get_PickList_Print_Config()
        Try

            ' The file check runs before any default is written. A missing file therefore leaves
            ' PickList_Print_Ini exactly as it was, not reset to the values below. The same order
            ' holds in every loader here.
            If File.Exists(MyappPath & "\PickListPrint.Ini") = False Then
                Call ShowMsg("", "Indent Request Print", "Pick List Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' Every call rewrites these fields, so a second call after the file has changed starts
            ' again from the same defaults, not from values the previous file set.
            With PickList_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = True
                .Top_Skip = 0
                .Bottom_Skip = 7
                ' The cutter string is two characters, the escape character (code 27) followed by
                ' "m". The same string is the default in every profile this file loads.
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
                ' Company heading defaults: the name is 24 high in 12-point Times New Roman with
                ' Font_Bold 1, and each address line is 15 high in 9-point with Font_Bold 0.
                ' Font_Bold is an integer flag here, not a Boolean.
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

            ' Assign_Print_Config checks for the file again, then reads it through
            ' Assign_Print_Config_Unicode with System.Text.Encoding.Default. The defaults above
            ' are therefore in place before any file value is applied.
            Call Assign_Print_Config(PickList_Print_Ini, MyappPath & "\PickListPrint.Ini")

        Catch ex As Exception
            ' An exception raised while reading the file arrives here after the defaults are
            ' written, so the profile keeps those defaults rather than its earlier values.
            Call ShowErrorMsg("ModConnect", "Get_PickList_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Sales bill profile. BillPrint.Ini must exist even when BillPrint_Unicode.Ini is the file
    ''' actually read. The plain file is checked first, and if it is absent the method ends without
    ''' touching Sales_Print_Ini.
    ''' </summary>
    Public Sub Get_Sales_Print_Config()
        Dim bChk_Language As Boolean = False

        Try

            If File.Exists(MyappPath & "\BillPrint.Ini") = False Then
                Call ShowMsg("", "Sales Print", "Sales Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' When both files exist the Unicode file wins. The flag only chooses which reader runs
            ' once the defaults are set.
            If File.Exists(MyappPath & "\BillPrint_Unicode.Ini") Then bChk_Language = True

            With Sales_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                ' The drawer string is a fixed run of control characters. Its last character comes
                ' from ChrW(250), which takes the code as a Unicode point rather than through the
                ' system code page as Chr does. No other profile in this file gets a drawer
                ' string.
                .Open_CashDraw = Chr(27) & "p " & Chr(25) & ChrW(250)
                ' This profile has eight message lines against three in most other profiles. Only
                ' the first has text by default.
                .Message_1 = "Thank You - Visit Again"
                .Message_2 = ""
                .Message_3 = ""
                .Message_4 = ""
                .Message_5 = ""
                .Message_6 = ""
                .Message_7 = ""
                .Message_8 = ""
                .Print_Boxes = True
                .Print_ItemId = True

                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

                .Flyer_Image = ""
                .Flyer_Top = 0
                .Flyer_Height = 0
                .Flyer_Left = 0
                .Flyer_Width = 0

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

                .Language_Font_Size = 9

                .Print_Acknowledgement = False

                .Print_DeliverySlip = 0

                .Print_ItemDiscount = True

                .AckBottom_Skip = 4

                .Print_Pending_Outstanding = True

                .Print_Pending_Due = True


                .LineItemHeight = 15

                .Print_Tot_Qty = True
                .Print_Tot_Weight = False
                .Print_Tender_Dtl = True

                .Print_Cust_Address1 = True
                .Print_Cust_Address2 = True
                .Print_Cust_PlaceCity = True
                .Print_Cust_Phone = True

                .Print_A4Cut_Sheet = False

                ' The A4 options are stored as integers: 1 for basic amount and duplicate, 0 for
                ' salesman and loyalty.
                .Print_A4_BasicAmt = 1
                .Print_A4_Duplicate = 1
                .Print_A4_SalesMan = 0
                .Print_A4_Loyalty = 0

                .Print_Vat_Details = True

                .Print_Barcode_Height = 0

                .Print_Tax_Summary = 0

                .Print_Tax_Prefix = ""

                .Print_Delivery_Prefix = ""

                .FooterImage = ""
                .FooterImage_Top = 0
                .FooterImage_Height = 0
                .FooterImage_Left = 0
                .FooterImage_Width = 0

                .UPIImage = ""
                .UPIImage_Height = 0
                .UPIImage_Left = 0
                .UPIImage_Top = 0
                .UPIImage_Width = 0
                ' Print_Gst_Split (default 1) and Print_Short_Name (default 0) are set only in
                ' this profile.
                .Print_Gst_Split = 1

                .Print_Short_Name = 0
            End With

            ' The Unicode reader is called with two arguments, so it applies whatever encoding it
            ' uses when none is passed, not the System.Text.Encoding.Default that
            ' Assign_Print_Config supplies. This path also skips Assign_Print_Config's second
            ' existence check, because the Unicode file was already checked above.
            If bChk_Language = True Then
                Call Assign_Print_Config_Unicode(Sales_Print_Ini, MyappPath & "\BillPrint_Unicode.Ini")
            Else
                Call Assign_Print_Config(Sales_Print_Ini, MyappPath & "\BillPrint.Ini")
            End If

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_Sales_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Tax invoice profile. Its missing-file message shares the "Sales Print" title with the sales,
    ''' delivery note, order and estimate loaders, so only the message text tells them apart.
    ''' </summary>
    Public Sub Get_TaxInvoice_Print_Config()
        Try

            If File.Exists(MyappPath & "\TaxInvoicePrint.Ini") = False Then
                Call ShowMsg("", "Sales Print", "Tax Invoice Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            With TaxInvoice_Print_Ini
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

                .Flyer_Image = ""
                .Flyer_Top = 0
                .Flyer_Height = 0
                .Flyer_Left = 0
                .Flyer_Width = 0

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

                ' It shares the sales profile's acknowledgement, delivery slip, pending, line
                ' height and A4 defaults. Fields this method does not set, such as item discount,
                ' totals or customer address options, keep whatever TaxInvoice_Print_Ini already
                ' held.
                .Print_Acknowledgement = False

                .Print_DeliverySlip = 0

                .Print_Pending_Outstanding = True

                .Print_Pending_Due = True

                .LineItemHeight = 15

                .Print_A4Cut_Sheet = False

                .Print_A4_BasicAmt = 1
                .Print_A4_Duplicate = 1
                .Print_A4_SalesMan = 0
                .Print_A4_Loyalty = 0

            End With

            Call Assign_Print_Config(TaxInvoice_Print_Ini, MyappPath & "\TaxInvoicePrint.Ini")

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_TaxInvoice_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' KOT profile. Its defaults match the sales profile minus the drawer string, the extra
    ''' messages, the boxes and item id flags, the flyer, footer and UPI images, the GST split and
    ''' the short-name field. It is read from KotPrint.Ini through Assign_Print_Config.
    ''' </summary>
    Public Sub Get_KOT_Print_Config()
        Dim bChk_Language As Boolean = False

        Try

            If File.Exists(MyappPath & "\KotPrint.Ini") = False Then
                Call ShowMsg("", "KOT Print", "KOT Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub

            End If

            If File.Exists(MyappPath & "\BillPrint_Unicode.Ini") Then bChk_Language = True


            With KOT_Print_Ini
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

                .Language_Font_Size = 9

                .Print_Acknowledgement = False

                .Print_DeliverySlip = 0

                .Print_ItemDiscount = True

                .AckBottom_Skip = 4

                .Print_Pending_Outstanding = True

                .Print_Pending_Due = True

                .LineItemHeight = 15

                .Print_Tot_Qty = True
                .Print_Tot_Weight = False
                .Print_Tender_Dtl = True

                .Print_Cust_Address1 = True
                .Print_Cust_Address2 = True
                .Print_Cust_PlaceCity = True
                .Print_Cust_Phone = True

                .Print_A4Cut_Sheet = False

                .Print_A4_BasicAmt = 1
                .Print_A4_Duplicate = 1
                .Print_A4_SalesMan = 0
                .Print_A4_Loyalty = 0

                .Print_Vat_Details = True

                .Print_Barcode_Height = 0

                .Print_Tax_Summary = 0

                .Print_Tax_Prefix = ""
                .Print_Delivery_Prefix = ""

            End With

            ' Only KotPrint.Ini is read here. Any values for this profile must be in that file.
            Call Assign_Print_Config(KOT_Print_Ini, MyappPath & "\KotPrint.Ini")

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_Kot_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Delivery note profile. It sets only the common block of paper handling, messages, margins,
    ''' logo and company heading, with no profile-specific options.
    ''' </summary>
    Public Sub Get_SalesDn_Print_Config()
        Try

            If File.Exists(MyappPath & "\SalesDnPrint.Ini") = False Then
                Call ShowMsg("", "Sales Print", "Sales Delivery Note Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            With SalesDn_Print_Ini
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

            ' The path must match the one checked above letter for letter. If they differ, the
            ' check passes but Assign_Print_Config finds no file and leaves the defaults alone.
            Call Assign_Print_Config(SalesDn_Print_Ini, MyappPath & "\SalesDnPrint.Ini")

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_SalesDn_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sales return profile. It has the common block plus Print_Head_Title, which starts empty.
    ''' </summary>
    Public Sub Get_SalesRet_Print_Config()
        Try

            If File.Exists(MyappPath & "\SalesRetPrint.Ini") = False Then
                Call ShowMsg("", "Sales Return Print", "Sales Return Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            With SalesRet_Print_Ini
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

                ' Print_Head_Title is set only here and in the estimate profile.
                .Print_Head_Title = ""
            End With

            Call Assign_Print_Config(SalesRet_Print_Ini, MyappPath & "\SalesRetPrint.Ini")

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_SalesRet_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Scrap return profile. It has the same default block as the delivery note and sales order
    ''' profiles, read from ScrapRetPrint.Ini.
    ''' </summary>
    Public Sub Get_ScrapRet_Print_Config()
        Try

            If File.Exists(MyappPath & "\ScrapRetPrint.Ini") = False Then
                Call ShowMsg("", "Scrap Return Print", "Scrap Return Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            With ScrapRet_Print_Ini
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

            Call Assign_Print_Config(ScrapRet_Print_Ini, MyappPath & "\ScrapRetPrint.Ini")

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_ScrapRet_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sales order profile. It has the common block only, with no extra fields defaulted.
    ''' </summary>
    Public Sub Get_SalesOrd_Print_Config()
        Try

            If File.Exists(MyappPath & "\SalesOrdPrint.Ini") = False Then
                Call ShowMsg("", "Sales Print", "Sales Order Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            With SalesOrd_Print_Ini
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

            Call Assign_Print_Config(SalesOrd_Print_Ini, MyappPath & "\SalesOrdPrint.Ini")

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_SalesOrd_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Estimate profile. It has the common block plus a barcode height and a head title.
    ''' </summary>
    Public Sub Get_SalesEst_Print_Config()
        Try

            If File.Exists(MyappPath & "\SalesEstPrint.Ini") = False Then
                Call ShowMsg("", "Sales Print", "Estimate Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            With SalesEst_Print_Ini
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

                ' This is the only profile here whose default barcode height is non-zero; the
                ' sales and KOT profiles default it to 0. A file value of 0 would bring the
                ' estimate in line with them.
                .Print_Barcode_Height = 80
                .Print_Head_Title = ""
            End With

            Call Assign_Print_Config(SalesEst_Print_Ini, MyappPath & "\SalesEstPrint.Ini")

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_SalesEst_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Stock transfer out profile, read from StoPrint.Ini.
    ''' </summary>
    Public Sub Get_Sto_Print_Config()
        Try

            If File.Exists(MyappPath & "\StoPrint.Ini") = False Then
                Call ShowMsg("", "STO Print", "Stock transfer out Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If


            With Sto_Print_Ini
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
                ' Only this profile uses Verdana for the company name and both address lines. The
                ' heights, sizes and bold flags match the Times New Roman profiles.
                .CompName_Font_Name = "Verdana"
                .CompName_Font_Size = 12
                .CompName_Font_Bold = 1

                .CompAddr1_Height = 15
                .CompAddr1_Width = 0
                .CompAddr1_Font_Name = "Verdana"
                .CompAddr1_Font_Size = 9
                .CompAddr1_Font_Bold = 0

                .CompAddr2_Height = 15
                .CompAddr2_Width = 0
                .CompAddr2_Font_Name = "Verdana"
                .CompAddr2_Font_Size = 9
                .CompAddr2_Font_Bold = 0

                ' Preview_Before_Print is set only in this profile, defaulting to False.
                .Preview_Before_Print = False


            End With

            Call Assign_Print_Config(Sto_Print_Ini, MyappPath & "\StoPrint.Ini")

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_Sto_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Session profile. It sets only paper handling, the cutter string, margins and the logo box.
    ''' Messages, company heading, RollSheet and CompTitle are left as Session_Print_Ini already
    ''' held them.
    ''' </summary>
    Public Sub Get_Session_Print_Config()

        Try

            If File.Exists(MyappPath & "\SessionPrint.Ini") = False Then
                Call ShowMsg("", "Session Print", "Session Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If


            With Session_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = False
                .Top_Skip = 0
                .Bottom_Skip = 7
                .Auto_Cut = Chr(27) & "m"
                .Margin_Top = 0
                .Margin_left = 0
                .Margin_Right = 0

                .Image = ""
                .Image_Top = 0
                .Image_Height = 0
                .Image_Left = 0
                .Image_Width = 0

            End With

            ' Any field not defaulted above keeps its previous value unless SessionPrint.Ini
            ' supplies one.
            Call Assign_Print_Config(Session_Print_Ini, MyappPath & "\SessionPrint.Ini")

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_Session_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Receipt profile. The defaults stop after RollSheet and CompTitle, so company heading heights
    ''' and fonts are not reset by this method.
    ''' </summary>
    Public Sub Get_Receipt_Print_Config()
        Try

            If File.Exists(MyappPath & "\RecptPrint.Ini") = False Then
                Call ShowMsg("", "Receipt Print", "Receipt Print configuration file missing", MsgBoxStyle.Critical)
                Exit Sub
            End If

            With Receipt_Print_Ini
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

            End With

            ' The file is named RecptPrint.Ini, spelled the same in the check above. Both
            ' spellings must change together, or the check and the read will refer to different
            ' files.
            Call Assign_Print_Config(Receipt_Print_Ini, MyappPath & "\RecptPrint.Ini")

        Catch ex As Exception
            Call ShowErrorMsg("ModConnect", "Get_Receipt_Print_Config", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Module
