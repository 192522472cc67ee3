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
-- A sales bill's payment session, one row per bill and session, as the session reports join it to a bill
-- (Bill_Paym_Tran_no = Bill_No): the tender lines of a bill and the receipts numbered like it stay out.
CREATE VIEW [dbo].[View_Bill_Payment] AS
SELECT b.[Bill_Paym_Tran_No] AS [Bill_Paym_Tran_No], b.[Bill_Paym_Sess_Code] AS [Bill_Paym_Sess_Code]
FROM [dbo].[Tran_Paym_Dtl] b
WHERE b.[Bill_Paym_Tran_Type] = 15
GROUP BY b.[Bill_Paym_Tran_No], b.[Bill_Paym_Sess_Code]
GO
-- The tenders of one payment (Bill_Paym_No) side by side, and the ledger of its bank tender (cheque, NEFT ...), as the payment, expense, income and chit reports read them.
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
  max(case when Bill_Paym_TenderType = 4 then Bill_Paym_Ref_Number end) AS [CardNo],
  max(case when Bill_Paym_TenderType <> 1 then Bill_Paym_Ledger end) AS [Bill_Paym_Ledger]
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
-- The damage lines not yet returned (DmgEnt_Item_Status 0 is returned), each under its line's distributor (a return
-- request's head has none), with the item.
CREATE VIEW [dbo].[View_Damage_Pending] AS
SELECT h.DmgEnt_No, h.DmgEnt_Ref_No, h.DmgEnt_Date, h.DmgEnt_Comp, d.DmgEnt_Item_Code, i.Item_Id, i.Item_Name, d.DmgEnt_Qty, d.DmgEnt_Mrp, d.DmgEnt_Net_Amt,
  CASE WHEN isnull(d.DmgEnt_Dist_Code, 0) = 0 THEN h.DmgEnt_Dist_Code ELSE d.DmgEnt_Dist_Code END AS DmgEnt_Dist_Code
