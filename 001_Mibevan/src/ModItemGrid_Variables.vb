''' <summary>
''' Holds shared lookup values for three data grids and one formula table: integer slot indices for
''' a customer record and for an invoice record, string keys for the columns of a product line, and
''' a two-dimensional string array with named column positions. Because this is a Module, every
''' member is implicitly Shared and can be reached from anywhere in the project without
''' qualification. Each integer block runs without gaps from 0, and its count constant is one past
''' the highest index, so callers can size a grid or loop over every slot from that count.
''' FormulaContent is the only mutable state; every other member is a compile-time constant.
''' </summary>
Module ModItemGrid_Variables

#Region "Customer Grid Info"

    ''' <summary>
    ''' FlexCust_Rows is the number of customer slots, one past the highest index below.
    ''' Flexcust_Code is 0 and FlexCust_Gst_Number is 28, which gives 29. Any code that sizes
    ''' storage from this count and then writes by index needs every index to stay below it, so a
    ''' new field appended at the end takes 29 and this count rises to 30.
    ''' </summary>
    Public Const FlexCust_Rows As Integer = 29
    ''' <summary>
    ''' Each index must stay unique and the block must have no gaps; two fields sharing a number
    ''' would read and write the same slot. Visual Basic names are case-insensitive, so the mixed
    ''' Flexcust_ and FlexCust_ prefixes share one namespace, and a new constant that differs from
    ''' an existing one only in case would not compile.
    ''' </summary>
    Public Const Flexcust_Code As Integer = 0
    Public Const FlexCust_Id As Integer = 1
    Public Const Flexcust_name As Integer = 2
    Public Const Flexcust_Addr1 As Integer = 3
    Public Const Flexcust_Addr2 As Integer = 4
    Public Const Flexcust_Addr3 As Integer = 5
    Public Const Flexcust_Place As Integer = 6
    Public Const Flexcust_City As Integer = 7
    ''' <summary>
    ''' Inserting a field in the middle shifts every later index. Placing one right after
    ''' Flexcust_PinCode would give it 9, move Flexcust_Mobile to 10 and each later field up by one,
    ''' end the block at 29, and require a count of 30.
    ''' </summary>
    Public Const Flexcust_PinCode As Integer = 8
    Public Const Flexcust_Mobile As Integer = 9
    Public Const Flexcust_Phone As Integer = 10
    Public Const FlexCust_PriceLevelCode As Integer = 11
    Public Const FlexCust_PriceLevelName As Integer = 12
    Public Const FlexCust_BirthDay As Integer = 13
    Public Const FlexCust_Wedding_Day As Integer = 14
    Public Const FlexCust_Cr_Allowed As Integer = 15
    Public Const FlexCust_Cr_days As Integer = 16
    Public Const FlexCust_Cr_Limit As Integer = 17
    Public Const FlexCust_Allow_Loylaty As Integer = 18
    Public Const FlexCust_Allow_PromotionOffer As Integer = 19
    Public Const FlexCust_Allow_Discount As Integer = 20
    Public Const FlexCust_Emotion_Remark As Integer = 21
    Public Const FlexCust_Type_Id As Integer = 22
    Public Const FlexCust_Loyalty_FromDt As Integer = 23
    Public Const FlexCust_Loyalty_ToDt As Integer = 24
    Public Const FlexCust_Cst_CForm_Tag As Integer = 25
    Public Const FlexCust_Cst_Perc As Integer = 26
    Public Const FlexCust_Area_Code As Integer = 27
    ''' <summary>
    ''' This is the highest customer index. Appending after it leaves every existing index
    ''' unchanged, so nothing that already uses these numbers moves.
    ''' </summary>
    Public Const FlexCust_Gst_Number As Integer = 28
