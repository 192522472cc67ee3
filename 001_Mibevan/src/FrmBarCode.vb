' Turns the rows of the Bp_Item grid into barcode sticker print jobs. UpdateData first checks
' every row up to the first blank name and the chosen mapping file, then reads the sticker layout
' from Bar_Design_Ini. It handles each row in two passes: whole rows of identical stickers, then
' one partial row whose empty slots it fills from the following grid rows or leaves as "Blank".
' The values for each sticker are gathered in the BarcdPrint_* fields (whole rows) or the
' ArrBarcdPrint_* arrays (partial row) and copied into the Bar_Design_Ini slot arrays. Each job
' then goes out either through Create_Bar_Print_File and a raw or batch print, or through
' Cls_Print.Print_BarCode with the padded row count. Bar_Design_Ini, the grid cells and the
' form-level fields are shared state, and UpdateData rewrites grid cells as it goes.
Imports System.IO
Imports System.Drawing.Printing
Imports Mibevan.Constants
Imports Mibevan.ModConstantList
Imports Mibevan.MyRawPrint
Imports Mibevan.PrintUnicode
Imports Microsoft.Office.Interop

Partial Public Class FrmBarCode
    Inherits Form

    ''' <summary>
    ''' Validates the grid and prints stickers for every filled row, returning True when all rows
    ''' went out and False on a validation failure or any exception. It changes grid cells while
    ''' printing (Rate is reformatted, and Qty and other cells are changed when rows are merged into
    ''' a partial row), so the grid no longer holds what the user typed once this returns.
    ''' </summary>
    Private Function UpdateData() As Boolean

        ' Qty ends up as the number of full sticker rows. Temp_Qty first holds the leftover
        ' stickers and is then reduced to a 0/1 flag for "one partial row needed".
        Dim Qty As Integer, Temp_Qty As Integer, prodsplit() As String
        Dim Temp_CmpCnt As Integer
        Dim Temp_ItemType As Integer

        Dim Temp_Barcode As String, Temp_BarCode_ProdName As String, Temp_BarCode_LngProdName As String = ""
        ' Counts how many slots of the partial row are already taken; it starts at the leftover
        ' count and grows as following rows are pulled in.
        Dim Temp_Remove_LeadZero_Width As Int32
        Try
            GridCheckandEndEdit(Bp_Item)
            For I As Integer = 0 To Bp_Item.RowCount - 1
                If Trim(Bp_Item("Name", I).Value) = String.Empty Then Exit For
                ' Val gives 0 for an empty or non-numeric Qty, so such rows are rejected as well.
                ' All rows are checked before anything prints, so one bad row stops the whole job.
                If Val(Bp_Item("Qty", I).Value) = 0 Then
                    With Bp_Item
                        .CurrentCell = .Item("Qty", I) : If .Enabled And .Visible Then .Focus()
                    End With
                    ShowMsg("BarCode", "", "BarCode sticker qty cannot be ZERO", vbCritical + vbOKOnly) : Return False

                End If
            Next

            ' Loads the design whose id is attached to the selected combo item. When the combo is
            ' hidden no design is loaded here, and Bar_Design_Ini keeps whatever it already held.
            If Cmb_BarDesign.Visible = True Then Get_Bar_Design(Cmb_BarDesign.Items(Cmb_BarDesign.SelectedIndex).itemdata_id)
            ' The mapping file defaults to BarSource.Txt in the application folder. When the
            ' source combo is shown, the file name attached to its selected item replaces it.
            BarcodeCfg = MyAppPath & "\BarSource.Txt"
            If Cmb_BarSource.Visible Then

                BarcodeCfg = MyAppPath & "\" & Cmb_BarSource.Items(Cmb_BarSource.SelectedIndex).itemdata_id

            End If
            BarcodestickernoperRow = Bar_Design_Ini.BarDesign_Sticker_Per_Row
            BarcodeLeadZeroWidth = Bar_Design_Ini.BarDesign_Leading_Zero_Count
            GLBLength = Bar_Design_Ini.BarDesign_Print_Name_Length


            If Val(BarcodestickernoperRow) = 0 Then BarcodestickernoperRow = 1

            ' Only checks that the file exists; its contents are not read here.
            If Not File.Exists(BarcodeCfg) Then
                ShowMsg(Me.Name, "BarCode Print", "Mapping prn file was not found in the specified path [ " & BarcodeCfg & " ]", vbCritical + vbOKOnly)
                With Bp_Item
                    If .Enabled And .Visible Then .Focus()
                End With
                Return False
            End If
            With Bp_Item
                For I As Integer = 0 To .RowCount - 1
                    If Trim(.Item("Name", I).Value) = String.Empty Then Exit For
                    If Trim(.Item("Name", I).Value) <> "" Then
                        ' Names come from ShortName or Name depending on the design flag.
                        If Bar_Design_Ini.BarDesign_Print_Short_Name Then
                            prodsplit = Split(Trim(.Item("ShortName", I).Value), vbCrLf)
                        Else
                            prodsplit = Split(Trim(.Item("Name", I).Value), vbCrLf)
                        End If
                        ' Only the first line before a CrLf is printed. Split of an empty string
                        ' returns one empty element, so index 0 is always present.
                        Temp_BarCode_ProdName = prodsplit(0)
                        ' The long name is fetched from mast_item only when the design's flag for
                        ' the current print is 1.
                        If Val(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.Print)) = 1 Then Temp_BarCode_LngProdName = Con.GetValue("Select Item_LngShort_Name from mast_item with (nolock) where item_code = " & Val(.Item("Code", I).Value)) & ""
                        Qty = Val(.Item("Qty", I).Value)
                        ' Splits the quantity into full rows and a leftover. With Qty 7 and 3
                        ' stickers per row, the remainder is 1 (kept in BarcodeSingleno) and
                        ' Int(7/3) gives 2 full rows.
                        Temp_Qty = Qty Mod BarcodestickernoperRow
                        BarcodeSingleno = Temp_Qty
                        Qty = Int(Qty / BarcodestickernoperRow)

                        ' From here Temp_Qty only says whether a partial row exists. The leftover
                        ' count itself stays in BarcodeSingleno.
                        If Temp_Qty <> 0 Then
                            Temp_Qty = 1
                        Else
                            Temp_Qty = 0
                        End If
                        ' The barcode comes from get_Easy_barcode when that config value is 1 and
                        ' the item type is not 4. Otherwise the row's UD_Id is printed as the
                        ' barcode.
                        If Val(Config_Var_Print_iBarCode_Value) = 1 And Val(.Item("Item_Type", I).Value) <> 4 Then
                            Temp_Barcode = get_Easy_barcode(I)
                        Else
                            Temp_Barcode = Trim(.Item("UD_Id", I).Value)
                        End If
                        If Qty > 0 Or ifNonBarcodePrinter Then

                            BarcdPrint_Barcode = Temp_Barcode
                            BarcdPrint_ItemCode = Trim(.Item("UD_Id", I).Value)
                            ' Mid cuts names to GLBLength characters from the design. With a
                            ' length of 20, a 30-character name keeps its first 20.
                            BarcdPrint_ProdName = Mid(Trim(Temp_BarCode_ProdName), 1, GLBLength)
                            BarcdPrint_LngProdName = Mid(Trim(Temp_BarCode_LngProdName), 1, GLBLength)
                            BarcdPrint_ExpDate = ""

                            Temp_ItemType = Val(.Item("Item_Type", I).Value)
                            ' An expiry date is printed for item types 3 and 6. For any type, it
                            ' is also printed when Exp_Date is filled and its year is after 2000.
                            If Val(Temp_ItemType) = 3 Or Val(Temp_ItemType) = 6 Then BarcdPrint_ExpDate = Trim(.Item("Exp_Date_Disp", I).Value)
                            If Trim(Trim(.Item("Exp_Date", I).Value)) <> "" Then
                                If Year(.Item("Exp_Date", I).Value) > 2000 Then BarcdPrint_ExpDate = Trim(.Item("Exp_Date_Disp", I).Value)


                            End If
                            BarcdPrint_Alias = "" : BarcdPrint_DistCode = "" : BarcdPrint_ComName = ""
                            BarcdPrint_DivName = "" : BarcdPrint_LocName = ""
                            ' MRP is printed without decimals when Cfg_Remove_Decimal_in_Selling
                            ' is 1, and with Format_AmtWithPaise otherwise.
                            BarcdPrint_Mrp = Trim(Format(Val(.Item("Mrp", I).Value), IIf(Cfg_Remove_Decimal_in_Selling = 1, "#0", Format_AmtWithPaise)))
                            BarcdPrint_Weight = ""
                            BarcdPrint_UnitAmount = ""
                            ' The UsedWeight column is optional and is read only when the grid has
                            ' it.
                            If .Get_Column_Index("UsedWeight") >= 0 Then
                                If Val(.Item("UsedWeight", I).Value) <> 0 Then
                                    BarcdPrint_Weight = Val(.Item("UsedWeight", I).Value)
                                    ' 1000 and above is shown in kilograms with three decimals
                                    ' (1500 gives "1.500 Kg"). Smaller values keep the cell text
                                    ' with " g".
                                    If Val(.Item("UsedWeight", I).Value) >= 1000 Then
                                        BarcdPrint_Weight = Format(Val(.Item("UsedWeight", I).Value) / 1000, "#0.000") & " Kg"
                                    Else
                                        BarcdPrint_Weight = Trim(.Item("UsedWeight", I).Value) & " g"
                                    End If
                                End If

                            End If
                            BarcdPrint_RackNo = "" : BarcdPrint_BoxNo = "" : BarcdPrint_ShelfNo = ""
                            ' The supplier shown on the sticker is the value of the distributor
                            ' combo, the same for every row.
                            BarcdPrint_SuppShortName = Cmb_BarDistributor.SelectedValue
                            BarcdPrint_InvNo = Txt_InvNo.Text
                            BarcdPrint_Eancode = Trim(.Item("EanCode", I).Value)
                            BarcdPrint_NetCost = Val(.Item("NetCost", I).Value)
                            ' With a ten-digit word configured, net cost is printed through
                            ' Convert_Aplha_Numeric instead of as a number.
                            If Cfg_Ten_Digit_Word <> "" Then
                                BarcdPrint_NetCost = Convert_Aplha_Numeric(Cfg_Ten_Digit_Word, Val(.Item("NetCost", I).Value))
                            End If
                            ' Wholesale prices are rounded to whole numbers by the "#0" format.
                            BarcdPrint_WholeSale1 = Format(Val(.Item("WS_Price1", I).Value), "#0")
                            BarcdPrint_WholeSale2 = Format(Val(.Item("WS_Price2", I).Value), "#0")
                            BarcdPrint_WholeSale3 = Format(Val(.Item("WS_Price3", I).Value), "#0")
                            BarcdPrint_HumanReadable = Temp_Barcode


                            BarcdPrint_ItemWeight = ""
                            ' Unlike UsedWeight, kilograms here use CStr without a fixed format,
                            ' so 1500 prints "1.5 Kg" rather than "1.500 Kg".
                            If Val(.Item("Item_Weight", I).Value) <> 0 Then

                                BarcdPrint_ItemWeight = Val(.Item("Item_Weight", I).Value)
                                If Val(.Item("Item_Weight", I).Value) >= 1000 Then
                                    BarcdPrint_ItemWeight = CStr(Val(.Item("Item_Weight", I).Value) / 1000) & " Kg"
                                Else
                                    BarcdPrint_ItemWeight = Trim(.Item("Item_Weight", I).Value) & " g"
                                End If
                            End If


                            If Trim(.Item("Cust_Offer_Name", I).Value) <> "" Then


                                BarcdPrint_CustOffer = Trim(.Item("Cust_Offer_Name", I).Value)


                            Else
                                BarcdPrint_CustOffer = ""
                            End If

                            ' Writes the formatted rate back into the grid cell, so the selling
                            ' price, tag price and Saved below all use the formatted text.
                            .Item("Rate", I).Value = Trim(Format(Val(.Item("Rate", I).Value), IIf(Cfg_Remove_Decimal_in_Selling = 1, "#0", Format_AmtWithPaise)))
                            BarcdPrint_SellingPrice = Trim(.Item("Rate", I).Value)
                            ' Saved is MRP minus rate. An MRP of 120 and a rate of 99 print 21 in
                            ' Format_AmtWithPaise.
                            BarcdPrint_Saved = Trim(Format(.Item("Mrp", I).Value - .Item("Rate", I).Value, Format_AmtWithPaise))

                            BarcdPrint_SellingPrice_Tag = Trim(.Item("Rate", I).Value)


                            BarcdPrint_PerGram = "" : BarcdPrint_Packed = "" : BarcdPrint_PackedMMYY = ""

                            Temp_ItemType = Val(.Item("Item_Type", I).Value)
                            ' Item types 3 and 6 always get the PKD marker and packed date.
                            If Val(Temp_ItemType) = 3 Or Val(Temp_ItemType) = 6 Then
                                BarcdPrint_Packed = "PKD"
                                BarcdPrint_PackedMMYY = Trim(.Item("Pkd_Date_Disp", I).Value)
                                If Val(.Item("Item_Weight", I).Value) > 0 Then
                                    Dim Temp_PerGram As Double
                                    ' Price per gram is the selling price divided by Item_Weight.
                                    ' A price of 50 and a weight of 250 give 0.2, printed as "(0.2
                                    ' Per Gram)". Storing the result in a Double drops trailing
                                    ' zeros from the format.
                                    Temp_PerGram = Format(CDbl(BarcdPrint_SellingPrice) / Val(.Item("Item_Weight", I).Value), Format_AmtWithPaise)
                                    BarcdPrint_PerGram = "(" & Temp_PerGram & " Per Gram)"
                                End If

                            End If

                            ' Any item with a Pkd_Date after 2000 also gets the PKD marker,
                            ' whatever its type.
                            If Trim(Trim(.Item("Pkd_Date", I).Value)) <> "" Then
                                If Year(.Item("Pkd_Date", I).Value) > 2000 Then
                                    BarcdPrint_Packed = "PKD"
                                    BarcdPrint_PackedMMYY = Trim(.Item("Pkd_Date_Disp", I).Value)

                                End If
                            End If
                            BarcdPrint_BatchNo = Trim(.Item("BatchNo", I).Value) : BarcdPrint_Location = ""
                            ' Five lookups per row resolve manufacturer, brand and the three
                            ' category names from the item code. Val turns a non-numeric code into
                            ' 0, and a missing match becomes "" through the & "".
                            BarcdPrint_Mfr = Con.GetValue("select mfr_name from mast_mfr where mfr_code in (Select item_mfr from mast_item with (nolock) where item_code = " & Val(.Item("Code", I).Value) & ")") & ""
                            BarcdPrint_Brand = Con.GetValue("select brand_name from mast_brand where brand_code in (Select item_brand from mast_item with (nolock) where item_code = " & Val(.Item("Code", I).Value) & ")") & ""
                            BarcdPrint_Major = Con.GetValue("select maj_name from mast_category_major where maj_code in (Select item_cat_major from mast_item with (nolock) where item_code = " & Val(.Item("Code", I).Value) & ")") & ""
                            BarcdPrint_Minor = Con.GetValue("select min_name from mast_category_minor where min_code in (Select item_cat_minor from mast_item with (nolock) where item_code = " & Val(.Item("Code", I).Value) & ")") & ""
                            BarcdPrint_Inter = Con.GetValue("select int_name from mast_category_inter where int_code in (Select item_cat_inter from mast_item with (nolock) where item_code = " & Val(.Item("Code", I).Value) & ")") & ""
                            ' FormattedValue takes the text the grid displays, for example the
                            ' name shown by a combo column rather than its stored key.
                            BarcdPrint_Var_Brand = .Item("Var_Brand_Name", I).FormattedValue
                            BarcdPrint_Var_Style = .Item("Var_Style_Name", I).FormattedValue
                            BarcdPrint_Var_Design = .Item("Var_Design_Code", I).FormattedValue
                            BarcdPrint_Var_Colour = .Item("Var_Colour_Name", I).FormattedValue
                            BarcdPrint_Var_Size = .Item("Var_Size_Name", I).FormattedValue
                            BarcdPrint_Var_Gender = .Item("Var_Gender_Name", I).FormattedValue
                            BarcdPrint_Var_Material = .Item("Var_Material_Name", I).FormattedValue
                            ' Single quotes in UD_Id are doubled so the id can sit inside the
                            ' quoted SQL literal.
                            BarcdPrint_SalDiscPerc = Format(Con.GetValue("Select Var_Item_Disc_Perc From Mast_Item_Variant_Dtl where Var_Id='" & Replace(.Item("UD_Id", I).Value & "", "'", "''") & "'"), "#0")
                            ' The print date defaults to the server date as yyMMdd and is replaced
                            ' by the invoice date when that date's year is after 2000.
                            BarcdPrint_Print_Date = Format(GetSqlDate(), "yyMMdd")
                            If Year(Dtp_InvDt.Value) > 2000 Then
                                BarcdPrint_Print_Date = Format(Dtp_InvDt.Value, "yyMMdd")
                            End If
                            ' The date is converted to letters only when the ten-digit word is set
                            ' and Cfg_Print_Date_in_Alpha is 1.
                            If Cfg_Ten_Digit_Word <> "" And Val(Cfg_Print_Date_in_Alpha) = 1 Then
                                BarcdPrint_Print_Date = Convert_Aplha_Numeric(Cfg_Ten_Digit_Word, BarcdPrint_Print_Date)

                            End If

                            BarcdPrint_RefSno = .Item("RefSno", I).Value & ""

                            ' The full-row count is left-padded with zeros to BarcodeLeadZeroWidth
                            ' digits. With a width of 3, 2 rows become "002"; a width of 0 passes
                            ' the count as is.
                            BarcdPrint_Qty = IIf(BarcodeLeadZeroWidth = 0, Qty, Strings.Right(New String("0", BarcodeLeadZeroWidth) & Trim(Qty), BarcodeLeadZeroWidth))

                            BarcodeSinglePrint = False
                            ' For layout-based printing, every slot 0 to per-row-minus-1 gets the
                            ' same item, since a full row holds identical stickers.
                            If Bar_Print_Ini.Dos_Mode = False Then
                                For J As Integer = 0 To BarcodestickernoperRow - 1
                                    Bar_Design_Ini.BarDesign_BarCode_Value(J) = BarcdPrint_Barcode
                                    Bar_Design_Ini.BarDesign_ProductCode_Value(J) = BarcdPrint_ItemCode
                                    Bar_Design_Ini.BarDesign_ProductName_Value(J) = BarcdPrint_ProdName
                                    Bar_Design_Ini.BarDesign_LngProductName_Value(J) = BarcdPrint_LngProdName
                                    Bar_Design_Ini.BarDesign_ItemWeightCaption_Value(J) = Bar_Design_Ini.BarDesign_ItemWeightCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_ItemWeight_Value(J) = BarcdPrint_ItemWeight

                                    Bar_Design_Ini.BarDesign_TranWeight_Value(J) = BarcdPrint_Weight

                                    Bar_Design_Ini.BarDesign_MRPCaption_Value(J) = Bar_Design_Ini.BarDesign_MRPCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_MRP_Value(J) = BarcdPrint_Mrp

                                    Bar_Design_Ini.BarDesign_EanCode_Value(J) = BarcdPrint_Eancode
                                    Bar_Design_Ini.BarDesign_NetCost_Value(J) = BarcdPrint_NetCost

                                    Bar_Design_Ini.BarDesign_WholeSale1_Value(J) = BarcdPrint_WholeSale1
                                    Bar_Design_Ini.BarDesign_WholeSale2_Value(J) = BarcdPrint_WholeSale2
                                    Bar_Design_Ini.BarDesign_WholeSale3_Value(J) = BarcdPrint_WholeSale3

                                    Bar_Design_Ini.BarDesign_DistID_Value(J) = BarcdPrint_SuppShortName
                                    Bar_Design_Ini.BarDesign_InvNo_Value(J) = BarcdPrint_InvNo
                                    Bar_Design_Ini.BarDesign_HumanReadable_Value(J) = BarcdPrint_HumanReadable
                                    Bar_Design_Ini.BarDesign_CustomerOffer_Value(J) = BarcdPrint_CustOffer
                                    Bar_Design_Ini.BarDesign_SellingPriceCaption_Value(J) = Bar_Design_Ini.BarDesign_SellingPriceCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_SellingPrice_Value(J) = BarcdPrint_SellingPrice
                                    Bar_Design_Ini.BarDesign_SellingPriceTagCaption_Value(J) = Bar_Design_Ini.BarDesign_SellingPriceTagCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_SellingPriceTag_Value(J) = BarcdPrint_SellingPrice_Tag
                                    Bar_Design_Ini.BarDesign_PackedDateCaption_Value(J) = Bar_Design_Ini.BarDesign_PackedDateCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_PackedDate_Value(J) = BarcdPrint_PackedMMYY
                                    Bar_Design_Ini.BarDesign_ExpiryDateCaption_Value(J) = Bar_Design_Ini.BarDesign_ExpiryDateCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_ExpiryDate_Value(J) = BarcdPrint_ExpDate
                                    Bar_Design_Ini.BarDesign_BatchNumber_Value(J) = BarcdPrint_BatchNo
                                    Bar_Design_Ini.BarDesign_MFR_Value(J) = BarcdPrint_Mfr
                                    Bar_Design_Ini.BarDesign_Brand_Value(J) = BarcdPrint_Brand
                                    Bar_Design_Ini.BarDesign_MajorCategory_Value(J) = BarcdPrint_Major
                                    Bar_Design_Ini.BarDesign_MinorCategory_Value(J) = BarcdPrint_Minor
                                    Bar_Design_Ini.BarDesign_InterCategory_Value(J) = BarcdPrint_Inter

                                    Bar_Design_Ini.BarDesign_Var_Brand_Value(J) = BarcdPrint_Var_Brand
                                    Bar_Design_Ini.BarDesign_Var_Style_Value(J) = BarcdPrint_Var_Style
                                    Bar_Design_Ini.BarDesign_Var_Design_Value(J) = BarcdPrint_Var_Design
                                    Bar_Design_Ini.BarDesign_Var_Colour_Value(J) = BarcdPrint_Var_Colour
                                    Bar_Design_Ini.BarDesign_Var_Size_Value(J) = BarcdPrint_Var_Size
                                    Bar_Design_Ini.BarDesign_Var_Gender_Value(J) = BarcdPrint_Var_Gender
                                    Bar_Design_Ini.BarDesign_Var_Material_Value(J) = BarcdPrint_Var_Material
                                    Bar_Design_Ini.BarDesign_Print_Date_Value(J) = BarcdPrint_Print_Date
                                    Bar_Design_Ini.BarDesign_RefSno_Value(J) = BarcdPrint_RefSno

                                    Bar_Design_Ini.BarDesign_Caption_1_Value(J) = Bar_Design_Ini.BarDesign_Caption_1_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_2_Value(J) = Bar_Design_Ini.BarDesign_Caption_2_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_3_Value(J) = Bar_Design_Ini.BarDesign_Caption_3_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_4_Value(J) = Bar_Design_Ini.BarDesign_Caption_4_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_5_Value(J) = Bar_Design_Ini.BarDesign_Caption_5_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_6_Value(J) = Bar_Design_Ini.BarDesign_Caption_6_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_7_Value(J) = Bar_Design_Ini.BarDesign_Caption_7_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_8_Value(J) = Bar_Design_Ini.BarDesign_Caption_8_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_9_Value(J) = Bar_Design_Ini.BarDesign_Caption_9_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_10_Value(J) = Bar_Design_Ini.BarDesign_Caption_10_Value(0)
                                    Bar_Design_Ini.BarDesign_Per_Gram_Value(J) = BarcdPrint_PerGram
                                    Bar_Design_Ini.BarDesign_Saved_Value(J) = BarcdPrint_Saved
                                Next
                            End If
                            ' In DOS mode the sticker file is built from the current values and
                            ' sent either raw to a printer or through BarPrint.bat, depending on
                            ' RawPrint.
                            If Bar_Print_Ini.Dos_Mode Then
                                Create_Bar_Print_File()
                                If Bar_Print_Ini.RawPrint Then
                                    ' A new PrinterSettings starts on the system default printer.
                                    ' A printer name in the print profile overrides it before the
                                    ' file is sent.
                                    pd.PrinterSettings = New PrinterSettings
                                    pd.AllowSelection = True
                                    If Bar_Print_Ini.Printer_Name <> String.Empty Then pd.PrinterSettings.PrinterName = Bar_Print_Ini.Printer_Name
                                    MyRawPrint.SendFileToPrinter(pd.PrinterSettings.PrinterName, StickerFileName)

                                Else
                                    BarCode_PrintCls.Print_BatchFile(MyAppPath & "\BarPrint.bat")
                                End If
                            Else
                                ' Company details and the profile id are handed to Cls_Print
                                ' before Print_BarCode, which receives the padded row count.
                                BarCode_PrintCls.Print_CompName = InstComp_Name
                                BarCode_PrintCls.Print_CompAddr1 = InstComp_Address_Print
                                BarCode_PrintCls.Print_CompPhone = InstComp_Phone
                                BarCode_PrintCls.Print_CompTin = InstComp_Tin
                                BarCode_PrintCls.Print_Job_Id = Bar_Print_Ini.Profile_Id
                                BarCode_PrintCls.Print_RefNo = 0
                                BarCode_PrintCls.Print_Duplicate = False
                                BarCode_PrintCls.Print_Preview = False
                                BarCode_PrintCls.DosMode_Print = False
                                BarCode_PrintCls.Print_BarCode(BarcdPrint_Qty)

                            End If

                        End If

                        ' A partial row is printed only when stickers are left over and
                        ' ifNonBarcodePrinter is off.
                        If Temp_Qty <> 0 And Not ifNonBarcodePrinter Then
                            ' ReDim to BarcodestickernoperRow gives indices 0 to
                            ' BarcodestickernoperRow. Only 1 to BarcodestickernoperRow are filled
                            ' below, one per slot of the partial row, and the arrays are cleared
                            ' for every partial row.
                            ReDim ArrBarcdPrint_Barcode(BarcodestickernoperRow), ArrBarcdPrint_ItemCode(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_ProdName(BarcodestickernoperRow), ArrBarcdPrint_LngProdName(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_SellingPrice(BarcodestickernoperRow) : ReDim ArrBarcdPrint_SellingPrice_Tag(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_Packed(BarcodestickernoperRow), ArrBarcdPrint_PackedMMYY(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_BatchNo(BarcodestickernoperRow), ArrBarcdPrint_Location(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_ExpDate(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_Alias(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_ShortName(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_DistCode(BarcodestickernoperRow), ArrBarcdPrint_ComName(BarcodestickernoperRow), ArrBarcdPrint_DivName(BarcodestickernoperRow), ArrBarcdPrint_LocName(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_Mrp(BarcodestickernoperRow), ArrBarcdPrint_Weight(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_HumanReadable(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_ItemWeight(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_CustOffer(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_UnitAmount(BarcodestickernoperRow)

                            ReDim ArrBarcdPrint_RackNo(BarcodestickernoperRow), ArrBarcdPrint_BoxNo(BarcodestickernoperRow), ArrBarcdPrint_ShelfNo(BarcodestickernoperRow) : ReDim ArrBarcdPrint_SuppShortName(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_InvNo(BarcodestickernoperRow) : ReDim ArrBarcdPrint_Eancode(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_NetCost(BarcodestickernoperRow) : ReDim ArrBarcdPrint_WholeSale1(BarcodestickernoperRow), ArrBarcdPrint_WholeSale2(BarcodestickernoperRow), ArrBarcdPrint_WholeSale3(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_Mfr(BarcodestickernoperRow), ArrBarcdPrint_Brand(BarcodestickernoperRow), ArrBarcdPrint_Major(BarcodestickernoperRow), ArrBarcdPrint_Minor(BarcodestickernoperRow), ArrBarcdPrint_Inter(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_Var_Brand(BarcodestickernoperRow), ArrBarcdPrint_Var_Style(BarcodestickernoperRow), ArrBarcdPrint_Var_Design(BarcodestickernoperRow), ArrBarcdPrint_Var_Colour(BarcodestickernoperRow), ArrBarcdPrint_Var_Size(BarcodestickernoperRow), ArrBarcdPrint_Var_Gender(BarcodestickernoperRow), ArrBarcdPrint_Var_Material(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_Print_Date(BarcodestickernoperRow), ArrBarcdPrint_RefSno(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_Saved(BarcodestickernoperRow), ArrBarcdPrint_SalDiscPerc(BarcodestickernoperRow)
                            ReDim ArrBarcdPrint_PerGram(BarcodestickernoperRow)

                            ' Slots 1 up to the leftover count belong to the current item; later
                            ' slots are filled from the following rows.
                            Temp_Remove_LeadZero_Width = BarcodeSingleno
                            Temp_CmpCnt = I
                            Dim Temp_PkdCaption As String = Bar_Design_Ini.BarDesign_PackedDateCaption_Value(0)

                            For J As Integer = 1 To BarcodestickernoperRow
                                ' Only slots beyond those already taken need a new source.
                                If J > Temp_Remove_LeadZero_Width Then
                                    ' On the last grid row, or when LeaveBlankcolumns is set, the
                                    ' spare slots are not taken from the next row. Instead the
                                    ' current row's cells are overwritten with "Blank" and zeros,
                                    ' and the slot gets an empty barcode and name.
                                    If .RowCount - 1 = I Or LeaveBlankcolumns Then


                                        .Item("UD_Id", I).Value = "Blank"
                                        .Item("ShortName", I).Value = "Blank"
                                        .Item("Rate", I).Value = 0
                                        .Item("NetCost", I).Value = 0
                                        .Item("WS_Price1", I).Value = ""
                                        .Item("WS_Price2", I).Value = ""
                                        .Item("WS_Price3", I).Value = ""
                                        .Item("Mrp", I).Value = 0

                                        Temp_Barcode = Nothing
                                        Temp_BarCode_ProdName = "" : Temp_BarCode_LngProdName = ""
                                    Else
                                        I += 1
                                        If Trim(.Item("Name", I).Value) <> "" Then
                                            If Bar_Design_Ini.BarDesign_Print_Short_Name Then
                                                prodsplit = Split(Trim(.Item("ShortName", I).Value), vbCrLf)
                                            Else
                                                prodsplit = Split(Trim(.Item("Name", I).Value), vbCrLf)
                                            End If
                                            Temp_BarCode_ProdName = prodsplit(0)
                                            If Val(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.Print)) = 1 Then Temp_BarCode_LngProdName = Con.GetValue("Select Item_LngShort_Name from mast_item with (nolock) where item_code = " & Val(.Item("Code", I).Value)) & ""
                                            If Val(Config_Var_Print_iBarCode_Value) = 1 And Val(.Item("Item_Type", I).Value) <> 4 Then
                                                Temp_Barcode = get_Easy_barcode(I)
                                            Else
                                                Temp_Barcode = Trim(.Item("UD_Id", I).Value)
                                            End If
                                            ' The next row gives at most the free slots. With 3
                                            ' per row, 1 slot taken and a next-row Qty of 5, it
                                            ' gives 2, its Qty drops to 3 and the row is full.
                                            ' With a Qty of 1, it gives all of it, its Qty becomes
                                            ' 0 and 2 slots are taken.
                                            If Val(.Item("Qty", I).Value) > BarcodestickernoperRow - Temp_Remove_LeadZero_Width Then
                                                .Item("Qty", I).Value = Val(.Item("Qty", I).Value) - (BarcodestickernoperRow - Temp_Remove_LeadZero_Width)
                                                Temp_Remove_LeadZero_Width = BarcodestickernoperRow
                                            Else
                                                Temp_Remove_LeadZero_Width = Temp_Remove_LeadZero_Width + Val(.Item("Qty", I).Value)
                                                .Item("Qty", I).Value = 0
                                            End If
                                        Else
                                            ' When the next row has no name, that row's cells are
                                            ' overwritten with "Blank" so the slot prints as a
                                            ' blank label.
                                            .Item("UD_Id", I).Value = "Blank"
                                            .Item("ShortName", I).Value = "Blank"
                                            .Item("Rate", I).Value = 0
                                            .Item("NetCost", I).Value = 0
                                            .Item("WS_Price1", I).Value = ""
                                            .Item("WS_Price2", I).Value = ""
                                            .Item("WS_Price3", I).Value = ""
                                            .Item("Mrp", I).Value = 0


                                            Temp_Barcode = Nothing
                                            Temp_BarCode_ProdName = "" : Temp_BarCode_LngProdName = ""

                                        End If
                                    End If
                                End If


                                ' Each slot's values are read from row I, which is the original
                                ' item, a borrowed row or a row just marked "Blank".
                                ArrBarcdPrint_Barcode(J) = Temp_Barcode
                                ArrBarcdPrint_ItemCode(J) = Trim(.Item("UD_Id", I).Value)
                                ArrBarcdPrint_ProdName(J) = Mid(Trim(Temp_BarCode_ProdName), 1, GLBLength)
                                ArrBarcdPrint_LngProdName(J) = Mid(Trim(Temp_BarCode_LngProdName), 1, GLBLength)
                                ArrBarcdPrint_ExpDate(J) = ""

                                Temp_ItemType = Val(.Item("Item_Type", I).Value)
                                If Val(Temp_ItemType) = 3 Or Val(Temp_ItemType) = 6 Then ArrBarcdPrint_ExpDate(J) = Trim(.Item("Exp_Date_Disp", I).Value)
                                If Trim(Trim(.Item("Exp_Date", I).Value)) <> "" Then
                                    If Year(.Item("Exp_Date", I).Value) > 2000 Then ArrBarcdPrint_ExpDate(J) = Trim(.Item("Exp_Date_Disp", I).Value)


                                End If
                                ArrBarcdPrint_Alias(J) = "" : ArrBarcdPrint_DistCode(J) = ""
                                ArrBarcdPrint_ComName(J) = "" : ArrBarcdPrint_DivName(J) = "" : ArrBarcdPrint_LocName(J) = ""
                                ArrBarcdPrint_Mrp(J) = Trim(Format(Val(.Item("Mrp", I).Value), IIf(Cfg_Remove_Decimal_in_Selling = 1, "#0", Format_AmtWithPaise)))
                                ArrBarcdPrint_Weight(J) = ""
                                ArrBarcdPrint_UnitAmount(J) = ""
                                If .Get_Column_Index("UsedWeight") >= 0 Then
                                    If Val(.Item("UsedWeight", I).Value) <> 0 Then
                                        ArrBarcdPrint_Weight(J) = Val(.Item("UsedWeight", I).Value)
                                        If Val(.Item("UsedWeight", I).Value) >= 1000 Then
                                            ArrBarcdPrint_Weight(J) = Format(Val(.Item("UsedWeight", I).Value) / 1000, "#0.000") & " Kg"
                                        Else
                                            ArrBarcdPrint_Weight(J) = Trim(.Item("UsedWeight", I).Value) & " g"
                                        End If
                                    End If

                                End If
                                ArrBarcdPrint_RackNo(J) = "" : ArrBarcdPrint_BoxNo(J) = "" : ArrBarcdPrint_ShelfNo(J) = ""
                                ArrBarcdPrint_SuppShortName(J) = Cmb_BarDistributor.SelectedValue
                                ' Blank slots carry no supplier.
                                If .Item("UD_Id", I).Value = "Blank" Then
                                    ArrBarcdPrint_SuppShortName(J) = Nothing
                                End If
                                ArrBarcdPrint_InvNo(J) = Txt_InvNo.Text
                                ArrBarcdPrint_Eancode(J) = Trim(.Item("EanCode", I).Value)
                                ArrBarcdPrint_NetCost(J) = Val(.Item("NetCost", I).Value)
                                If Cfg_Ten_Digit_Word <> "" Then
                                    ArrBarcdPrint_NetCost(J) = Convert_Aplha_Numeric(Cfg_Ten_Digit_Word, Val(.Item("NetCost", I).Value))
                                End If
                                ArrBarcdPrint_WholeSale1(J) = Format(Val(.Item("WS_Price1", I).Value), "#0")
                                ArrBarcdPrint_WholeSale2(J) = Format(Val(.Item("WS_Price2", I).Value), "#0")
                                ArrBarcdPrint_WholeSale3(J) = Format(Val(.Item("WS_Price3", I).Value), "#0")
                                ArrBarcdPrint_HumanReadable(J) = Temp_Barcode

                                ArrBarcdPrint_ItemWeight(J) = ""
                                If Val(.Item("Item_Weight", I).Value) <> 0 Then

                                    ArrBarcdPrint_ItemWeight(J) = Val(.Item("Item_Weight", I).Value)
                                    If Val(.Item("Item_Weight", I).Value) >= 1000 Then
                                        ArrBarcdPrint_ItemWeight(J) = CStr(Val(.Item("Item_Weight", I).Value) / 1000) & " Kg"
                                    Else
                                        ArrBarcdPrint_ItemWeight(J) = Trim(.Item("Item_Weight", I).Value) & " g"
                                    End If
                                End If
                                If Trim(.Item("Cust_Offer_Name", I).Value) <> "" Then

                                    ArrBarcdPrint_CustOffer(J) = Trim(.Item("Cust_Offer_Name", I).Value)
                                Else
                                    ArrBarcdPrint_CustOffer(J) = ""
                                End If
                                .Item("Rate", I).Value = Trim(Format(Val(.Item("Rate", I).Value), IIf(Cfg_Remove_Decimal_in_Selling = 1, "#0", Format_AmtWithPaise)))

                                ArrBarcdPrint_SellingPrice(J) = Trim(.Item("Rate", I).Value)
                                ArrBarcdPrint_SellingPrice_Tag(J) = Trim(.Item("Rate", I).Value)
                                ArrBarcdPrint_Saved(J) = Trim(Format(.Item("Mrp", I).Value - .Item("Rate", I).Value, Format_AmtWithPaise))
                                ArrBarcdPrint_PerGram(J) = ""
                                ArrBarcdPrint_Packed(J) = "" : ArrBarcdPrint_PackedMMYY(J) = ""
                                ' Packed marker, packed date and per-gram text are built only for
                                ' real items.
                                If Trim(.Item("UD_Id", I).Value) <> "Blank" Then

                                    Temp_ItemType = Val(.Item("Item_Type", I).Value)
                                    If Val(Temp_ItemType) = 3 Or Val(Temp_ItemType) = 6 Then
                                        ArrBarcdPrint_Packed(J) = "PKD"
                                        ArrBarcdPrint_PackedMMYY(J) = Trim(.Item("Pkd_Date_Disp", I).Value)
                                        If Val(.Item("Item_Weight", I).Value) > 0 Then
                                            Dim Temp_PerGram As Double
                                            Temp_PerGram = Format(CDbl(ArrBarcdPrint_SellingPrice(J)) / Val(.Item("Item_Weight", I).Value), Format_AmtWithPaise)
                                            ArrBarcdPrint_PerGram(J) = "(" & Temp_PerGram & " Per Gram)"
                                        End If

                                    End If
                                    If Trim(Trim(.Item("Pkd_Date", I).Value)) <> "" Then
                                        If Year(.Item("Pkd_Date", I).Value) > 2000 Then
                                            ArrBarcdPrint_Packed(J) = "PKD"
                                            ArrBarcdPrint_PackedMMYY(J) = Trim(.Item("Pkd_Date_Disp", I).Value)

                                        End If
                                    End If
                                Else
                                    ' With DontPrintBlankLabel set, a blank slot also loses its
                                    ' code, names, prices, supplier, invoice number and other
                                    ' text, so the label prints empty.
                                    If DontPrintBlankLabel = True Then
                                        ArrBarcdPrint_ItemCode(J) = ""
                                        ArrBarcdPrint_ProdName(J) = ""
                                        ArrBarcdPrint_LngProdName(J) = ""
                                        ArrBarcdPrint_SellingPrice(J) = ""
                                        ArrBarcdPrint_SellingPrice_Tag(J) = ""
                                        ArrBarcdPrint_NetCost(J) = ""
                                        ArrBarcdPrint_WholeSale1(J) = ""
                                        ArrBarcdPrint_WholeSale2(J) = ""
                                        ArrBarcdPrint_WholeSale3(J) = ""
                                        ArrBarcdPrint_SuppShortName(J) = ""
                                        ArrBarcdPrint_InvNo(J) = ""
                                        ArrBarcdPrint_Saved(J) = ""
                                        ArrBarcdPrint_SalDiscPerc(J) = ""
                                        ArrBarcdPrint_PerGram(J) = ""
                                    End If

                                    ' Blank slots never show a packed marker or date.
                                    ArrBarcdPrint_Packed(J) = ""
                                    ArrBarcdPrint_PackedMMYY(J) = ""
                                End If
                                ArrBarcdPrint_BatchNo(J) = Trim(.Item("BatchNo", I).Value) : ArrBarcdPrint_Location(J) = ""
                                ArrBarcdPrint_Mfr(J) = Con.GetValue("select mfr_name from mast_mfr where mfr_code in (Select item_mfr from mast_item with (nolock) where item_code = " & Val(Trim(.Item("Code", I).Value)) & ")") & ""
                                ArrBarcdPrint_Brand(J) = Con.GetValue("select brand_name from mast_brand where brand_code in (Select item_brand from mast_item with (nolock) where item_code = " & Val(Trim(.Item("Code", I).Value)) & ")") & ""
                                ArrBarcdPrint_Major(J) = Con.GetValue("select maj_name from mast_category_major where maj_code in (Select item_cat_major from mast_item with (nolock) where item_code = " & Val(Trim(.Item("Code", I).Value)) & ")") & ""
                                ArrBarcdPrint_Minor(J) = Con.GetValue("select min_name from mast_category_minor where min_code in (Select item_cat_minor from mast_item with (nolock) where item_code = " & Val(Trim(.Item("Code", I).Value)) & ")") & ""
                                ArrBarcdPrint_Inter(J) = Con.GetValue("select int_name from mast_category_inter where int_code in (Select item_cat_inter from mast_item with (nolock) where item_code = " & Val(Trim(.Item("Code", I).Value)) & ")") & ""


                                ArrBarcdPrint_Var_Brand(J) = .Item("Var_Brand_Name", I).FormattedValue
                                ArrBarcdPrint_Var_Style(J) = .Item("Var_Style_Name", I).FormattedValue
                                ArrBarcdPrint_Var_Design(J) = .Item("Var_Design_Code", I).FormattedValue
                                ArrBarcdPrint_Var_Colour(J) = .Item("Var_Colour_Name", I).FormattedValue
                                ArrBarcdPrint_Var_Size(J) = .Item("Var_Size_Name", I).FormattedValue
                                ArrBarcdPrint_Var_Gender(J) = .Item("Var_Gender_Name", I).FormattedValue
                                ArrBarcdPrint_Var_Material(J) = .Item("Var_Material_Name", I).FormattedValue
                                ArrBarcdPrint_SalDiscPerc(J) = Format(Con.GetValue("Select Var_Item_Disc_Perc From Mast_Item_Variant_Dtl where Var_Id='" & Replace(.Item("UD_Id", I).Value & "", "'", "''") & "'"), "#0")
                                ArrBarcdPrint_Print_Date(J) = Format(GetSqlDate(), "yyMMdd")
                                If Year(Dtp_InvDt.Value) > 2000 Then
                                    ArrBarcdPrint_Print_Date(J) = Format(Dtp_InvDt.Value, "yyMMdd")
                                End If
                                If Cfg_Ten_Digit_Word <> "" And Val(Cfg_Print_Date_in_Alpha) = 1 Then
                                    ArrBarcdPrint_Print_Date(J) = Convert_Aplha_Numeric(Cfg_Ten_Digit_Word, ArrBarcdPrint_Print_Date(J))

                                End If

                                ArrBarcdPrint_RefSno(J) = .Item("RefSno", I).Value & ""

                                ' For layout-based printing, slot J of the arrays goes to design
                                ' slot J-1, because the arrays are used from 1 and the design
                                ' slots from 0.
                                If Bar_Print_Ini.Dos_Mode = False Then


                                    Bar_Design_Ini.BarDesign_BarCode_Value(J - 1) = ArrBarcdPrint_Barcode(J)
                                    Bar_Design_Ini.BarDesign_ProductCode_Value(J - 1) = ArrBarcdPrint_ItemCode(J)
                                    Bar_Design_Ini.BarDesign_ProductName_Value(J - 1) = ArrBarcdPrint_ProdName(J)
                                    Bar_Design_Ini.BarDesign_LngProductName_Value(J - 1) = ArrBarcdPrint_LngProdName(J)
                                    Bar_Design_Ini.BarDesign_ItemWeightCaption_Value(J - 1) = Bar_Design_Ini.BarDesign_ItemWeightCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_ItemWeight_Value(J - 1) = ArrBarcdPrint_ItemWeight(J)

                                    Bar_Design_Ini.BarDesign_TranWeight_Value(J - 1) = ArrBarcdPrint_Weight(J)

                                    Bar_Design_Ini.BarDesign_MRPCaption_Value(J - 1) = Bar_Design_Ini.BarDesign_MRPCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_MRP_Value(J - 1) = ArrBarcdPrint_Mrp(J)

                                    Bar_Design_Ini.BarDesign_EanCode_Value(J - 1) = ArrBarcdPrint_Eancode(J)
                                    Bar_Design_Ini.BarDesign_NetCost_Value(J - 1) = ArrBarcdPrint_NetCost(J)

                                    Bar_Design_Ini.BarDesign_WholeSale1_Value(J - 1) = ArrBarcdPrint_WholeSale1(J)
                                    Bar_Design_Ini.BarDesign_WholeSale2_Value(J - 1) = ArrBarcdPrint_WholeSale2(J)
                                    Bar_Design_Ini.BarDesign_WholeSale3_Value(J - 1) = ArrBarcdPrint_WholeSale3(J)

                                    Bar_Design_Ini.BarDesign_DistID_Value(J - 1) = ArrBarcdPrint_SuppShortName(J)
                                    Bar_Design_Ini.BarDesign_InvNo_Value(J - 1) = ArrBarcdPrint_InvNo(J)
                                    Bar_Design_Ini.BarDesign_HumanReadable_Value(J - 1) = ArrBarcdPrint_HumanReadable(J)

                                    Bar_Design_Ini.BarDesign_CustomerOffer_Value(J - 1) = ArrBarcdPrint_CustOffer(J)

                                    Bar_Design_Ini.BarDesign_SellingPriceCaption_Value(J - 1) = Bar_Design_Ini.BarDesign_SellingPriceCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_SellingPrice_Value(J - 1) = ArrBarcdPrint_SellingPrice(J)

                                    Bar_Design_Ini.BarDesign_SellingPriceTagCaption_Value(J - 1) = Bar_Design_Ini.BarDesign_SellingPriceTagCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_SellingPriceTag_Value(J - 1) = ArrBarcdPrint_SellingPrice_Tag(J)
                                    ' Each slot starts from the saved packed caption and drops it
                                    ' when that slot has no packed date, so only stickers showing
                                    ' a packed date also show its caption.
                                    Bar_Design_Ini.BarDesign_PackedDateCaption_Value(J - 1) = Temp_PkdCaption
                                    If ArrBarcdPrint_PackedMMYY(J) = String.Empty Then Bar_Design_Ini.BarDesign_PackedDateCaption_Value(J - 1) = String.Empty
                                    Bar_Design_Ini.BarDesign_PackedDate_Value(J - 1) = ArrBarcdPrint_PackedMMYY(J)
                                    Bar_Design_Ini.BarDesign_ExpiryDateCaption_Value(J - 1) = Bar_Design_Ini.BarDesign_ExpiryDateCaption_Value(0)
                                    Bar_Design_Ini.BarDesign_ExpiryDate_Value(J - 1) = ArrBarcdPrint_ExpDate(J)
                                    Bar_Design_Ini.BarDesign_BatchNumber_Value(J - 1) = ArrBarcdPrint_BatchNo(J)
                                    Bar_Design_Ini.BarDesign_MFR_Value(J - 1) = ArrBarcdPrint_Mfr(J)
                                    Bar_Design_Ini.BarDesign_Brand_Value(J - 1) = ArrBarcdPrint_Brand(J)
                                    Bar_Design_Ini.BarDesign_MajorCategory_Value(J - 1) = ArrBarcdPrint_Major(J)
                                    Bar_Design_Ini.BarDesign_MinorCategory_Value(J - 1) = ArrBarcdPrint_Minor(J)
                                    Bar_Design_Ini.BarDesign_InterCategory_Value(J - 1) = ArrBarcdPrint_Inter(J)

                                    Bar_Design_Ini.BarDesign_Var_Brand_Value(J - 1) = ArrBarcdPrint_Var_Brand(J)
                                    Bar_Design_Ini.BarDesign_Var_Style_Value(J - 1) = ArrBarcdPrint_Var_Style(J)
                                    Bar_Design_Ini.BarDesign_Var_Design_Value(J - 1) = ArrBarcdPrint_Var_Design(J)
                                    Bar_Design_Ini.BarDesign_Var_Colour_Value(J - 1) = ArrBarcdPrint_Var_Colour(J)
                                    Bar_Design_Ini.BarDesign_Var_Size_Value(J - 1) = ArrBarcdPrint_Var_Size(J)
                                    Bar_Design_Ini.BarDesign_Var_Gender_Value(J - 1) = ArrBarcdPrint_Var_Gender(J)
                                    Bar_Design_Ini.BarDesign_Var_Material_Value(J - 1) = ArrBarcdPrint_Var_Material(J)

                                    Bar_Design_Ini.BarDesign_Print_Date_Value(J - 1) = ArrBarcdPrint_Print_Date(J)
                                    Bar_Design_Ini.BarDesign_RefSno_Value(J - 1) = ArrBarcdPrint_RefSno(J)

                                    Bar_Design_Ini.BarDesign_Caption_1_Value(J - 1) = Bar_Design_Ini.BarDesign_Caption_1_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_2_Value(J - 1) = Bar_Design_Ini.BarDesign_Caption_2_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_3_Value(J - 1) = Bar_Design_Ini.BarDesign_Caption_3_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_4_Value(J - 1) = Bar_Design_Ini.BarDesign_Caption_4_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_5_Value(J - 1) = Bar_Design_Ini.BarDesign_Caption_5_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_6_Value(J - 1) = Bar_Design_Ini.BarDesign_Caption_6_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_7_Value(J - 1) = Bar_Design_Ini.BarDesign_Caption_7_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_8_Value(J - 1) = Bar_Design_Ini.BarDesign_Caption_8_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_9_Value(J - 1) = Bar_Design_Ini.BarDesign_Caption_9_Value(0)
                                    Bar_Design_Ini.BarDesign_Caption_10_Value(J - 1) = Bar_Design_Ini.BarDesign_Caption_10_Value(0)
                                    Bar_Design_Ini.BarDesign_Per_Gram_Value(J - 1) = ArrBarcdPrint_PerGram(J)
                                    Bar_Design_Ini.BarDesign_Saved_Value(J - 1) = ArrBarcdPrint_Saved(J)


                                End If

                            Next
                            If Temp_CmpCnt <> I Then
                                I -= 1
                            End If

                            ' Temp_Qty is 1 here, so the partial row prints once. With a width of
                            ' 3 that is "001".
                            BarcdPrint_Qty = IIf(BarcodeLeadZeroWidth = 0, Temp_Qty, Strings.Right(New String("0", BarcodeLeadZeroWidth) & Trim(Temp_Qty), BarcodeLeadZeroWidth))
                            BarcodeSinglePrint = True


                            ' This DOS branch always sends the built file raw to the printer; no
                            ' batch-file option is checked here.
                            If Bar_Print_Ini.Dos_Mode Then
                                Create_Bar_Print_File()
                                pd.PrinterSettings = New PrinterSettings

                                pd.AllowSelection = True
                                If Bar_Print_Ini.Printer_Name <> String.Empty Then pd.PrinterSettings.PrinterName = Bar_Print_Ini.Printer_Name
                                MyRawPrint.SendFileToPrinter(pd.PrinterSettings.PrinterName, StickerFileName)

                            Else
                                BarCode_PrintCls.Print_CompName = InstComp_Name
                                BarCode_PrintCls.Print_CompAddr1 = InstComp_Address_Print
                                BarCode_PrintCls.Print_CompPhone = InstComp_Phone
                                BarCode_PrintCls.Print_CompTin = InstComp_Tin
                                BarCode_PrintCls.Print_Job_Id = Bar_Print_Ini.Profile_Id
                                BarCode_PrintCls.Print_RefNo = 0
                                BarCode_PrintCls.Print_Duplicate = False
                                BarCode_PrintCls.Print_Preview = False
                                BarCode_PrintCls.DosMode_Print = False
                                BarCode_PrintCls.Print_BarCode(BarcdPrint_Qty)

                            End If
                            Bar_Design_Ini.BarDesign_PackedDateCaption_Value(0) = Temp_PkdCaption


                        End If

                    End If
                Next
            End With
        Catch ex As Exception
            ' Any exception ends the whole job with an error message and False, even if stickers
            ' for earlier rows were already sent.
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", vbCritical + vbOKOnly) : Return False
        End Try
        ' Reached only when every row up to the first blank name went through both passes without
        ' an exception.
        Return True
    End Function

#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property Transaction_Type As ClsTransaction.Transaction
    Public Property FromMaster As Boolean
    Public Property Tran_Number As Long
#End Region
#Region "Label job"
    ''' <summary>
    ''' The label job: stickers per row and lead-zero width from the chosen design, the mapping
    ''' file, the values of one sticker (BarcdPrint_*) and of each sticker in a row (ArrBarcdPrint_*).
    ''' </summary>
    Private BarcodestickernoperRow, BarcodeLeadZeroWidth, GLBLength, BarcodeSingleno As Integer
    ''' <summary>
    ''' BarcodeCfg is the mapping file path chosen in UpdateData. StickerFileName is the file sent
    ''' to the printer in DOS raw printing after Create_Bar_Print_File.
    ''' </summary>
    Private BarcodeCfg, StickerFileName As String
    ''' <summary>
    ''' BarcodeSinglePrint is False for full-row jobs and True for partial-row jobs.
    ''' ifNonBarcodePrinter forces the full-row job and skips partial rows. LeaveBlankcolumns fills
    ''' spare slots with blanks instead of borrowing from later rows. DontPrintBlankLabel empties
    ''' the text of blank slots.
    ''' </summary>
    Private BarcodeSinglePrint, ifNonBarcodePrinter, LeaveBlankcolumns, DontPrintBlankLabel As Boolean
    ''' <summary>
    ''' While empty, net cost and the print date are printed as plain numbers and digits.
    ''' </summary>
    Private Cfg_Ten_Digit_Word As String = ""
    ''' <summary>
    ''' Cfg_Remove_Decimal_in_Selling = 1 prints MRP and rate with the "#0" format.
    ''' Cfg_Print_Date_in_Alpha = 1 converts the print date when a ten-digit word is set.
    ''' </summary>
    Private Cfg_Remove_Decimal_in_Selling, Cfg_Print_Date_in_Alpha As Integer
    ''' <summary>
    ''' Values for one whole-row sticker. UpdateData overwrites them for each grid row before the
    ''' full-row job, and several (Alias, DistCode, ComName and others) are only ever reset to ""
    ''' here.
    ''' </summary>
    Private BarcdPrint_Alias, BarcdPrint_Barcode, BarcdPrint_BatchNo, BarcdPrint_BoxNo, BarcdPrint_Brand, BarcdPrint_ComName As String
    Private BarcdPrint_CustOffer, BarcdPrint_DistCode, BarcdPrint_DivName, BarcdPrint_Eancode, BarcdPrint_ExpDate, BarcdPrint_HumanReadable As String
    Private BarcdPrint_Inter, BarcdPrint_InvNo, BarcdPrint_ItemCode, BarcdPrint_ItemWeight, BarcdPrint_LngProdName, BarcdPrint_LocName As String
    Private BarcdPrint_Location, BarcdPrint_Major, BarcdPrint_Mfr, BarcdPrint_Minor, BarcdPrint_Mrp, BarcdPrint_NetCost As String
    ''' <summary>
    ''' BarcdPrint_Qty is the zero-padded count passed to Print_BarCode: full rows for one job and
    ''' "1" for a partial row.
    ''' </summary>
    Private BarcdPrint_Packed, BarcdPrint_PackedMMYY, BarcdPrint_PerGram, BarcdPrint_Print_Date, BarcdPrint_ProdName, BarcdPrint_Qty As String
    Private BarcdPrint_RackNo, BarcdPrint_RefSno, BarcdPrint_SalDiscPerc, BarcdPrint_Saved, BarcdPrint_SellingPrice, BarcdPrint_SellingPrice_Tag As String
    Private BarcdPrint_ShelfNo, BarcdPrint_SuppShortName, BarcdPrint_UnitAmount, BarcdPrint_Var_Brand, BarcdPrint_Var_Colour, BarcdPrint_Var_Design As String
    Private BarcdPrint_Var_Gender, BarcdPrint_Var_Material, BarcdPrint_Var_Size, BarcdPrint_Var_Style, BarcdPrint_Weight, BarcdPrint_WholeSale1 As String
    Private BarcdPrint_WholeSale2, BarcdPrint_WholeSale3 As String
    ''' <summary>
    ''' Per-slot values of a partial row, sized to BarcodestickernoperRow + 1 for each partial row
    ''' and filled from index 1.
    ''' </summary>
    Private ArrBarcdPrint_Alias, ArrBarcdPrint_Barcode, ArrBarcdPrint_BatchNo, ArrBarcdPrint_BoxNo, ArrBarcdPrint_Brand As String()
    Private ArrBarcdPrint_ComName, ArrBarcdPrint_CustOffer, ArrBarcdPrint_DistCode, ArrBarcdPrint_DivName, ArrBarcdPrint_Eancode As String()
    Private ArrBarcdPrint_ExpDate, ArrBarcdPrint_HumanReadable, ArrBarcdPrint_Inter, ArrBarcdPrint_InvNo, ArrBarcdPrint_ItemCode As String()
    Private ArrBarcdPrint_ItemWeight, ArrBarcdPrint_LngProdName, ArrBarcdPrint_LocName, ArrBarcdPrint_Location, ArrBarcdPrint_Major As String()
    Private ArrBarcdPrint_Mfr, ArrBarcdPrint_Minor, ArrBarcdPrint_Mrp, ArrBarcdPrint_NetCost, ArrBarcdPrint_Packed As String()
    Private ArrBarcdPrint_PackedMMYY, ArrBarcdPrint_PerGram, ArrBarcdPrint_Print_Date, ArrBarcdPrint_ProdName, ArrBarcdPrint_RackNo As String()
    Private ArrBarcdPrint_RefSno, ArrBarcdPrint_SalDiscPerc, ArrBarcdPrint_Saved, ArrBarcdPrint_SellingPrice, ArrBarcdPrint_SellingPrice_Tag As String()
    Private ArrBarcdPrint_ShelfNo, ArrBarcdPrint_ShortName, ArrBarcdPrint_SuppShortName, ArrBarcdPrint_UnitAmount, ArrBarcdPrint_Var_Brand As String()
    Private ArrBarcdPrint_Var_Colour, ArrBarcdPrint_Var_Design, ArrBarcdPrint_Var_Gender, ArrBarcdPrint_Var_Material, ArrBarcdPrint_Var_Size As String()
    Private ArrBarcdPrint_Var_Style, ArrBarcdPrint_Weight, ArrBarcdPrint_WholeSale1, ArrBarcdPrint_WholeSale2, ArrBarcdPrint_WholeSale3 As String()
    ''' <summary>
    ''' Receives the company details and profile id and prints through Print_BarCode when DOS mode
    ''' is off.
    ''' </summary>
    Private BarCode_PrintCls As New Cls_Print
    ''' <summary>
    ''' Used only for its PrinterSettings, to get the default printer name or carry the profile's
    ''' printer name.
    ''' </summary>
    Private pd As New PrintDialog
    ''' <summary>
    ''' Sends the built sticker file unchanged to the named printer in DOS mode.
    ''' </summary>
    Private MyRawPrint As New RawPrint.RawPrinterHelper
#End Region
End Class
