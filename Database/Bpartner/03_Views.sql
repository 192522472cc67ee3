-- Bpartner: views over the tables, giving the columns the programs read from them.
-- The accounts ledgers by code and name, as the settlement sheet joins the vouchers' ledgers.
CREATE VIEW [dbo].[Mast_Ledger] AS
SELECT Ledger_Code, Ledger_Name FROM [dbo].[Mast_Acc_Ledger]
GO
CREATE VIEW [dbo].[View_Acc_Pending_Sales] AS
SELECT b.*,
  h.[Bill_Date] AS [Bill_date]
FROM [dbo].[Tran_Paym_Dtl] b
INNER JOIN [dbo].[Tran_Sales_Head] h ON h.[Bill_No] = b.[Bill_Paym_Tran_No] AND b.[Bill_Paym_Tran_Type] = 15
GO
CREATE VIEW [dbo].[View_Agent] AS
SELECT b.*,
  CAST(NULL AS varchar(250)) AS [Agent_Group_Name]
FROM [dbo].[Mast_Agent] b
GO
CREATE VIEW [dbo].[View_Agent_Group] AS
SELECT b.*,
  CAST(NULL AS varchar(250)) AS [Agent_Group_Name]
FROM [dbo].[Mast_Agent] b
GO
CREATE VIEW [dbo].[View_Bill_Payment] AS
SELECT b.*,
  CAST(NULL AS decimal(18,3)) AS [Bill_Void_qty]
FROM [dbo].[Tran_Paym_Dtl] b
GO
-- The tenders of one payment (Bill_Paym_No) side by side, as the payment, expense, income and chit reports read them.
CREATE VIEW [dbo].[View_Payment_Payment] AS
SELECT Bill_Paym_No,
  sum(case when Bill_Paym_TenderType = 1 then Bill_Paym_Amount else 0 end) AS [Cash],
  sum(case when Bill_Paym_TenderType = 2 then Bill_Paym_Amount else 0 end) AS [Cheque],
  sum(case when Bill_Paym_TenderType = 4 then Bill_Paym_Amount else 0 end) AS [CreditCard],
  sum(case when Bill_Paym_TenderType = 5 then Bill_Paym_Amount else 0 end) AS [Coupon],
  sum(case when Bill_Paym_TenderType = 11 then Bill_Paym_Amount else 0 end) AS [RTGS],
  sum(case when Bill_Paym_TenderType = 12 then Bill_Paym_Amount else 0 end) AS [NEFT],
  sum(case when Bill_Paym_TenderType = 14 then Bill_Paym_Amount else 0 end) AS [Wallet],
  max(case when Bill_Paym_TenderType = 2 then Bill_Paym_Ref_Name end) AS [ChqBankName],
  max(case when Bill_Paym_TenderType = 2 then Bill_Paym_Ref_Date end) AS [ChqDate],
  max(case when Bill_Paym_TenderType = 2 then Bill_Paym_Ref_Number end) AS [ChqNo],
  max(case when Bill_Paym_TenderType = 4 then Bill_Paym_Ref_Number end) AS [CardNo]
FROM [dbo].[Tran_Paym_Dtl] GROUP BY Bill_Paym_No
GO
CREATE VIEW [dbo].[View_ChitReceipt_Payment] AS
SELECT * FROM [dbo].[View_Payment_Payment]
GO
CREATE VIEW [dbo].[View_Customer] AS
SELECT b.*,
  CAST(NULL AS bigint) AS [Branch_Code]
FROM [dbo].[Mast_Customer] b
GO
CREATE VIEW [dbo].[View_Damage_Pending] AS
SELECT b.*,
  CAST(NULL AS varchar(100)) AS [Item_id],
  CAST(NULL AS varchar(250)) AS [Item_Name]