#End Region
#Region "PI_Invoice Grid Info"

    ''' <summary>
    ''' FlexInv_Rows follows the same rule as FlexCust_Rows. The invoice indices run from 0 through
    ''' 114 without a gap, so the count is 115.
    ''' </summary>
    Public Const FlexInv_Rows As Integer = 115
    ''' <summary>
    ''' As Const values these numbers are copied into compiled callers, so another assembly that
    ''' references them keeps the old numbers until it is rebuilt.
    ''' </summary>
    Public Const FlexInv_Pur_Acknow As Integer = 0
    Public Const FlexInv_Pur_RefAcknow As Integer = 1
    Public Const FlexInv_GinNo As Integer = 2
    Public Const FlexInv_GinDate As Integer = 3
    Public Const FlexInv_GrnNo As Integer = 4
    Public Const FlexInv_GrnRefNo As Integer = 5
    Public Const FlexInv_GrnDate As Integer = 6
    Public Const FlexInv_BranchTONo As Integer = 7
    Public Const FlexInv_TONo As Integer = 8
    Public Const FlexInv_TORefNo As Integer = 9
    Public Const FlexInv_TODate As Integer = 10
    Public Const FlexInv_ExciseDutyNo As Integer = 11
    Public Const FlexInv_ExciseDutyDate As Integer = 12
    Public Const FlexInv_TINo As Integer = 13
    Public Const FlexInv_TIRefNo As Integer = 14
    Public Const FlexInv_TIDate As Integer = 15
    Public Const FlexInv_SONo As Integer = 16
    Public Const FlexInv_SODate As Integer = 17
    Public Const FlexInv_RNNo As Integer = 18
    Public Const FlexInv_RNRefNo As Integer = 19
    Public Const FlexInv_RNDate As Integer = 20
    Public Const FlexInv_PPNo As Integer = 21
    Public Const FlexInv_PPDate As Integer = 22
    Public Const FlexInv_PickListNo As Integer = 23
    Public Const FlexInv_IndentNo As Integer = 24
    Public Const FlexInv_LoyaltyCode As Integer = 25
    Public Const FlexInv_LoyaltyName As Integer = 26
    Public Const FlexInv_LoyaltyPrize As Integer = 27
    Public Const FlexInv_PassNSlipNo As Integer = 28
    Public Const FlexInv_LR_No As Integer = 29
    Public Const FlexInv_StockClassCode As Integer = 30
    Public Const FlexInv_StockClassName As Integer = 31
    Public Const FlexInv_PbillNo As Integer = 32
    ''' <summary>
    ''' Each index is one less than its ordinal position because counting starts at 0. For example,
    ''' FlexInv_InvNo at 33 is the 34th slot, and FlexInv_PayableAmt at 91 is the 92nd.
    ''' </summary>
    Public Const FlexInv_InvNo As Integer = 33
    Public Const FlexInv_InvDate As Integer = 34
    Public Const FlexInv_InvAmount As Integer = 35
    Public Const FlexInv_TaxAmtIncl As Integer = 36
    Public Const FlexInv_SurChargeAmtIncl As Integer = 37
    Public Const FlexInv_DiscountedAmt As Integer = 38
    Public Const FlexInv_NonDiscountedAmt As Integer = 39
    Public Const FlexInv_BasicAmt As Integer = 40
    Public Const FlexInv_ItemDiscAmt As Integer = 41
    Public Const FlexInv_ItemDisc2_Amt As Integer = 42
    ''' <summary>
    ''' Percentages and amounts have separate slots, as with FlexInv_CashDiscPer at 43 and
    ''' FlexInv_CashDiscAmt at 44. Writing one of the pair leaves the other slot untouched.
    ''' </summary>
    Public Const FlexInv_CashDiscPer As Integer = 43
    Public Const FlexInv_CashDiscAmt As Integer = 44
    Public Const FlexInv_Addln_Disc1_Per As Integer = 45
    Public Const FlexInv_Addln_Disc1_Amt As Integer = 46
    Public Const FlexInv_Addln_Disc2_Per As Integer = 47
    Public Const FlexInv_Addln_Disc2_Amt As Integer = 48
    Public Const FlexInv_Addln_Disc3_Per As Integer = 49
    Public Const FlexInv_Addln_Disc3_Amt As Integer = 50
    Public Const FlexInv_CashDisc2_Per As Integer = 51
    Public Const FlexInv_CashDisc2_Amt As Integer = 52
    Public Const FlexInv_Exchange_Disc_Amt As Integer = 53
    Public Const FlexInv_TaxAmt As Integer = 54
    Public Const FlexInv_SurChargeAmt As Integer = 55
    Public Const FlexInv_Addition_Tax_Amt As Integer = 56
    Public Const FlexInv_ServiceTax As Integer = 57
    Public Const FlexInv_ServiceTaxAmt As Integer = 58
    Public Const FlexInv_Cess_Per As Integer = 59
    Public Const FlexInv_Cess_Amt As Integer = 60
    Public Const FlexInv_AddlCess_Perc As Integer = 61
    Public Const FlexInv_AddlCess_Amt As Integer = 62
    Public Const FlexInv_Freight As Integer = 63
    Public Const FlexInv_PackingCharge As Integer = 64
    Public Const FlexInv_OtherCharge As Integer = 65
    Public Const FlexInv_ShapechargeAmt As Integer = 66
    Public Const FlexInv_RateDeducationAmt As Integer = 67
    Public Const FlexInv_TipsAmt As Integer = 68
    Public Const FlexInv_LevyTaxAmt As Integer = 69
    Public Const FlexInv_ExciseDutyPerc As Integer = 70
    Public Const FlexInv_ExciseDutyAmt As Integer = 71
    Public Const FlexInv_EduCationalCessPerc As Integer = 72
    Public Const FlexInv_EduCationalCessAmt As Integer = 73
    Public Const FlexInv_AssessableAmt As Integer = 74
    Public Const FlexInv_CSTPerc As Integer = 75
    Public Const FlexInv_CSTAmt As Integer = 76
    Public Const FlexInv_ServiceCharge As Integer = 77
    Public Const FlexInv_ServiceCharge_Amt As Integer = 78
    Public Const FlexInv_Tcs_Perc As Integer = 79
    Public Const FlexInv_Tcs_Amt As Integer = 80
    Public Const FlexInv_Redeem_Dis As Integer = 81
    Public Const FlexInv_Manual_Ded1 As Integer = 82
    Public Const FlexInv_Manual_Ded2 As Integer = 83
    Public Const FlexInv_Manual_Ded3 As Integer = 84
    Public Const FlexInv_Manual_Add1 As Integer = 85
    Public Const FlexInv_Manual_Add2 As Integer = 86
    Public Const FlexInv_Manual_Add3 As Integer = 87
    Public Const FlexInv_PurRetAdjAmt As Integer = 88
    Public Const FlexInv_PurRetAdjCanAmt As Integer = 89
    Public Const FlexInv_RoundoffAmt As Integer = 90
    Public Const FlexInv_PayableAmt As Integer = 91
    Public Const FlexInv_Payable_to_Supplier_Amt As Integer = 92
    Public Const FlexInv_AdvanceAmt As Integer = 93
    Public Const FlexInv_Multiple_AdvanceAmt As Integer = 94
    Public Const FlexInv_OnlinePayment As Integer = 95
    Public Const FlexInv_OnlinePayment_AuthNo As Integer = 96
    Public Const FlexInv_OnlinePayment_AcPost As Integer = 97
    Public Const FlexInv_CtrCode As Integer = 98
    Public Const FlexInv_Cash_Recd As Integer = 99
    Public Const FlexInv_Cash_Paid As Integer = 100
    Public Const FlexInv_Loyalty_Redeemed As Integer = 101
    Public Const FlexInv_Freight_OthPar_ledgercode As Integer = 102
    Public Const FlexInv_Freight_OthPar_ledgername As Integer = 103
    Public Const FlexInv_PackChrg_OthPar_ledgercode As Integer = 104
    Public Const FlexInv_PackChrg_OthPar_ledgername As Integer = 105
    Public Const FlexInv_Credit_Note_Amount As Integer = 106
    Public Const FlexInv_Credit_Note_Adjusted_Amount As Integer = 107
    Public Const FlexInv_Discount_Type_Code As Integer = 108
    Public Const FlexInv_TotQty As Integer = 109
    Public Const FlexInv_UserCode As Integer = 110
    Public Const FlexInv_SessionCode As Integer = 111
    Public Const FlexInv_BillTime As Integer = 112
    Public Const FlexInv_Loyalty_Redeem_Json As Integer = 113
    ''' <summary>
    ''' FlexInv_Loyalty_Redeem_CurShop is the highest invoice index. A new slot appended after it
    ''' takes 115, and FlexInv_Rows then becomes 116.
    ''' </summary>
    Public Const FlexInv_Loyalty_Redeem_CurShop As Integer = 114
