''' <summary>
''' Defines three nested enumerations with fixed integer values: transaction kinds, the kind of
''' document a transaction is built from, and a yes/no flag. The class has no other members. The
''' enums are reached through the class, for example ClsTransaction.Transaction.nt_sales.
''' </summary>
Public Class ClsTransaction
    ''' <summary>
    ''' Every member has an explicit value, so the numbers do not follow declaration order. Each
    ''' value is used once. Values 2, 4 to 10, 12 to 14, 26, 35, 36, 40, 56, 125 and 126 are
    ''' unassigned. Converting one of these gaps to Transaction with CType gives an unnamed value,
    ''' not an error. Changing a number changes what every integer already converted to or from that
    ''' member means, while reordering lines changes nothing.
    ''' </summary>
    Public Enum Transaction
        ''' <summary>
        ''' Zero is also the default value of any uninitialized Transaction variable or field, so an
        ''' unset value reads as Nt_None.
        ''' </summary>
        Nt_None = 0
        Nt_Brand = 1
        Nt_Master_Major_Cat = 3
        Nt_Master_Item = 11
        Nt_Receipt_Note = 70
        Nt_Purchase = 16
        Nt_Purchase_Return = 28
        Nt_Sales_Delivery_Note = 71
        ''' <summary>
        ''' Visual Basic names are case-insensitive, so Nt_Sales and NT_SALES refer to this same
        ''' member with value 15.
        ''' </summary>
        nt_sales = 15
        Nt_Sales_Return = 27
        Nt_Wastage_entry = 37
        Nt_StockUpdate = 19
        Nt_StockTransferIn = 29
        Nt_StockTransferOut = 30
        Nt_OpeningStock = 18
        Nt_BarCodePrint = 17
        Nt_SellingPrice_Update = 20
        Nt_CustomerReceipt = 21
        Nt_DistributorPayment = 22
        Nt_DueReceipt = 23
        Nt_LoylatyManagement = 24
        Nt_LoylatyRedeem = 31
        Nt_Repack = 32
        Nt_BankMaster = 25
        Nt_Expenses = 33
        Nt_Income = 34
        Nt_ChitManagement = 38
        Nt_ChitReceipt = 39
        Nt_CashBook_Entry = 41
        Nt_BankBook_Entry = 42
        Nt_Journal_Entry = 43
        Nt_Variant_Brand_Master = 44
        Nt_Variant_Style_Master = 45
        Nt_Variant_Colour_Master = 46
        Nt_Variant_Size_Master = 47
        Nt_Item_Vs_Variant_Master = 48
        Nt_Home_Delivery = 49
        Nt_Reorder = 50
        Nt_PurchaseOrder = 51
        Nt_Dist_Vs_Item_Master = 52
        Nt_StockTransferLocation = 53
        Nt_StockSplit = 54
        Nt_Purchase_Acknowledgement = 55
        Nt_AutoFix_Selling = 57
        Nt_Repack_scheduler = 58
        Nt_IndentRequest = 59
        Nt_voucher_Entry = 60
        Nt_Contra = 61
        Nt_Price_Level = 62
        Nt_Sales_Estimate = 63
        Nt_LoylatyRedeem_Bill_Discount = 64
        Nt_LoylatyBonus = 65
        Nt_Ledger_Opening_Balance = 66
        Nt_WeighingScale_DataUpload = 67
        Nt_WeighingScale_DataUpload_Config = 68
        Nt_Offer_Master = 69
        Nt_Cheque_Book = 72
        Nt_Batch_Status = 73
        Nt_StockCombo = 74
        Nt_Price_Confirm = 75
        Nt_Distributor_Target = 76
        Nt_Email_Settings = 77
        Nt_BulkUpdate = 78
        Nt_JobCard_Creation = 79
        Nt_Jobcard_Billing = 80
        Nt_Engineer_Master = 81
        Nt_SrvType_Master = 82
        Nt_SrvStatus = 83
        Nt_TOT = 84
        Nt_Repack_AutoFix_Selling = 85
        Nt_Tender_Master = 86
        Nt_Export_Import = 87
        Nt_Item_Uom = 88
        Nt_Item_Vs_Uom = 89
        Nt_Wallet_Master = 90
        Nt_Agent_Master = 91
        Nt_Transport_Master = 92
        Nt_Lr_Entry = 93
        Nt_Lr_Pickup = 94
        Nt_Lr_Receiving = 95
        Nt_Item_Vs_Schedule = 96
        Nt_Item_Schelude_Upload = 97
        Nt_Item_SalesMan_Commission = 98
        Nt_Dist_Acc_Dtl = 99
        Nt_Item_Slab = 100
        Nt_Variant_Gender_Master = 101
        Nt_Variant_Material_Master = 102
        Nt_Material_Issue = 103
        Nt_Material_Receipt = 104
        Nt_Serialized_Type_Master = 105
        Nt_Serial_In = 106
        Nt_Serial_Out = 107
        Nt_Restaurant = 108
        Nt_Master_Steward = 109
        Nt_Master_KitchenNote = 110
        Nt_Master_Kitchen = 111
        Nt_Master_Table = 112
        Nt_Master_Discount = 113
        Nt_Agent_Payment = 114
        Nt_Item_Stock_Ledger = 115
        Nt_Item_Vs_Kitchen_Note = 116
        Nt_Cheque_Deposit = 117
        Nt_Receipe_Master = 118
        Nt_Recipe_Item_Dtl = 119
        Nt_Production_Plan = 120
        Nt_Bom_Issue = 121
        Nt_Gift_voucher_Master = 122
        Nt_Gift_Voucher_Creation = 123
        Nt_Gift_voucher_Issue = 124
        Nt_PickList = 127
        Nt_Bom_Finished_Goods = 128
        Nt_Gondola_Management = 129
        Nt_Sales_Order = 130
        Nt_Damage_stock_Entry = 131
        Nt_Item_Statistics = 132
        Nt_Scrap_Return = 133
        Nt_Return_Request = 134
        Nt_BatchWise_Eancode = 135
        Nt_Item_Vs_Tradable = 136
        Nt_Bank_Vs_AccountType = 137
        Nt_Bank_Upload_Config = 138
        Nt_BankTran_Upload_Data = 139
        Nt_ExpenseEntry_out = 140
        Nt_Cheque_Bounce = 141
        Nt_PRR_Report = 142
        Nt_Outstanding_Approval = 143
        Nt_Gstr2_Reconcilation = 144
        Nt_Dist_Item_Offer = 145
        Nt_Item_Vs_Variant_Size = 146
        Nt_Item_DisplayOrder = 147
        Nt_Variant_Inward = 148
        Nt_Excise_Register = 149
        ''' <summary>
        ''' This member lacks the Nt_ prefix but belongs to the same numbering. It sits at 150,
        ''' between 149 and 151.
        ''' </summary>
        Inventory = 150
        Nt_Sto_Transport_Entry = 151
        Nt_StockAllocation = 152
    End Enum
  ''' <summary>
  ''' Values here run without gaps from 0 to 9. Nt_None = 0 is the default for an unset field of
  ''' this type. These numbers are separate from Transaction, so Nt_FromPurchase = 1 and
  ''' Transaction.Nt_Purchase = 16 are unrelated values.
  ''' </summary>
  Public Enum FromTransaction
        Nt_None = 0
        Nt_FromPurchase = 1
        Nt_FromStockTransferOut = 2
        Nt_FromPurchaseOrder = 3
        Nt_FromReceiptNote = 4
        Nt_FromDeliveryNote = 5
        Nt_FromEstimate = 6
        Nt_FromSales = 7
        Nt_FromSalesOrder = 8
        Nt_FromReturnRequest = 9
    End Enum
    ''' <summary>A yes/no setting of Mast_Config as its value (Cfg_Show_Floor ...).</summary>
    Public Enum CustomFieldBool
        ''' <summary>
        ''' Fb_No = 0 is the default of an unset CustomFieldBool. Converting a stored 0 or 1 yields
        ''' No or Yes. Any other integer converts without error to an unnamed value that equals
        ''' neither member.
        ''' </summary>
        Fb_No = 0
        Fb_Yes = 1
    End Enum
End Class
