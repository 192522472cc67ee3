' Reads a print layout file one line at a time and copies the values it recognises onto the
' Print_Configuration object passed in, changing that object in place rather than returning a new
' one. Each line is split at "=", its key is upper-cased, and a single Select Case sends the value
' to one field, parsed with Val, trimmed, or kept raw. Fixed keys cover bill size, margins,
' images, the company heading blocks, message lines and printing flags. Item column keys are built
' from captions already held on the object, so those must be set before the call. Failures are
' reported through ShowErrorMsg.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Reflection

Partial Module ModConnect
    ''' <summary>
    ''' Fills Print_Cfg from a layout file of key=value lines. Keys not in the file and unrecognised
    ''' keys leave their fields untouched. If a key appears twice, the later line wins. Any
    ''' exception is reported through ShowErrorMsg and not rethrown. Fields read before the failure
    ''' keep their new values.
    ''' </summary>
    Public Sub Assign_Print_Config_Unicode(ByVal Print_Cfg As ModPrint.Print_Configuration, ByVal Config_FileName As String, Optional ByVal File_Encoding As System.Text.Encoding = Nothing)
        Try
            ' Inside this With block every dotted name, including .Caption, .Print, .Top and the
            ' other indexes used by the item column keys, refers to Print_Cfg.
            With Print_Cfg
                Dim sipdcChar As String
                ' Holds the pieces of the current line; Split returns a String array, so every
                ' piece is text until a case parses it.
                Dim ipArr As Array
                Dim inputParam, inputValue As String
                ' A relative file name is resolved by the StreamReader against the process's
                ' current directory, not against the program's folder.
                Dim flsPath As String = Config_FileName
                ' Encoding.Unicode is UTF-16 little-endian. This constructor still honours a byte
                ' order mark, so a UTF-8 file that starts with a BOM reads correctly. A UTF-8 file
                ' without a BOM is misread and matches no keys.
                Dim ReadFileNew As New System.IO.StreamReader(flsPath, If(File_Encoding, System.Text.Encoding.Unicode))

                ' An empty file ends the loop at once and leaves every field of Print_Cfg as it
                ' was.
                Do Until ReadFileNew.EndOfStream
                    ' ReadLine strips the CR/LF line ending, so values never carry it. Trailing
                    ' spaces stay, and fields that are stored untrimmed keep them.
                    sipdcChar = ReadFileNew.ReadLine
                    ' Only the text between the first and second "=" is used, so "Msg1=A=B" stores
                    ' "A". A line with no "=" gives one element and is skipped. The key is not
                    ' trimmed, so "Msg1 =x" matches no case and is ignored.
                    ipArr = Split(sipdcChar, "=")

                    ' A line with "=" but nothing after it still passes, so "Msg1=" sets Message_1
                    ' to an empty string and clears any earlier value. A blank line fails this
                    ' test and is skipped.
                    If ipArr.Length > 1 Then
                        ' Upper-casing the key, together with the ToUpper on every Case label,
                        ' makes key matching case-insensitive. "dosmode" and "DOSMODE" both hit
                        ' the DosMode case.
                        inputParam = ipArr(0).ToUpper
                        ' The value is left untouched here; each case decides for itself whether
                        ' to trim it, parse it with Val, or store it as written.
                        inputValue = ipArr(1)
                        ' Case labels are checked from the top and the first match ends the
                        ' search. The caption-based labels further down are evaluated only for
                        ' lines that match none of the fixed keys.
                        Select Case inputParam
                            ' Assigned without Trim or Val, unlike most neighbouring keys, so
                            ' "ProfileID= 3" passes its leading space on to the field.
                            Case "ProfileID".ToUpper : .Profile_Id = inputValue
                            ' Val returns 0 instead of throwing on non-numeric text and reads only
                            ' the leading number: "1x" gives 1, "yes" gives 0. Flags written as
                            ' "If Val = 1" are true only for exactly 1, so "2" turns DosMode off.
                            Case "DosMode".ToUpper : If Val(inputValue) = 1 Then .Dos_Mode = True Else .Dos_Mode = False
                            ' RawPrint and DosMode are read separately, so one file can turn on
                            ' both, either one, or neither.
                            Case "RawPrint".ToUpper : If Val(inputValue) = 1 Then .RawPrint = True Else .RawPrint = False
                            ' Val ignores spaces and stops at the first character that is not part
                            ' of a number. "80mm" gives 80, " 8 0" gives 80, and an empty value
                            ' gives 0.
                            Case "DOS_Bill_Width".ToUpper : .DOS_Bill_Width = Val(inputValue)
                            Case "Document_Width".ToUpper : .Document_Width = Val(inputValue)
                            ' Width and height are read independently, so a file that gives only
                            ' one of them leaves the other at its earlier value.
                            Case "Document_Height".ToUpper : .Document_Height = Val(inputValue)
                            ' Landscape follows the exactly-1 rule, so "true" or "2" gives
                            ' portrait.
                            Case "Landscape".ToUpper : If Val(inputValue) = 1 Then .IsLandscape = True Else .IsLandscape = False
                            Case "TopLineSkip".ToUpper : .Top_Skip = Val(inputValue)
                            ' A missing line keeps the earlier skip count, but a present line with
                            ' a non-numeric value sets it to 0.
                            Case "BottomLineSkip".ToUpper : .Bottom_Skip = Val(inputValue)
                            ' Kept as trimmed text rather than parsed, so whatever reads Auto_Cut
                            ' decides how the value is interpreted.
                            Case "AutoCut".ToUpper : .Auto_Cut = inputValue.Trim
                            ' Like AutoCut, the cash drawer setting is kept as trimmed text for
                            ' whatever code reads Open_CashDraw.
                            Case "OpenCashDraw".ToUpper : .Open_CashDraw = inputValue.Trim
                            ' Message lines are trimmed, so leading spaces meant for indenting on
                            ' the printout are lost. A message cannot contain "=" because of the
                            ' split above.
                            Case "Msg1".ToUpper : .Message_1 = inputValue.Trim
                            Case "Msg2".ToUpper : .Message_2 = inputValue.Trim
                            Case "Msg3".ToUpper : .Message_3 = inputValue.Trim
                            Case "Msg4".ToUpper : .Message_4 = inputValue.Trim
                            Case "Msg5".ToUpper : .Message_5 = inputValue.Trim
                            Case "Msg6".ToUpper : .Message_6 = inputValue.Trim
                            Case "Msg7".ToUpper : .Message_7 = inputValue.Trim
                            Case "Msg8".ToUpper : .Message_8 = inputValue.Trim
                            Case "Msg9".ToUpper : .Message_9 = inputValue.Trim
                            Case "Msg10".ToUpper : .Message_10 = inputValue.Trim
                            Case "Msg11".ToUpper : .Message_11 = inputValue.Trim
                            Case "Msg12".ToUpper : .Message_12 = inputValue.Trim
                            Case "Msg13".ToUpper : .Message_13 = inputValue.Trim
                            Case "Msg14".ToUpper : .Message_14 = inputValue.Trim
                            Case "Msg15".ToUpper : .Message_15 = inputValue.Trim
                            Case "Msg16".ToUpper : .Message_16 = inputValue.Trim
                            Case "Msg17".ToUpper : .Message_17 = inputValue.Trim
                            Case "Msg18".ToUpper : .Message_18 = inputValue.Trim
                            Case "Msg19".ToUpper : .Message_19 = inputValue.Trim
                            ' Only Msg1 to Msg20 have cases. A "Msg21" line matches no fixed key
                            ' and is dropped unless it happens to equal a caption-built key
                            ' further down.
                            Case "Msg20".ToUpper : .Message_20 = inputValue.Trim

                            ' Unlike the "= 1" flags, any nonzero value turns this on. "2" or "-1"
                            ' enables preview here but would disable DosMode.
                            Case "Preview_Before_Print".ToUpper : .Preview_Before_Print = If(Val(inputValue.Trim) = 0, False, True)
                            ' An empty value sets the printer name to an empty string, replacing
                            ' any name set before.
                            Case "PrinterName".ToUpper : .Printer_Name = inputValue.Trim
                            ' Stored as written after trimming; the path is not checked for
                            ' existence here.
                            Case "DesignFileName".ToUpper : .Design_FileName = inputValue.Trim


                            ' The three margins are parsed with Val like the other numeric keys,
                            ' so each one can be set or left alone independently.
                            Case "Margin_Top".ToUpper : .Margin_Top = Val(inputValue)
                            Case "Margin_Left".ToUpper : .Margin_left = Val(inputValue)
                            Case "Margin_Right".ToUpper : .Margin_Right = Val(inputValue)

                            ' For each picture, the file path and its four placement numbers are
                            ' separate keys. Setting only the path keeps the previous position and
                            ' size.
                            Case "Image".ToUpper : .Image = inputValue.Trim
                            Case "Image_Top".ToUpper : .Image_Top = Val(inputValue)
                            Case "Image_Height".ToUpper : .Image_Height = Val(inputValue)
                            Case "Image_Left".ToUpper : .Image_Left = Val(inputValue)
                            Case "Image_Width".ToUpper : .Image_Width = Val(inputValue)


                            ' The flyer picture follows the same path-plus-placement pattern as
                            ' Image, using its own field set.
                            Case "Flyer_Image".ToUpper : .Flyer_Image = inputValue.Trim
                            Case "Flyer_Top".ToUpper : .Flyer_Top = Val(inputValue)
                            Case "Flyer_Height".ToUpper : .Flyer_Height = Val(inputValue)
                            Case "Flyer_Left".ToUpper : .Flyer_Left = Val(inputValue)
                            Case "Flyer_Width".ToUpper : .Flyer_Width = Val(inputValue)

                            ' The footer picture follows the same path-plus-placement pattern.
                            Case "FooterImage".ToUpper : .FooterImage = inputValue.Trim
                            Case "FooterImage_Top".ToUpper : .FooterImage_Top = Val(inputValue)
                            Case "FooterImage_Height".ToUpper : .FooterImage_Height = Val(inputValue)
                            Case "FooterImage_Left".ToUpper : .FooterImage_Left = Val(inputValue)
                            Case "FooterImage_Width".ToUpper : .FooterImage_Width = Val(inputValue)

                            ' The UPI picture follows the same path-plus-placement pattern.
                            Case "UPIImage".ToUpper : .UPIImage = inputValue.Trim
                            Case "UPIImage_Top".ToUpper : .UPIImage_Top = Val(inputValue)
                            Case "UPIImage_Height".ToUpper : .UPIImage_Height = Val(inputValue)
                            Case "UPIImage_Left".ToUpper : .UPIImage_Left = Val(inputValue)
                            Case "UPIImage_Width".ToUpper : .UPIImage_Width = Val(inputValue)
                            ' Any nonzero value is true, the same rule as Preview_Before_Print.
                            Case "RollSheet".ToUpper : .RollSheet = If(Val(inputValue) = 0, False, True)

                            ' Trim(inputValue) gives the same result as inputValue.Trim here,
                            ' because a piece from Split is never Nothing.
                            Case "CompTitle".ToUpper : .CompTitle = Trim(inputValue)
                            ' The company name block is placed by four numbers, then given a font
                            ' name, size, bold value and alignment text. The tagline and the two
                            ' address blocks below use the same eight keys.
                            Case "CompName_Top".ToUpper : .CompName_Top = Val(inputValue)
                            Case "CompName_Left".ToUpper : .CompName_Left = Val(inputValue)
                            Case "CompName_Height".ToUpper : .CompName_Height = Val(inputValue)
                            Case "CompName_Width".ToUpper : .CompName_Width = Val(inputValue)
                            Case "CompName_Font_Name".ToUpper : .CompName_Font_Name = inputValue.Trim
                            Case "CompName_Font_Size".ToUpper : .CompName_Font_Size = Val(inputValue)
                            ' Bold is read through Val, so "1" and "0" work but "True" gives 0.
                            Case "CompName_Font_Bold".ToUpper : .CompName_Font_Bold = Val(inputValue)
                            ' Alignment is kept as trimmed text, so its meaning is left to the
                            ' code that lays out the heading.
                            Case "CompName_Align".ToUpper : .CompName_Align = inputValue.Trim

                            ' Tagline keys mirror the company name keys, each with the CompTagLine
                            ' prefix.
                            Case "CompTagLine_Top".ToUpper : .CompTagLine_Top = Val(inputValue)
                            Case "CompTagLine_Left".ToUpper : .CompTagLine_Left = Val(inputValue)
                            Case "CompTagLine_Height".ToUpper : .CompTagLine_Height = Val(inputValue)
                            Case "CompTagLine_Width".ToUpper : .CompTagLine_Width = Val(inputValue)
                            Case "CompTagLine_Font_Name".ToUpper : .CompTagLine_Font_Name = inputValue.Trim
                            Case "CompTagLine_Font_Size".ToUpper : .CompTagLine_Font_Size = Val(inputValue)
                            ' Like the name's bold value, "1" gives 1 here and "Yes" gives 0.
                            Case "CompTagLine_Font_Bold".ToUpper : .CompTagLine_Font_Bold = Val(inputValue)
                            Case "CompTagLine_Align".ToUpper : .CompTagLine_Align = inputValue.Trim

                            ' First address line, with the same eight settings as the name block.
                            Case "CompAddr1_Top".ToUpper : .CompAddr1_Top = Val(inputValue)
                            Case "CompAddr1_Left".ToUpper : .CompAddr1_Left = Val(inputValue)
                            Case "CompAddr1_Height".ToUpper : .CompAddr1_Height = Val(inputValue)
                            Case "CompAddr1_Width".ToUpper : .CompAddr1_Width = Val(inputValue)
                            Case "CompAddr1_Font_Name".ToUpper : .CompAddr1_Font_Name = inputValue.Trim
                            Case "CompAddr1_Font_Size".ToUpper : .CompAddr1_Font_Size = Val(inputValue)
                            Case "CompAddr1_Font_Bold".ToUpper : .CompAddr1_Font_Bold = Val(inputValue)
                            Case "CompAddr1_Align".ToUpper : .CompAddr1_Align = inputValue.Trim

                            ' Second address line, with the same eight settings again.
                            Case "CompAddr2_Top".ToUpper : .CompAddr2_Top = Val(inputValue)
                            Case "CompAddr2_Left".ToUpper : .CompAddr2_Left = Val(inputValue)
                            Case "CompAddr2_Height".ToUpper : .CompAddr2_Height = Val(inputValue)
                            Case "CompAddr2_Width".ToUpper : .CompAddr2_Width = Val(inputValue)
                            Case "CompAddr2_Font_Name".ToUpper : .CompAddr2_Font_Name = inputValue.Trim
                            Case "CompAddr2_Font_Size".ToUpper : .CompAddr2_Font_Size = Val(inputValue)
                            Case "CompAddr2_Font_Bold".ToUpper : .CompAddr2_Font_Bold = Val(inputValue)
                            Case "CompAddr2_Align".ToUpper : .CompAddr2_Align = inputValue.Trim

                            ' A single font size is used for language text; there is no font name
                            ' key for it.
                            Case "Language_Font_Size".ToUpper : .Language_Font_Size = Val(inputValue)

                            ' The file key is Print_Box while the field is Print_Boxes. The key,
                            ' not the field name, is what a layout file must use.
                            Case "Print_Box".ToUpper : If Val(inputValue) = 1 Then .Print_Boxes = True Else .Print_Boxes = False
                            Case "Print_Item_Id".ToUpper : If Val(inputValue) = 1 Then .Print_ItemId = True Else .Print_ItemId = False
                            Case "Acknowledgement".ToUpper : If Val(inputValue) = 1 Then .Print_Acknowledgement = True Else .Print_Acknowledgement = False
                            ' Stored as a number rather than a flag, so values other than 0 and 1
                            ' reach the delivery slip settings unchanged.
                            Case "Delivery_Slip".ToUpper : .Print_DeliverySlip = Val(inputValue)
                            ' These three follow Delivery_Slip and are stored as numbers, so any
                            ' value, not just 0 or 1, passes through.
                            Case "Delivery_Slip_RemindItem".ToUpper : .Print_DeliverySlip_RemindItem = Val(inputValue)
                            Case "Delivery_Slip_ProfileId".ToUpper : .Print_DeliverySlip_ProfileId = Val(inputValue)
                            ' The slip's printer name is trimmed text, independent of PrinterName
                            ' above.
                            Case "Delivery_Slip_PrinterName".ToUpper : .Print_DeliverySlip_PrinterName = inputValue.Trim
                            ' Acknowledgement skip lines are read separately from BottomLineSkip.
                            Case "AckBottomLineSkip".ToUpper : .AckBottom_Skip = Val(inputValue)


                            ' The discount and pending flags all use the exactly-1 rule, so "1.0"
                            ' counts as on but "01x" gives 1 and also counts as on.
                            Case "Print_Item_Discount".ToUpper : If Val(inputValue) = 1 Then .Print_ItemDiscount = True Else .Print_ItemDiscount = False
                            Case "Print_Item_Discount_Perc".ToUpper : If Val(inputValue) = 1 Then .Print_ItemDiscountPerc = True Else .Print_ItemDiscountPerc = False
                            Case "Print_Pend_Out".ToUpper : If Val(inputValue) = 1 Then .Print_Pending_Outstanding = True Else .Print_Pending_Outstanding = False
                            Case "Print_Pend_Due".ToUpper : If Val(inputValue) = 1 Then .Print_Pending_Due = True Else .Print_Pending_Due = False
                            Case "Print_A4Cut_Sheet".ToUpper : If Val(inputValue) = 1 Then .Print_A4Cut_Sheet = True Else .Print_A4Cut_Sheet = False
                            Case "Print_Vat_Details".ToUpper : If Val(inputValue) = 1 Then .Print_Vat_Details = True Else .Print_Vat_Details = False

                            ' These keys keep the whole number rather than a flag, so a value such
                            ' as 2 reaches the print code unchanged.
                            Case "Print_Tax_summary".ToUpper : .Print_Tax_Summary = Val(inputValue)
                            Case "Print_Gst_Split".ToUpper : .Print_Gst_Split = Val(inputValue)
                            Case "Print_Barcode_Height".ToUpper : .Print_Barcode_Height = Val(inputValue)
                            Case "Print_Sort_Item_Name".ToUpper : .Print_Sort_Item_Name = Val(inputValue)
                            ' A non-numeric value gives 0, so a misspelt value silently turns the
                            ' setting off rather than keeping its previous value.
                            Case "Print_Profit".ToUpper : .Print_Profit = Val(inputValue)

                            ' Line height is numeric and can take a decimal such as "4.5".
                            Case "LineItemHeight".ToUpper : .LineItemHeight = Val(inputValue)
                            ' From here to the customer phone key, every setting follows the
                            ' exactly-1 flag rule.
                            Case "Print_TotQty".ToUpper : If Val(inputValue) = 1 Then .Print_Tot_Qty = True Else .Print_Tot_Qty = False
                            Case "Print_TotWeight".ToUpper : If Val(inputValue) = 1 Then .Print_Tot_Weight = True Else .Print_Tot_Weight = False
                            Case "Print_Tender".ToUpper : If Val(inputValue) = 1 Then .Print_Tender_Dtl = True Else .Print_Tender_Dtl = False
                            ' Each customer detail line has its own flag, so the address, place
                            ' and phone can be shown or hidden separately.
                            Case "Print_CustAddr1".ToUpper : If Val(inputValue) = 1 Then .Print_Cust_Address1 = True Else .Print_Cust_Address1 = False
                            Case "Print_CustAddr2".ToUpper : If Val(inputValue) = 1 Then .Print_Cust_Address2 = True Else .Print_Cust_Address2 = False
                            Case "Print_CustPlace".ToUpper : If Val(inputValue) = 1 Then .Print_Cust_PlaceCity = True Else .Print_Cust_PlaceCity = False
                            Case "Print_CustPhone".ToUpper : If Val(inputValue) = 1 Then .Print_Cust_Phone = True Else .Print_Cust_Phone = False
                            ' Not trimmed, unlike the text fields above, so spaces around the
                            ' prefix are kept exactly as written in the file.
                            Case "Print_Tax_Prefix".ToUpper : .Print_Tax_Prefix = (inputValue)
                            Case "Print_Delivery_Prefix".ToUpper : .Print_Delivery_Prefix = (inputValue)
                            ' Kept raw like the prefixes, with no trimming and no Val.
                            Case "Print_FillBlack_Duplicate".ToUpper : .Print_FillBlack_Duplicate = (inputValue)

                            ' The A4 options are numeric rather than boolean, so a value other
                            ' than 0 or 1 passes through unchanged.
                            Case "Print_A4_BasicAmt".ToUpper : .Print_A4_BasicAmt = Val(inputValue)
                            Case "Print_A4_Duplicate".ToUpper : .Print_A4_Duplicate = Val(inputValue)
                            Case "Print_A4_Salesman".ToUpper : .Print_A4_SalesMan = Val(inputValue)
                            Case "Print_A4_Loyalty".ToUpper : .Print_A4_Loyalty = Val(inputValue)
                            ' The file key Print_ShortName sets the field Print_Short_Name.
                            Case "Print_ShortName".ToUpper : .Print_Short_Name = Val(inputValue)



                            ' Keys for the item columns are built at run time from each column's
                            ' current caption, so captions must be set on Print_Cfg before this
                            ' call. For example, a caption of "Rate" makes "Rate_Left" a valid
                            ' key. Select Case takes the first match, so a built key that equals a
                            ' fixed key above, or a caption shared by two columns, only ever fills
                            ' the earlier case. Values here are stored raw, not passed through Val
                            ' and not trimmed.
                            Case (.Print_Item_Desc(.Caption) & "_Print").ToUpper : .Print_Item_Desc(.Print) = inputValue
                            ' If the description caption is empty, the built keys become "_PRINT",
                            ' "_TOP" and so on, so a line starting "_Top=" fills this column.
                            Case (.Print_Item_Desc(.Caption) & "_Top").ToUpper : .Print_Item_Desc(.Top) = inputValue
                            Case (.Print_Item_Desc(.Caption) & "_Left").ToUpper : .Print_Item_Desc(.Left) = inputValue
                            Case (.Print_Item_Desc(.Caption) & "_Width").ToUpper : .Print_Item_Desc(.Width) = inputValue
                            ' Height, like the other column settings, is stored as the raw text
                            ' from the file, not as a number.
                            Case (.Print_Item_Desc(.Caption) & "_Height").ToUpper : .Print_Item_Desc(.Height) = inputValue
                            Case (.Print_Item_Desc(.Caption) & "_FontName").ToUpper : .Print_Item_Desc(.FontName) = inputValue
                            Case (.Print_Item_Desc(.Caption) & "_FontSize").ToUpper : .Print_Item_Desc(.FontSize) = inputValue
                            Case (.Print_Item_Desc(.Caption) & "_FontBold").ToUpper : .Print_Item_Desc(.FontBold) = inputValue
                            ' The file suffix is "_Align" while the index used is .Alignment; the
                            ' suffix is what a layout file must use.
                            Case (.Print_Item_Desc(.Caption) & "_Align").ToUpper : .Print_Item_Desc(.Alignment) = inputValue


                            ' Because the key is upper-cased and keeps its spaces, a Rate caption
                            ' of "Net Rate" is matched by "net rate_Left" but not by
                            ' "NetRate_Left".
                            Case (.Print_Item_Rate(.Caption) & "_Print").ToUpper : .Print_Item_Rate(.Print) = inputValue
                            Case (.Print_Item_Rate(.Caption) & "_Top").ToUpper : .Print_Item_Rate(.Top) = inputValue
                            Case (.Print_Item_Rate(.Caption) & "_Left").ToUpper : .Print_Item_Rate(.Left) = inputValue
                            Case (.Print_Item_Rate(.Caption) & "_Width").ToUpper : .Print_Item_Rate(.Width) = inputValue
                            ' Vertical size of the rate column, taken as raw text.
                            Case (.Print_Item_Rate(.Caption) & "_Height").ToUpper : .Print_Item_Rate(.Height) = inputValue
                            Case (.Print_Item_Rate(.Caption) & "_FontName").ToUpper : .Print_Item_Rate(.FontName) = inputValue
                            Case (.Print_Item_Rate(.Caption) & "_FontSize").ToUpper : .Print_Item_Rate(.FontSize) = inputValue
                            Case (.Print_Item_Rate(.Caption) & "_FontBold").ToUpper : .Print_Item_Rate(.FontBold) = inputValue
                            Case (.Print_Item_Rate(.Caption) & "_Align").ToUpper : .Print_Item_Rate(.Alignment) = inputValue


                            ' MRP column settings use the same nine suffixes as the description
                            ' and rate columns.
                            Case (.Print_Item_MRP(.Caption) & "_Print").ToUpper : .Print_Item_MRP(.Print) = inputValue
                            Case (.Print_Item_MRP(.Caption) & "_Top").ToUpper : .Print_Item_MRP(.Top) = inputValue
                            Case (.Print_Item_MRP(.Caption) & "_Left").ToUpper : .Print_Item_MRP(.Left) = inputValue
                            Case (.Print_Item_MRP(.Caption) & "_Width").ToUpper : .Print_Item_MRP(.Width) = inputValue
                            Case (.Print_Item_MRP(.Caption) & "_Height").ToUpper : .Print_Item_MRP(.Height) = inputValue
                            ' The font name is kept untrimmed, so "Arial " with a trailing space
                            ' is stored as written.
                            Case (.Print_Item_MRP(.Caption) & "_FontName").ToUpper : .Print_Item_MRP(.FontName) = inputValue
                            Case (.Print_Item_MRP(.Caption) & "_FontSize").ToUpper : .Print_Item_MRP(.FontSize) = inputValue
                            Case (.Print_Item_MRP(.Caption) & "_FontBold").ToUpper : .Print_Item_MRP(.FontBold) = inputValue
                            Case (.Print_Item_MRP(.Caption) & "_Align").ToUpper : .Print_Item_MRP(.Alignment) = inputValue


                            ' Quantity column settings use the same nine suffixes again.
                            Case (.Print_Item_Qty(.Caption) & "_Print").ToUpper : .Print_Item_Qty(.Print) = inputValue
                            Case (.Print_Item_Qty(.Caption) & "_Top").ToUpper : .Print_Item_Qty(.Top) = inputValue
                            Case (.Print_Item_Qty(.Caption) & "_Left").ToUpper : .Print_Item_Qty(.Left) = inputValue
                            Case (.Print_Item_Qty(.Caption) & "_Width").ToUpper : .Print_Item_Qty(.Width) = inputValue
                            Case (.Print_Item_Qty(.Caption) & "_Height").ToUpper : .Print_Item_Qty(.Height) = inputValue
                            ' As with the other columns, the font is stored as the raw value with
                            ' no trimming.
                            Case (.Print_Item_Qty(.Caption) & "_FontName").ToUpper : .Print_Item_Qty(.FontName) = inputValue
                            Case (.Print_Item_Qty(.Caption) & "_FontSize").ToUpper : .Print_Item_Qty(.FontSize) = inputValue
                            Case (.Print_Item_Qty(.Caption) & "_FontBold").ToUpper : .Print_Item_Qty(.FontBold) = inputValue
                            Case (.Print_Item_Qty(.Caption) & "_Align").ToUpper : .Print_Item_Qty(.Alignment) = inputValue


                            ' Amount column settings are the last full group of nine suffixes.
                            Case (.Print_Item_Amt(.Caption) & "_Print").ToUpper : .Print_Item_Amt(.Print) = inputValue
                            Case (.Print_Item_Amt(.Caption) & "_Top").ToUpper : .Print_Item_Amt(.Top) = inputValue
                            Case (.Print_Item_Amt(.Caption) & "_Left").ToUpper : .Print_Item_Amt(.Left) = inputValue
                            Case (.Print_Item_Amt(.Caption) & "_Width").ToUpper : .Print_Item_Amt(.Width) = inputValue
                            Case (.Print_Item_Amt(.Caption) & "_Height").ToUpper : .Print_Item_Amt(.Height) = inputValue
                            ' Raw text again; a trailing space written in the file is kept.
                            Case (.Print_Item_Amt(.Caption) & "_FontName").ToUpper : .Print_Item_Amt(.FontName) = inputValue
                            Case (.Print_Item_Amt(.Caption) & "_FontSize").ToUpper : .Print_Item_Amt(.FontSize) = inputValue
                            Case (.Print_Item_Amt(.Caption) & "_FontBold").ToUpper : .Print_Item_Amt(.FontBold) = inputValue
                            Case (.Print_Item_Amt(.Caption) & "_Align").ToUpper : .Print_Item_Amt(.Alignment) = inputValue

                            ' Only print, font and alignment keys exist for the net amount. Lines
                            ' for its Top, Left, Width or Height are ignored.
                            Case (.Print_Bill_Net_Amt(.Caption) & "_Print").ToUpper : .Print_Bill_Net_Amt(.Print) = inputValue
                            ' The net amount's font name is matched on its caption plus
                            ' "_FontName", like the item columns.
                            Case (.Print_Bill_Net_Amt(.Caption) & "_FontName").ToUpper : .Print_Bill_Net_Amt(.FontName) = inputValue
                            Case (.Print_Bill_Net_Amt(.Caption) & "_FontSize").ToUpper : .Print_Bill_Net_Amt(.FontSize) = inputValue
                            Case (.Print_Bill_Net_Amt(.Caption) & "_FontBold").ToUpper : .Print_Bill_Net_Amt(.FontBold) = inputValue
                            ' Alignment for the net amount is the last key checked. A line
                            ' reaching past it matches nothing and changes no field.
                            Case (.Print_Bill_Net_Amt(.Caption) & "_Align").ToUpper : .Print_Bill_Net_Amt(.Alignment) = inputValue

                        End Select
                    End If
                Loop

                ' Reached only after the loop finishes without error.
                ReadFileNew.Close()
            End With
        Catch ex As Exception
            ' Also reached when the file is missing, since the StreamReader constructor throws
            ' before any field is set.
            ShowErrorMsg("ModConnect", "Assign_Print_Config_Unicode", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Module