FROM [dbo].[tran_damage_head] b
GO
CREATE VIEW [dbo].[View_Distributor] AS
SELECT b.*
FROM [dbo].[Mast_Distributor] b
GO
CREATE VIEW [dbo].[View_Expense_Voucher] AS
SELECT * FROM [dbo].[View_Payment_Payment]
GO
CREATE VIEW [dbo].[View_Income_Voucher] AS
SELECT * FROM [dbo].[View_Payment_Payment]
GO
CREATE VIEW [dbo].[View_Item_Category_List] AS
SELECT b.*
FROM [dbo].[Mast_Item] b
GO
CREATE VIEW [dbo].[View_item_variant_Dtl] AS
SELECT b.*,
  j1.[brand_name] AS [Brand_Name],
  CAST(NULL AS varchar(250)) AS [Style_Name],
  CAST(NULL AS varchar(250)) AS [Colour_Name],
  CAST(NULL AS varchar(250)) AS [Size_Name],
  CAST(NULL AS varchar(250)) AS [Gender_Name],
  CAST(NULL AS varchar(250)) AS [Material_Name]
FROM [dbo].[Mast_Item_Variant_Dtl] b
LEFT JOIN [dbo].[Mast_Brand] j1 ON j1.[brand_code] = b.[Var_Brand_Code]
GO
CREATE VIEW [dbo].[View_ItemKitchen] AS
SELECT b.*
FROM [dbo].[Mast_Item] b
GO
CREATE VIEW [dbo].[View_Offer_Eligible] AS
SELECT b.*
FROM [dbo].[Mast_Offer_Head] b
GO
CREATE VIEW [dbo].[View_Offer_Issue] AS
SELECT b.*
FROM [dbo].[Mast_Offer_Issue] b
GO
CREATE VIEW [dbo].[View_Offer_Mast_Item] AS
SELECT b.*
FROM [dbo].[Mast_Item] b
GO
CREATE VIEW [dbo].[View_Offer_MonthlyRation] AS
SELECT b.*
FROM [dbo].[Mast_Offer_Head] b
GO
CREATE VIEW [dbo].[View_Offer_Product] AS
SELECT b.*
FROM [dbo].[Mast_Offer_Product] b
GO
CREATE VIEW [dbo].[View_Offer_Product_Exception] AS
SELECT b.*
FROM [dbo].[Mast_Offer_Product] b
GO
CREATE VIEW [dbo].[View_Offer_Promotion_Type] AS
SELECT b.*
FROM [dbo].[Mast_Offer_Head] b
GO
-- The tenders of each sales return (payment transaction type 27) side by side, as the sales return reports read them.
CREATE VIEW [dbo].[View_SalRet_Payment] AS
SELECT Bill_Paym_Tran_No AS [SalRet_Paym_Tran_No],
  sum(case when Bill_Paym_TenderType = 1 then Bill_Paym_Amount else 0 end) AS [Cash],
  sum(case when Bill_Paym_TenderType = 3 then Bill_Paym_Amount else 0 end) AS [Credit],
  sum(case when Bill_Paym_TenderType = 13 then Bill_Paym_Amount else 0 end) AS [CreditNote]
FROM [dbo].[Tran_Paym_Dtl] WHERE Bill_Paym_Tran_Type = 27 GROUP BY Bill_Paym_Tran_No
GO
CREATE VIEW [dbo].[View_ScrapRet_Payment] AS
SELECT b.*
FROM [dbo].[Tran_Paym_Dtl] b
GO
CREATE VIEW [dbo].[view_tax] AS
SELECT b.*
FROM [dbo].[Mast_Tax] b
GO
-- The touch till's bills (pending 1: paid, Tran_Sales_*) and its open tickets (pending 0, Tran_Ticket_*),
-- which the session settlement adds up.
CREATE VIEW [dbo].[View_Ticket_Dtl] AS
SELECT b.[Bill_no] AS [Bill_No], b.[Bill_Qty] AS [Bill_Qty], b.[Bill_Net_Amt] AS [Bill_Net_Amt], CAST(1 AS decimal(18,3)) AS [pending],
  b.[Bill_Formula_Id] AS [Bill_Formula_Id], b.[Bill_Vat_Amt] AS [Bill_Vat_Amt], b.[Bill_Selling] AS [Bill_Selling],
  b.[Bill_Basic_Amt] AS [Bill_Basic_Amt], b.[Bill_Item_Code] AS [Bill_Item_Code]