#End Region

#Region "Grid Info for products"

    ''' <summary>
    ''' Product columns are identified by these string values, not by position, so there is no count
    ''' constant and no order to maintain. The text is what matters: two constants with the same
    ''' value would name the same key, and changing a value changes the key for every user of that
    ''' constant. The values in this block are currently all distinct.
    ''' </summary>
    Public Const Flex_RefNo As String = "RefNo"
    Public Const Flex_RefSNo As String = "RefSno"
    Public Const Flex_SNo As String = "Sno"
    Public Const Flex_code As String = "Code"
    Public Const Flex_UD_Id As String = "UD_Id"
    ''' <summary>
    ''' Constant names do not always match their values; for example, Flex_Desc holds "Name" and
    ''' Flex_LngName holds "RegionalName". To find where a key is used by its text, search for the
    ''' value rather than the constant name.
    ''' </summary>
    Public Const Flex_Desc As String = "Name"
    Public Const Flex_ShortName As String = "ShortName"
    Public Const Flex_LngName As String = "RegionalName"
    Public Const Flex_EanCode As String = "EanCode"
    Public Const Flex_Mtr As String = "Meter"
    Public Const Flex_MtrDummy As String = "MeterDummy"
    Public Const Flex_qty As String = "Qty"
    Public Const Flex_weight_bag As String = "BagWeight"
    Public Const Flex_weight_Used As String = "UsedWeight"
    Public Const Flex_weight_BalanceInHand As String = "BalanceInHandWeight"
    Public Const Flex_weight_ShortExcess As String = "ShortExcessWeight"
    Public Const Flex_Repack_Detail As String = "RepackDetail"
    Public Const Flex_Repack_Detail_Display As String = "DisplayRepackDetail"
    Public Const Flex_FreeQty As String = "FreeQty"
    Public Const Flex_rate As String = "Rate"
    Public Const Flex_Amount As String = "Amount"
    Public Const Flex_Rate_Disc As String = "Rate_Discount"
    Public Const Flex_Rate_DiscAmt As String = "Rate_Discount_Amt"
    ''' <summary>
    ''' These two values repeat the constant's own name, Flex_ prefix included, unlike the rest of
    ''' the block. The key is the full text exactly as written.
    ''' </summary>
    Public Const Flex_Item_SalesDisPer As String = "Flex_Item_SalesDisPer"
    Public Const Flex_Item_SaleDisRate As String = "Flex_Item_SaleDisRate"
    Public Const Flex_Item_DisPer1 As String = "Item_Discount_Perc_1"
    Public Const Flex_Item_DisAmt1 As String = "Item_Discount_Amt_1"
    Public Const Flex_Item_DisPer2 As String = "Item_Discount_Perc_2"
    Public Const Flex_Item_DisAmt2 As String = "Item_Discount_Amt_2"
    Public Const Flex_Cash_DisPer1 As String = "Cash_Discount_Perc_1"
    Public Const Flex_Cash_DisAmt1 As String = "Cash_Discount_Amt_1"
    Public Const Flex_Cash_DisPer2 As String = "Cash_Discount_Perc_2"
    Public Const Flex_Cash_DisAmt2 As String = "Cash_Discount_Amt_2"
    Public Const Flex_Cash_DisPer3 As String = "Cash_Discount_Perc_3"
    Public Const Flex_Cash_DisAmt3 As String = "Cash_Discount_Amt_3"
    Public Const Flex_Tax_Type As String = "Tax_Type"
    Public Const Flex_Tax As String = "Tax_Perc"
    Public Const Flex_TaxCode As String = "Tax_Code"
    Public Const Flex_SurCharge As String = "TaxSurCharge_Perc"
    Public Const Flex_SurChargeAmt As String = "TaxSurCharge_Amt"
    Public Const Flex_ServiceTax As String = "ServiceTax"
    Public Const Flex_ServiceTaxAmt As String = "ServiceTaxAmt"
    Public Const Flex_ServiceCharge As String = "ServiceCharge"
    Public Const Flex_ServiceCharge_Amt As String = "ServiceChargeAmt"
    Public Const Flex_TaxAmt As String = "Tax_Amt"
    Public Const Flex_Additional_Tax_Per As String = "Add_Tax_Perc"
    Public Const Flex_Additional_Tax_Amt As String = "Add_Tax_Amt"
    Public Const Flex_NetCost As String = "NetCost"
    Public Const Flex_TaxableCost As String = "TaxableCost"
    Public Const Flex_Selling As String = "Selling"
    Public Const Flex_Mrp As String = "Mrp"
    Public Const Flex_WS_Price1 As String = "WS_Price1"
    Public Const Flex_WS_Price2 As String = "WS_Price2"
    Public Const Flex_WS_Price3 As String = "WS_Price3"
    Public Const Flex_Batch_Dtl_Id As String = "BatchDtlId"
    Public Const Flex_Batch_Dtl_Id_Hq As String = "BatchDtlId_Hq"
    Public Const Flex_Batch_Sum_Id As String = "BatchSumId"
    ''' <summary>
    ''' Flex_Prv_TranId holds "PrvBatchDtlId". It shares the BatchDtlId stem with Flex_Batch_Dtl_Id
    ''' and Flex_Batch_Dtl_Id_Hq but is a separate key.
    ''' </summary>
    Public Const Flex_Prv_TranId As String = "PrvBatchDtlId"
    Public Const Flex_Stock As String = "Stock"
    Public Const Flex_ROI As String = "ROI"
    Public Const Flex_profit As String = "Profit"
    ''' <summary>
    ''' The Flex_Stax group uses "Sal_Tax_" values, which are distinct from the "Tax_Perc",
    ''' "Tax_Code" and "Tax_Amt" keys of Flex_Tax, Flex_TaxCode and Flex_TaxAmt. Each set of three
    ''' therefore keeps its own columns.
    ''' </summary>
    Public Const Flex_Stax As String = "Sal_Tax_Perc"
    Public Const Flex_STaxCode As String = "Sal_Tax_Code"
    Public Const Flex_StaxAmt As String = "Sal_Tax_Amt"
    Public Const Flex_BatchNo As String = "BatchNo"
    Public Const Flex_Expdt As String = "Exp_Date"
    Public Const Flex_PkdDt As String = "Pkd_Date"
    Public Const Flex_ExpdtFormat As String = "Exp_Date_Disp"
    Public Const Flex_PkdDtFormat As String = "Pkd_Date_Disp"
    Public Const Flex_NetAmount As String = "Net_Amt"
    Public Const Flex_ConvCode As String = "Conv_Code"
    Public Const Flex_Convtype As String = "Conv_Type"
    Public Const Flex_ConvQty As String = "Conv_Qty"
    Public Const Flex_MaxQty As String = "Max_Qty"
    Public Const Flex_SoldQty As String = "Sold_Qty"
    Public Const Flex_PriceLevelCode As String = "Price_Level_Code"
    Public Const Flex_PriceLevelName As String = "Price_Level_Name"
    ''' <summary>
    ''' This is the only value in the block that contains a space instead of an underscore. The key
    ''' is the exact text, space included.
    ''' </summary>
    Public Const Flex_ItemRemarks As String = "Item Remarks"
    Public Const Flex_CustOfferName As String = "Cust_Offer_Name"
    Public Const Flex_CustOfferSourceQty As String = "Cust_Offer_Qty"
    Public Const Flex_CustOfferFreeQty As String = "Cust_Offer_FreeQty"
    ''' <summary>
    ''' Flex_FreightAmt holds "Freight", Flex_PackingChargeAmt holds "Packing_Amt" and
    ''' Flex_OtherChargeAmt holds "Other_Amt". These string keys are unrelated to the integer slots
    ''' FlexInv_Freight (63), FlexInv_PackingCharge (64) and FlexInv_OtherCharge (65) in the invoice
    ''' block.
    ''' </summary>
    Public Const Flex_FreightAmt As String = "Freight"
    Public Const Flex_PackingChargeAmt As String = "Packing_Amt"
    Public Const Flex_OtherChargeAmt As String = "Other_Amt"
    Public Const Flex_ExciseDutyPerc As String = "Excise_Duty_Perc"
    Public Const Flex_ExciseDutyAmt As String = "Excise_Duty_Amt"
    Public Const Flex_Cess_Per As String = "Cess_Perc"
    Public Const Flex_Cess_Amt As String = "Cess_Amt"
    Public Const Flex_AddlCess_Perc As String = "Addl_Cess_Perc"
    Public Const Flex_AddlCess_Amt As String = "Addl_Cess_Amt"
    Public Const Flex_OthCess_Per As String = "Oth_Cess_Perc"
    Public Const Flex_OthCess_Amt As String = "Oth_Cess_Amt"
    Public Const Flex_FormulaID As String = "Formula_Id"
    Public Const Flex_StockClassID As String = "Stock_Class_Id"
    Public Const Flex_StockClassName As String = "Stock_Class_Name"
    Public Const Flex_Billed_Qty As String = "Billed_Qty"
    Public Const Flex_Return_Qty As String = "Return_Qty"
    Public Const Flex_Exchange_Disc_Amt As String = "Exchange_Disc_Amt"
    Public Const Flex_Min_Sell_Price As String = "Min_Selling_Price"
    Public Const Flex_DiscountableAmt As String = "Discountable_Amt"
    Public Const Flex_NonDiscountableAmt As String = "Non_Discountable_Amt"
    Public Const Flex_Addl_Price1 As String = "Addl_Price1"
    Public Const Flex_Addl_Price2 As String = "Addl_Price2"
    Public Const Flex_Tcs_Perc As String = "Tcs_Perc"
    Public Const Flex_Tcs_Amt As String = "Tcs_Amt"
    Public Const Flex_TaxIE As String = "Tax_IE"
    Public Const Flex_DecimalPoint As String = "Decimal_Point"
    Public Const Flex_ItemType As String = "Item_Type"
    Public Const Flex_MinROI As String = "Min_ROI"
    Public Const Flex_ExpConf As String = "Exp_Conf"
    Public Const Flex_BatchConf As String = "Batch_Conf"
    Public Const Flex_PkdConf As String = "Pkd_Conf"
    Public Const Flex_ConvAvail As String = "Conv_Avail"
    Public Const Flex_PriceLevelSlab As String = "Price_Level_Slab"

    Public Const Flex_Shelflife As String = "Shelf_Life"
    Public Const Flex_MinShelflife As String = "Shelf_Life_Min"
    Public Const Flex_Weighing_Scale As String = "Weighing_Scale"
    Public Const Flex_Scan_details As String = "Scan_Details"
    Public Const Flex_Allow_NegativeStock As String = "Allow_Neg_Stock"
    Public Const Flex_Allow_RateEdit As String = "Allow_Rate_Edit"
    Public Const Flex_Allow_Discount As String = "Allow_Discount"
    Public Const Flex_Allow_Loyalty As String = "Allow_Loyalty"
    Public Const Flex_MarkDeliverQty As String = "Mark_Deliv_Qty"

    Public Const Flex_Selling_Type As String = "Selling_Type"
    Public Const Flex_Offer_Details As String = "Offer_Details"
    Public Const Flex_Item_Weight As String = "Item_Weight"
    Public Const Flex_Price_Level_Details As String = "Price_Level_Details"
    Public Const Flex_Tsid As String = "Tsid"
    Public Const Flex_OtherFreeItem As String = "Other_Free_Item"
    ''' <summary>
    ''' These three constants have no As String clause, but their values are still string literals.
    ''' </summary>
    Public Const Flex_Old_Details = "Old_Details"
    Public Const Flex_Other_Details = "Other_Details"
    Public Const Flex_BookType = "BookType"

    Public Const Flex_CompCode As String = "Company_Code"
    Public Const Flex_Var_Brand_Code As String = "Var_Brand_Code"
    Public Const Flex_Var_Brand_Name As String = "Var_Brand_Name"
    Public Const Flex_Var_Style_Code As String = "Var_Style_Code"
    Public Const Flex_Var_Style_Name As String = "Var_Style_Name"
    Public Const Flex_Var_Design_Code As String = "Var_Design_Code"
    Public Const Flex_Var_Colour_Code As String = "Var_Colour_Code"
    Public Const Flex_Var_Colour_Name As String = "Var_Colour_Name"
    Public Const Flex_Var_Size_Code As String = "Var_Size_Code"
    Public Const Flex_Var_Size_Name As String = "Var_Size_Name"
    Public Const Flex_Var_Gender_Code As String = "Var_Gender_Code"
    Public Const Flex_Var_Gender_Name As String = "Var_Gender_Name"
    Public Const Flex_Var_Material_Code As String = "Var_Material_Code"
    Public Const Flex_Var_Material_Name As String = "Var_Material_Name"
    Public Const Flex_Variant_ID As String = "Variant_ID"
    Public Const Flex_Variant_Code As String = "Variant_Code"
    Public Const Flex_Variant_Conf As String = "Variant_Conf"

    Public Const Flex_SalesMan_Conf As String = "SalesMan_Conf"
    Public Const Flex_SalesMan_Code As String = "SalesMan_Code"
    Public Const Flex_SalesMan_Name As String = "SalesMan_Name"
    Public Const Flex_MarkUp As String = "MarkUp"
    Public Const Flex_MarkDown As String = "MarkDown"
    Public Const Flex_Discount_Code As String = "Discount_Code"
    Public Const Flex_HSN_Code As String = "HSN_Code"
    Public Const Flex_Serialized_Avail As String = "Serialized_Avail"
    Public Const Flex_Serial_Details As String = "Serial_Details"
    Public Const Flex_MtrConf As String = "Meter_Conf"
    ''' <summary>
    ''' Flex_LevyTaxAmt holds "LevyTax", not a name ending in _Amt. Its integer counterpart in the
    ''' invoice block is FlexInv_LevyTaxAmt at 69.
    ''' </summary>
    Public Const Flex_LevyTaxAmt As String = "LevyTax"
#End Region
    ''' <summary>
    ''' FormulaContent is declared with upper bounds 30 and 6, so it has 31 rows (0 to 30) and 7
    ''' columns (0 to 6), or 217 cells, and each cell starts as Nothing. It is public module state
    ''' shared across the project, so a value one caller writes stays visible to the next until it
    ''' is overwritten; nothing in this module clears it.
    ''' </summary>
    Public FormulaContent(30, 6) As String
    ''' <summary>
    ''' The Formula_ constants name columns 1 through 6 of FormulaContent, and column 0 has no named
    ''' constant here. For example, FormulaContent(r, Formula_CalculatedAmt) addresses column 2 of
    ''' row r, and r must be from 0 to 30 or the access throws IndexOutOfRangeException.
    ''' </summary>
    Public Const Formula_EnterValue As Integer = 1
    Public Const Formula_CalculatedAmt As Integer = 2
    Public Const Formula_EnterValue_Head As Integer = 3
    Public Const Formula_CalculatedAmt_Head As Integer = 4
    Public Const Formula_Value_Head As Integer = 5
    ''' <summary>
    ''' Formula_Perc_Head is 6, which equals the array's upper column bound. Adding another named
    ''' column would also require raising FormulaContent's second bound.
    ''' </summary>
    Public Const Formula_Perc_Head As Integer = 6
End Module
