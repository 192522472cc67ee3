-- Bpartner_Hq: transaction, outstanding, notification and scratch tables, with the columns the programs read and write.
CREATE TABLE [dbo].[Notify_Transaction] (
  [Notify_Action_Taken] int NULL,
  [Notify_Status] varchar(250) NULL,
  [Notify_Tran_Type] varchar(250) NULL,
  [Notify_Tran_No] bigint NULL,
  [Notify_Outlet_Code] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Oms_Notify_transaction] (
  [Notify_To_Outlet_Code] bigint NULL,
  [Notify_Action_Taken] int NULL,
  [Notify_Tran_Type] varchar(250) NULL,
  [Notify_Tran_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Notify_Status] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_IndentReq_Dtl] (
  [IndReq_Source_Branch_Code] bigint NULL,
  [IndReq_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Notify_Tran_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_IndentReq_Head] (
  [IndReq_Source_Branch_Code] bigint NULL,
  [IndReq_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_PurcOrd_Dtl] (
  [PurOrd_Source_Branch_Code] bigint NULL,
  [PurOrd_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Notify_Tran_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_PurcOrd_Head] (
  [PurOrd_Source_Branch_Code] bigint NULL,
  [PurOrd_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_PurcRet_Dtl] (
  [PurRet_Source_Branch_Code] bigint NULL,
  [PurRet_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Notify_Tran_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_PurcRet_Head] (
  [PurRet_Source_Branch_Code] bigint NULL,
  [PurRet_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_Sales_Dtl] (
  [Bill_Source_Branch_Code] bigint NULL,
  [Bill_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Notify_Tran_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_Sales_Head] (
  [Bill_Source_Branch_Code] bigint NULL,
  [Bill_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_STO_Dtl] (
  [Sto_Source_Branch_Code] bigint NULL,
  [Sto_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Notify_Tran_No] bigint NULL,
  [Sto_Sno] int NULL,
  [Sto_Item_Code] bigint NULL,
  [Sto_Qty] decimal(18,3) NULL,
  [Sto_Cost] decimal(18,3) NULL,
  [Sto_Net_Amt] decimal(18,3) NULL,
  [Sto_Batch_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_STO_Head] (
  [Sto_Source_Branch_Code] bigint NULL,
  [Sto_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Sto_Branch_Code] bigint NULL,
  [Sto_Ref_No] bigint NULL,
  [Sto_Date] datetime NULL,
  [Sto_Net_Amt] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_Sales_Dtl] (
  [Bill_No] bigint NULL,
  [Bill_Basic_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc1_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc2_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc2_Amt] decimal(18,3) NULL,
  [Bill_Vat_Amt] decimal(18,3) NULL,
  [Bill_Net_Amt] decimal(18,3) NULL,
  [Bill_Vat_Perc] decimal(18,3) NULL,
  [Bill_Void_Qty] decimal(18,3) NULL,
  [Bill_Selling] decimal(18,3) NULL,
  [Bill_Item_Code] bigint NULL,
  [Bill_Comp] int NULL,
  [Bill_Loca] int NULL,
  [Bill_Cess_Rate] decimal(18,3) NULL,
  [Bill_Cess_Amt] decimal(18,3) NULL,
  [Bill_Sno] int NULL,
  [Bill_Levy_Amt] decimal(18,3) NULL,
  [Bill_Split_Bno_Pk] bigint NULL,
  [Bill_Exchange_amt] decimal(18,3) NULL,
  [Bill_Outlet_Code] bigint NULL,
  [Bill_Batch_Code] bigint NULL,
  [Bill_Date] datetime NULL,
  [Bill_Book_Type] int NULL,
  [Bill_Qty] decimal(18,3) NULL,
  [Bill_Free_Qty] decimal(18,3) NULL,
  [Bill_Profit_Amt] decimal(18,3) NULL,
  [Bill_Void_Amt] decimal(18,3) NULL,
  [Bill_Item_Name] varchar(250) NULL,
  [Bill_Taxable_PurcAmt] decimal(18,3) NULL,
  [Bill_Mrp] decimal(18,3) NULL,
  [Bill_Item_Disc_Perc] decimal(18,3) NULL,
  [Bill_Item_Disc2_Perc] decimal(18,3) NULL,
  [Bill_Sgst_Amt] decimal(18,3) NULL,
  [Bill_cgst_Amt] decimal(18,3) NULL,
  [Bill_Formula_Id] bigint NULL,
  [Bill_SrvTax_Amt] decimal(18,3) NULL,
  [Bill_SrvChrg_Amt] decimal(18,3) NULL,
  [Bill_Packing_Amt] decimal(18,3) NULL,
  [Bill_Freight_Amt] decimal(18,3) NULL,
  [Bill_TCS_Amt] decimal(18,3) NULL,
  [Bill_Cess_Perc] decimal(18,3) NULL,
  [Bill_To_Branch_Code] bigint NULL,
  [Bill_OthCess_Amt] decimal(18,3) NULL,
  [Bill_Price_DiffAmt] decimal(18,3) NULL,
  [Bill_is_Compliment] int NULL,
  [Bill_Pl_Code] bigint NULL,
  [Bill_Is_Void] int NULL,
  [Bill_Mast_Selling] decimal(18,3) NULL,
  [Bill_Ord_No] bigint NULL,
  [Bill_Taxable_Selling] decimal(18,3) NULL,
  [Bill_Cust_Offer] varchar(250) NULL,
  [Bill_Offer_Code] bigint NULL,
  [Bill_OthCess_Perc] decimal(18,3) NULL,
  [Bill_Conv_Code] bigint NULL,
  [Bill_Conv_Qty] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_Sales_Head] (
  [Bill_Date] datetime NULL,
  [Bill_AccVouc_No] bigint NULL,
  [Bill_No] bigint NULL,
  [Bill_Cust_Code] bigint NULL,
  [Bill_Ref_No] bigint NULL,
  [Ctr_Code] varchar(250) NULL,
  [Bill_Split_Bno_Pk] bigint NULL,
  [Bill_Net_Amt] decimal(18,3) NULL,
  [Bill_Book_Type] int NULL,
  [Bill_Type] int NULL,
  [Bill_Order_Type] int NULL,
  [Bill_Time] datetime NULL,
  [Bill_Status] int NULL,
  [User_Id] varchar(100) NULL,
  [Bill_Paym_Type] varchar(250) NULL,
  [Bill_Outlet_Code] bigint NULL,
  [Bill_Cash_Amt] decimal(18,3) NULL,
  [Bill_Cheque_Amt] decimal(18,3) NULL,
  [Bill_Credit_Amt] decimal(18,3) NULL,
  [Bill_Card_Amt] decimal(18,3) NULL,
  [Bill_Coupon_Amt] decimal(18,3) NULL,
  [Bill_Due_Amt] decimal(18,3) NULL,
  [Bill_Basic_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc2_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc1_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc2_Amt] decimal(18,3) NULL,
  [Bill_Redeem_Dis_amt] decimal(18,3) NULL,
  [Bill_Exchange_amt] decimal(18,3) NULL,
  [Bill_Vat_Amt] decimal(18,3) NULL,
  [Bill_Round_Off_Amt] decimal(18,3) NULL,
  [Bill_Paym_SrvChrg_Amt] decimal(18,3) NULL,
  [Bill_Profit_Amt] decimal(18,3) NULL,
  [Bill_Total_Qty] decimal(18,3) NULL,
  [Bill_Prefix] int NULL,
  [Bill_Cess_Amt] decimal(18,3) NULL,
  [Bill_AddlCess_Amt] decimal(18,3) NULL,
  [Bill_SrvTax_Amt] decimal(18,3) NULL,
  [Bill_SrvChrg_Amt] decimal(18,3) NULL,
  [Bill_Packing_Amt] decimal(18,3) NULL,
  [Bill_Freight_Amt] decimal(18,3) NULL,
  [Bill_TCS_Amt] decimal(18,3) NULL,
  [Bill_Price_DiffAmt] decimal(18,3) NULL,
  [Bill_Cust_Offer] varchar(250) NULL,
  [Bill_Conv_Code] bigint NULL,
  [Bill_Conv_Qty] decimal(18,3) NULL,
  [Bill_Pl_Code] bigint NULL,
  [Bill_Invoice_Type] int NULL,
  [Bill_Offline_Status] int NULL,
  [Bill_Offer_Code] bigint NULL,
  [Bill_Cust_Name] varchar(250) NULL,
  [Bill_Loca] int NULL,
  [Bill_Cash_Disc1_Perc] decimal(18,3) NULL,
  [Bill_OthCess_Amt] decimal(18,3) NULL,
  [Bill_is_Compliment] int NULL,
  [Bill_SrvChrg_Perc] decimal(18,3) NULL,
  [Bill_is_Printed] int NULL,
  [Bill_Steward_Code] bigint NULL,
  [Bill_Comp] int NULL,
  [Bill_Cash_Disc2_Perc] decimal(18,3) NULL,
  [Bill_Paym_Cash_Return] decimal(18,3) NULL,
  [Bill_Paym_Cash_Tender] decimal(18,3) NULL,
  [Bill_Table_No] bigint NULL,
  [Bill_SrvTax_Perc] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_Stock_Ledger] (
  [Stkled_Tran_Dt] datetime NULL,
  [Stkled_Item_code] bigint NULL,
  [StkLed_BatchDtl_Code] bigint NULL,
  [StkLed_Tran_Type] int NULL,
  [Stkled_Qty] decimal(18,3) NULL,
  [Stkled_Comp] int NULL,
  [Stkled_Loca] int NULL,
  [StkLed_Tran_No] bigint NULL,
  [StkLed_Tran_Slno] varchar(250) NULL,
  [StkLed_Outlet_Code] bigint NULL
)
GO