FROM [dbo].[Tran_Sales_Dtl] b
UNION ALL
SELECT b.[Bill_no], b.[Bill_Qty], b.[Bill_Net_Amt], CAST(0 AS decimal(18,3)), b.[Bill_Formula_Id], b.[Bill_Vat_Amt], b.[Bill_Selling],
  b.[Bill_Basic_Amt], b.[Bill_Item_Code]
FROM [dbo].[Tran_Ticket_Dtl] b
GO
CREATE VIEW [dbo].[View_Ticket_Head] AS
SELECT b.[Bill_no] AS [Bill_No], b.[Bill_Net_Amt] AS [Bill_Net_Amt], b.[Bill_Basic_Amt] AS [Bill_Basic_Amt],
  b.[Bill_Item_Disc_Amt] AS [Bill_Item_Disc_Amt], b.[Bill_Cash_Disc1_Amt] AS [Bill_Cash_Disc1_Amt], b.[Bill_SrvTax_Amt] AS [Bill_SrvTax_Amt],
  b.[Bill_SrvChrg_Amt] AS [Bill_SrvChrg_Amt], b.[Bill_Round_Off_Amt] AS [Bill_Round_Off_Amt], CAST(1 AS decimal(18,3)) AS [pending],
  b.[User_Id] AS [User_Id], CAST(0 AS decimal(18,3)) AS [Bill_Item_Disc_Perc], b.[Bill_Date] AS [Bill_Date]
FROM [dbo].[Tran_Sales_Head] b
UNION ALL
SELECT b.[Bill_no], b.[Bill_Net_Amt], b.[Bill_Basic_Amt], b.[Bill_Item_Disc_Amt], b.[Bill_Cash_Disc1_Amt], b.[Bill_SrvTax_Amt],
  b.[Bill_SrvChrg_Amt], b.[Bill_Round_Off_Amt], CAST(0 AS decimal(18,3)), b.[User_Id], b.[Bill_Item_Disc_Perc], b.[Bill_Date]
FROM [dbo].[Tran_Ticket_Head] b
GO
CREATE VIEW [dbo].[Vw_Item_Variant_Dist] AS
SELECT b.*
FROM [dbo].[Mast_Item_Variant_Dtl] b
GO
-- The age in days of each batch line (the current stock report's StockAge, joined on the line's code).
CREATE VIEW [dbo].[Vw_Batch_Stock_Age] AS
SELECT d.[BatchDtl_Code] AS [Max_BatchDtl_Code], datediff(day, d.[BatchDtl_Tran_Dt], getdate()) AS [StockAge]
FROM [dbo].[Mast_Item_Batch_Dtl] d
GO
-- The stock update's head and lines under the names the stock update report reads (Stkupdt_Date, Stkupdt_Comp,
-- Stkupdt_Batch_Code beside the DorrevikUpdt_ names of the same columns).
CREATE VIEW [dbo].[Tran_Stkupdt_Head] AS
SELECT h.*, h.[DorrevikUpdt_Date] AS [Stkupdt_Date], h.[DorrevikUpdt_Comp] AS [Stkupdt_Comp]
FROM [dbo].[Tran_DorrevikUpdt_Head] h
GO
CREATE VIEW [dbo].[Tran_Stkupdt_Dtl] AS
SELECT d.*, d.[DorrevikUpdt_Batch_Code] AS [Stkupdt_Batch_Code]
FROM [dbo].[Tran_DorrevikUpdt_Dtl] d
GO