FROM [dbo].[Tran_Damage_Head] h
INNER JOIN [dbo].[Tran_Damage_Dtl] d ON d.DmgEnt_No = h.DmgEnt_No
INNER JOIN [dbo].[Mast_Item] i ON i.Item_Code = d.DmgEnt_Item_Code
WHERE isnull(d.DmgEnt_Item_Status, 1) <> 0
GO
CREATE VIEW [dbo].[View_Distributor] AS
SELECT b.*,
  CAST(NULL AS bigint) AS [Branch_Code]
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
-- The offers the touch till's Cls_Offers reads: each active offer head with its happy days and hours (View_Offer_Eligible),
-- its kinds (View_Offer_Promotion_Type: BILL for a bill range, else its products' Offer_On), its product rows with their
-- kind and category level (View_Offer_Product; a category or variant row names the code of its sub-product) and its
-- exception rows (View_Offer_Product_Exception), and the monthly ration offers.
CREATE VIEW [dbo].[View_Offer_Eligible] AS
SELECT b.*, d.[Off_SD_Days], d.[Off_SD_Status], s.[Off_SH_From_Time], s.[Off_SH_To_Time]
FROM [dbo].[Mast_Offer_Head] b
LEFT JOIN [dbo].[Mast_Offer_Schedule_Days] d ON d.[Off_SD_Offer_Code] = b.[Off_Head_Code]
LEFT JOIN [dbo].[Mast_Offer_Schedule_Hours] s ON s.[Off_SH_Offer_Code] = b.[Off_Head_Code]
WHERE b.[Off_Head_Status] = 1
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
SELECT DISTINCT i.[Off_Iss_Offer_Code] AS [Offer_MonthlyRation_Code]
FROM [dbo].[Mast_Offer_Issue] i
INNER JOIN [dbo].[Mast_Offer_Head] b ON b.[Off_Head_Code] = i.[Off_Iss_Offer_Code] AND b.[Off_Head_Status] = 1
WHERE i.[Off_Iss_Offer_Satisfied] = 'MON RATION'
GO
CREATE VIEW [dbo].[View_Offer_Product] AS
SELECT p.[Off_Pro_Offer_Code], p.[Off_Pro_Offer_Sl_No], isnull(s.[Off_SubPro_Item_Code], p.[Off_Pro_Item_Code]) AS [Off_Pro_Item_Code],
  p.[Off_Pro_Offer_On], p.[Off_Pro_Offer_Based_On], p.[Off_Pro_Offer_Condition], p.[Off_Pro_Offer_Start_Value],
  p.[Off_Pro_Offer_End_Value], p.[Off_Pro_Offer_Exception], upper(p.[Off_Pro_Offer_On]) AS [type],
  isnull(s.[Off_SubPro_Category_Id], 0) AS [Off_SubPro_Category_Id]
FROM [dbo].[Mast_Offer_Product] p
LEFT JOIN [dbo].[Mast_Offer_Sub_Product] s ON s.[Off_SubPro_Offer_Code] = p.[Off_Pro_Offer_Code] AND s.[Off_SubPro_Sub_Code] = p.[Off_Pro_Item_Code]
WHERE p.[Off_Pro_Offer_Exception] = 0
GO
CREATE VIEW [dbo].[View_Offer_Product_Exception] AS
SELECT p.[Off_Pro_Offer_Code], isnull(s.[Off_SubPro_Item_Code], 0) AS [Off_Pro_Cat_Code],
  CASE WHEN s.[Off_SubPro_Item_Code] IS NULL THEN p.[Off_Pro_Item_Code] ELSE 0 END AS [Off_Pro_Item_Code],
  isnull(s.[Off_SubPro_Category_Id], 0) AS [Off_SubPro_Category_Id]
FROM [dbo].[Mast_Offer_Product] p
LEFT JOIN [dbo].[Mast_Offer_Sub_Product] s ON s.[Off_SubPro_Offer_Code] = p.[Off_Pro_Offer_Code] AND s.[Off_SubPro_Sub_Code] = p.[Off_Pro_Item_Code]
WHERE p.[Off_Pro_Offer_Exception] = 1
GO
CREATE VIEW [dbo].[View_Offer_Promotion_Type] AS
SELECT DISTINCT [Off_Bill_Offer_Code] AS [Offer_Promotion_Type_Code], 'BILL' AS [Offer_Type]
FROM [dbo].[Mast_Offer_Bill]
UNION
SELECT DISTINCT [Off_Pro_Offer_Code], upper([Off_Pro_Offer_On])
FROM [dbo].[Mast_Offer_Product] WHERE [Off_Pro_Offer_Exception] = 0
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
SELECT Bill_Paym_Tran_No AS [ScrRet_Paym_Tran_No],
  sum(case when Bill_Paym_TenderType = 1 then Bill_Paym_Amount else 0 end) AS [Cash],
  sum(case when Bill_Paym_TenderType = 3 then Bill_Paym_Amount else 0 end) AS [Credit],
  sum(case when Bill_Paym_TenderType = 13 then Bill_Paym_Amount else 0 end) AS [CreditNote]
FROM [dbo].[Tran_Paym_Dtl] WHERE Bill_Paym_Tran_Type = 133 GROUP BY Bill_Paym_Tran_No
GO
CREATE VIEW [dbo].[view_tax] AS
SELECT b.*
FROM [dbo].[Mast_Tax] b
GO
-- The touch till's bills (pending 1: paid, Tran_Sales_*) and its open tickets (pending 0, Tran_Ticket_*),
-- which the session settlement adds up; a line's void quantity and item discount (100: complimented) are its own.
CREATE VIEW [dbo].[View_Ticket_Dtl] AS
SELECT b.[Bill_no] AS [Bill_No], b.[Bill_Qty] AS [Bill_Qty], b.[Bill_Net_Amt] AS [Bill_Net_Amt], CAST(1 AS decimal(18,3)) AS [pending],
  b.[Bill_Formula_Id] AS [Bill_Formula_Id], b.[Bill_Vat_Amt] AS [Bill_Vat_Amt], b.[Bill_Selling] AS [Bill_Selling],
  b.[Bill_Basic_Amt] AS [Bill_Basic_Amt], b.[Bill_Item_Code] AS [Bill_Item_Code], b.[Bill_Void_Qty] AS [Bill_Void_Qty],
  b.[Bill_Item_Disc_Perc] AS [Bill_Item_Disc_Perc]
FROM [dbo].[Tran_Sales_Dtl] b
UNION ALL
SELECT b.[Bill_no], b.[Bill_Qty], b.[Bill_Net_Amt], CAST(0 AS decimal(18,3)), b.[Bill_Formula_Id], b.[Bill_Vat_Amt], b.[Bill_Selling],
  b.[Bill_Basic_Amt], b.[Bill_Item_Code], b.[Bill_Void_Qty], b.[Bill_Item_Disc_Perc]
FROM [dbo].[Tran_Ticket_Dtl] b
GO
CREATE VIEW [dbo].[View_Ticket_Head] AS
SELECT b.[Bill_no] AS [Bill_No], b.[Bill_Net_Amt] AS [Bill_Net_Amt], b.[Bill_Basic_Amt] AS [Bill_Basic_Amt],
  b.[Bill_Item_Disc_Amt] AS [Bill_Item_Disc_Amt], b.[Bill_Cash_Disc1_Amt] AS [Bill_Cash_Disc1_Amt], b.[Bill_SrvTax_Amt] AS [Bill_SrvTax_Amt],
  b.[Bill_SrvChrg_Amt] AS [Bill_SrvChrg_Amt], b.[Bill_Round_Off_Amt] AS [Bill_Round_Off_Amt], CAST(1 AS decimal(18,3)) AS [pending],
  b.[User_Id] AS [User_Id], b.[Bill_Date] AS [Bill_Date]
FROM [dbo].[Tran_Sales_Head] b
UNION ALL
SELECT b.[Bill_no], b.[Bill_Net_Amt], b.[Bill_Basic_Amt], b.[Bill_Item_Disc_Amt], b.[Bill_Cash_Disc1_Amt], b.[Bill_SrvTax_Amt],
  b.[Bill_SrvChrg_Amt], b.[Bill_Round_Off_Amt], CAST(0 AS decimal(18,3)), b.[User_Id], b.[Bill_Date]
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
