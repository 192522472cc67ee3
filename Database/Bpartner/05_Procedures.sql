-- Bpartner: the stored procedures the programs call (accounts postings, stock reports, restaurant
-- status, kitchen display), each written from its callers' parameters and the columns they read.

-- Accounts: the rows Cls_Accounts turns into Acc_Voucher postings. Sales are grouped by date, bill
-- type, book type, company and location for the bills up to @Max_Bill_No not yet posted.
CREATE PROCEDURE [dbo].[sp_acc_sales_head] @Max_Bill_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT Bill_Date, Bill_Type, Bill_Book_Type, Bill_Comp, Bill_Loca
    , sum(isnull(Bill_Packing_Amt, 0)) AS Bill_Packing_Amt, sum(isnull(Bill_Freight_Amt, 0)) AS Bill_Freight_Amt
    , sum(isnull(Bill_Tcs_Amt, 0)) AS Bill_Tcs_Amt, sum(isnull(Bill_Redeem_Dis_amt, 0)) AS Bill_Redeem_Dis_amt
    , sum(isnull(Bill_Cess_Amt, 0)) AS Bill_Cess_Amt, sum(isnull(Bill_AddlCess_Amt, 0)) AS Bill_AddlCess_Amt
    , sum(isnull(Bill_Round_Off_Amt, 0)) AS Bill_Round_Off_Amt, sum(Bill_Net_Amt) AS Bill_Net_Amt
    , 0 AS Bill_Cust_Code, 0 AS Bill_Ref_No, '' AS User_Id, '' AS Ctr_Code
  FROM Tran_Sales_Head WHERE Bill_AccVouc_No = 0 AND Bill_Status = 1 AND Bill_No <= @Max_Bill_No
  GROUP BY Bill_Date, Bill_Type, Bill_Book_Type, Bill_Comp, Bill_Loca
  ORDER BY Bill_Date, Bill_Type, Bill_Book_Type, Bill_Comp, Bill_Loca
END
GO
CREATE PROCEDURE [dbo].[sp_acc_sales_detail] @Max_Bill_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT h.Bill_Date, h.Bill_Type, h.Bill_Book_Type, h.Bill_Comp, h.Bill_Loca, isnull(d.Bill_Vat_Perc, 0) AS Bill_Vat_Perc
    , sum(d.Bill_Net_Amt - isnull(d.Bill_Vat_Amt, 0) - isnull(d.Bill_Cess_Amt, 0)) AS Bill_Basic_Amt
    , sum(isnull(d.Bill_Vat_Amt, 0)) AS Bill_Vat_Amt, sum(isnull(d.Bill_Sgst_Amt, 0)) AS Bill_SGST_Amt, sum(isnull(d.Bill_cgst_Amt, 0)) AS Bill_CGST_Amt
  FROM Tran_Sales_Dtl d INNER JOIN Tran_Sales_Head h ON h.Bill_No = d.Bill_No
  WHERE h.Bill_AccVouc_No = 0 AND h.Bill_Status = 1 AND h.Bill_No <= @Max_Bill_No
  GROUP BY h.Bill_Date, h.Bill_Type, h.Bill_Book_Type, h.Bill_Comp, h.Bill_Loca, isnull(d.Bill_Vat_Perc, 0)
  ORDER BY h.Bill_Date, isnull(d.Bill_Vat_Perc, 0)
END
GO
CREATE PROCEDURE [dbo].[sp_acc_sales_tender] @Max_Bill_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT Bill_Date, Bill_Type, Bill_Book_Type, Bill_Comp, Bill_Loca, Bill_Paym_Ledger, Bill_Paym_TenderType, Master_Data_Name
    , sum(Bill_Paym_Amount) AS Bill_Paym_Amount, sum(Bill_Paym_Balance) AS Bill_Paym_Balance, sum(Bill_Paym_SrvAmt) AS Bill_Paym_SrvAmt
  FROM (SELECT h.Bill_Date, h.Bill_Type, h.Bill_Book_Type, h.Bill_Comp, h.Bill_Loca
          , case when p.Bill_Paym_TenderType = 6 then h.Bill_Cust_Code else p.Bill_Paym_Ledger end AS Bill_Paym_Ledger
          , case when p.Bill_Paym_TenderType = 6 then 3 else p.Bill_Paym_TenderType end AS Bill_Paym_TenderType
          , isnull(case when p.Bill_Paym_TenderType = 5 then c.Coupon_Name when p.Bill_Paym_TenderType = 4 then b.Bank_Name end, '') AS Master_Data_Name
          , isnull(p.Bill_Paym_Amount, 0) AS Bill_Paym_Amount, isnull(p.Bill_Paym_Balance, 0) AS Bill_Paym_Balance, isnull(p.Bill_Paym_SrvAmt, 0) AS Bill_Paym_SrvAmt
        FROM Tran_Paym_Dtl p INNER JOIN Tran_Sales_Head h ON h.Bill_No = p.Bill_Paym_Tran_No
        LEFT OUTER JOIN Mast_Coupon c ON c.Coupon_Code = p.Bill_Paym_Ledger AND p.Bill_Paym_TenderType = 5
        LEFT OUTER JOIN Mast_Bank b ON b.Bank_Code = p.Bill_Paym_Ledger AND p.Bill_Paym_TenderType = 4
        WHERE p.Bill_Paym_Tran_Type = 15 AND h.Bill_AccVouc_No = 0 AND h.Bill_Status = 1 AND h.Bill_No <= @Max_Bill_No) a
  GROUP BY Bill_Date, Bill_Type, Bill_Book_Type, Bill_Comp, Bill_Loca, Bill_Paym_Ledger, Bill_Paym_TenderType, Master_Data_Name
END
GO
CREATE PROCEDURE [dbo].[Sp_Acc_Sales_OutStanding_Detail] @Bill_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT h.Bill_Date, h.Bill_Type, h.Bill_Book_Type, h.Bill_Comp, h.Bill_Loca, isnull(d.Bill_Vat_Perc, 0) AS Bill_Vat_Perc
    , sum(d.Bill_Net_Amt - isnull(d.Bill_Vat_Amt, 0) - isnull(d.Bill_Cess_Amt, 0)) AS Bill_Basic_Amt
    , sum(isnull(d.Bill_Vat_Amt, 0)) AS Bill_Vat_Amt, sum(isnull(d.Bill_Sgst_Amt, 0)) AS Bill_SGST_Amt, sum(isnull(d.Bill_cgst_Amt, 0)) AS Bill_CGST_Amt
  FROM Tran_Sales_Dtl d INNER JOIN Tran_Sales_Head h ON h.Bill_No = d.Bill_No
  WHERE h.Bill_No = @Bill_No
  GROUP BY h.Bill_Date, h.Bill_Type, h.Bill_Book_Type, h.Bill_Comp, h.Bill_Loca, isnull(d.Bill_Vat_Perc, 0)
END
GO
-- Sales returns: the return's lines by tax rate, and its refund tenders (@Tran_Type is the
-- return's transaction type, the payment rows' Bill_Paym_Tran_Type).
CREATE PROCEDURE [dbo].[Sp_Acc_SaleRet_Detail] @Tran_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT h.SalRet_No, h.SalRet_Date, h.SalRet_Ref_No, h.SalRet_Bill_Type, h.SalRet_Book_Type, h.SalRet_Comp, h.SalRet_Loca, h.User_Id, h.Ctr_Code
    , isnull(h.SalRet_Round_Off_Amt, 0) AS SalRet_Round_Off_Amt, isnull(d.SalRet_Vat_Perc, 0) AS SalRet_Vat_Perc
    , sum(d.SalRet_Net_Amt - isnull(d.SalRet_Vat_Amt, 0) - isnull(d.SalRet_Cess_Amt, 0)) AS SalRet_Basic_Amt
    , sum(isnull(d.SalRet_Vat_Amt, 0)) AS SalRet_Vat_Amt, sum(isnull(d.SalRet_Sgst_Amt, 0)) AS SalRet_SGST_Amt, sum(isnull(d.Salret_cgst_Amt, 0)) AS SalRet_CGST_Amt
  FROM Tran_SalesRet_Head h INNER JOIN Tran_SalesRet_Dtl d ON d.SalRet_No = h.SalRet_No
  WHERE h.SalRet_No = @Tran_No
  GROUP BY h.SalRet_No, h.SalRet_Date, h.SalRet_Ref_No, h.SalRet_Bill_Type, h.SalRet_Book_Type, h.SalRet_Comp, h.SalRet_Loca, h.User_Id, h.Ctr_Code, h.SalRet_Round_Off_Amt, isnull(d.SalRet_Vat_Perc, 0)
END
GO
CREATE PROCEDURE [dbo].[Sp_Acc_SaleRet_Tender] @Tran_Type int, @Tran_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT p.Bill_Paym_Ledger, p.Bill_Paym_TenderType
    , isnull(case when p.Bill_Paym_TenderType = 5 then c.Coupon_Name when p.Bill_Paym_TenderType = 4 then b.Bank_Name end, '') AS Master_Data_Name
    , sum(isnull(p.Bill_Paym_Amount, 0)) AS Bill_Paym_Amount, sum(isnull(p.Bill_Paym_Balance, 0)) AS Bill_Paym_Balance, sum(isnull(p.Bill_Paym_SrvAmt, 0)) AS Bill_Paym_SrvAmt
  FROM Tran_Paym_Dtl p
  LEFT OUTER JOIN Mast_Coupon c ON c.Coupon_Code = p.Bill_Paym_Ledger AND p.Bill_Paym_TenderType = 5
  LEFT OUTER JOIN Mast_Bank b ON b.Bank_Code = p.Bill_Paym_Ledger AND p.Bill_Paym_TenderType = 4
  WHERE p.Bill_Paym_Tran_Type = @Tran_Type AND p.Bill_Paym_Tran_No = @Tran_No
  GROUP BY p.Bill_Paym_Ledger, p.Bill_Paym_TenderType, c.Coupon_Name, b.Bank_Name
END
GO
-- A sales order's advance: the order with its tenders.
CREATE PROCEDURE [dbo].[Sp_Acc_SalesOrder] @Tran_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT h.SalOrd_No, h.SalOrd_Date, h.SalOrd_Ref_No, h.SalOrd_Cust_Code, h.SalOrd_Comp, h.SalOrd_Loca, h.User_Id, h.Ctr_Code
    , p.Bill_Paym_Ledger, p.Bill_Paym_TenderType, p.Bill_Paym_Ref_Number, p.Bill_Paym_Ref_Date
    , isnull(case when p.Bill_Paym_TenderType = 5 then c.Coupon_Name when p.Bill_Paym_TenderType = 4 then b.Bank_Name end, '') AS Master_Data_Name
    , isnull(p.Bill_Paym_Amount, 0) AS Bill_Paym_Amount, isnull(p.Bill_Paym_Balance, 0) AS Bill_Paym_Balance, isnull(p.Bill_Paym_SrvAmt, 0) AS Bill_Paym_SrvAmt
  FROM Tran_SalesOrd_Head h
  INNER JOIN Tran_Paym_Dtl p ON p.Bill_Paym_Tran_Type = 130 AND p.Bill_Paym_Tran_No = @Tran_No
  LEFT OUTER JOIN Mast_Coupon c ON c.Coupon_Code = p.Bill_Paym_Ledger AND p.Bill_Paym_TenderType = 5
  LEFT OUTER JOIN Mast_Bank b ON b.Bank_Code = p.Bill_Paym_Ledger AND p.Bill_Paym_TenderType = 4
  WHERE h.SalOrd_No = cast(@Tran_No AS varchar(20))
END
GO
-- Purchases and purchase returns: the head with its lines summed by tax rate.
CREATE PROCEDURE [dbo].[sp_acc_purchase] @Tran_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT h.Purc_No, h.Purc_Date, h.Purc_Ref_No, h.Purc_Dist_Code, h.Purc_Inv_No, h.Purc_Inv_Dt, h.Purc_Type, h.Purc_Book_Type, h.Purc_Comp, h.Purc_Loca
    , h.Purc_Net_Amt, h.Purc_Round_Off_Amt, h.Purc_Freight_Payable, h.Purc_Packing_Payable, h.Purc_Remarks, h.User_Id, h.Ctr_Code
    , h.Purc_Manual_Disc1_Amt, h.Purc_Manual_Disc2_Amt, h.Purc_Manual_Disc3_Amt, h.Purc_Manual_Add1_Amt, h.Purc_Manual_Add2_Amt, h.Purc_Manual_Add3_Amt
    , isnull(d.Purc_Vat_Perc, 0) AS Purc_Vat_Perc, isnull(o.Out_Tran_Type, 1) AS Out_Tran_Type, isnull(o.Out_Paym_Type, 0) AS Out_Paym_Type
    , isnull((SELECT sum(case when a.Mad_IsAdd = 1 then a.Mad_Amount else -a.Mad_Amount end) FROM Tran_Purc_Head_Add_Deduction a WHERE a.Mad_Purc_no = h.Purc_No), 0) AS Add_Amount
    , sum(d.Purc_Net_Amt - isnull(d.Purc_Vat_Amt, 0) - isnull(d.Purc_Cess_Amt, 0) - isnull(d.Purc_AddlCess_Amt, 0) - isnull(d.Purc_LevyTax_Amt, 0)
      - isnull(d.Purc_Freight_Amt, 0) - isnull(d.Purc_Packing_Amt, 0) - isnull(d.Purc_ExDuty_Amt, 0) - isnull(d.Purc_Tcs_Amt, 0)
      + isnull(d.Purc_Cash_Disc1_Amt, 0) + isnull(d.Purc_Cash_Disc2_Amt, 0)) AS Purc_Basic_Amt, sum(isnull(d.Purc_Vat_Amt, 0)) AS Purc_Vat_Amt
    , sum(isnull(d.Purc_Sgst_Amt, 0)) AS Purc_SGST_Amt, sum(isnull(d.Purc_cgst_Amt, 0)) AS Purc_CGST_Amt
    , sum(isnull(d.Purc_Cess_Amt, 0)) AS Purc_Cess_Amt, sum(isnull(d.Purc_AddlCess_Amt, 0)) AS Purc_AddlCess_Amt, sum(isnull(d.Purc_LevyTax_Amt, 0)) AS Purc_LevyTax_Amt
    , sum(isnull(d.Purc_Freight_Amt, 0)) AS Purc_Freight_Amt, sum(isnull(d.Purc_Packing_Amt, 0)) AS Purc_Packing_Amt
    , sum(isnull(d.Purc_Cash_Disc1_Amt, 0) + isnull(d.Purc_Cash_Disc2_Amt, 0)) AS Purc_Disc_Amt, sum(isnull(d.Purc_ExDuty_Amt, 0)) AS Purc_ExDuty_Amt, sum(isnull(d.Purc_Tcs_Amt, 0)) AS Purc_Tcs_Amt
  FROM Tran_Purc_Head h INNER JOIN Tran_Purc_Dtl d ON d.Purc_No = h.Purc_No
  LEFT OUTER JOIN Out_Distributor o ON o.Out_No = h.Purc_No AND o.Out_Tran_Type IN (1, 2)
  WHERE h.Purc_No = @Tran_No
  GROUP BY h.Purc_No, h.Purc_Date, h.Purc_Ref_No, h.Purc_Dist_Code, h.Purc_Inv_No, h.Purc_Inv_Dt, h.Purc_Type, h.Purc_Book_Type, h.Purc_Comp, h.Purc_Loca
    , h.Purc_Net_Amt, h.Purc_Round_Off_Amt, h.Purc_Freight_Payable, h.Purc_Packing_Payable, h.Purc_Remarks, h.User_Id, h.Ctr_Code
    , h.Purc_Manual_Disc1_Amt, h.Purc_Manual_Disc2_Amt, h.Purc_Manual_Disc3_Amt, h.Purc_Manual_Add1_Amt, h.Purc_Manual_Add2_Amt, h.Purc_Manual_Add3_Amt, isnull(d.Purc_Vat_Perc, 0), o.Out_Tran_Type, o.Out_Paym_Type
END
GO
CREATE PROCEDURE [dbo].[sp_acc_purchaseRet] @Tran_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT h.PurRet_No, h.PurRet_Date, h.PurRet_Ref_No, h.PurRet_Dist_Code, h.PurRet_Type, h.PurRet_Book_Type, h.PurRet_Comp, h.PurRet_Loca
    , h.PurRet_Net_Amt, h.PurRet_Round_Off_Amt, h.PurRet_Remarks, h.User_Id, h.Ctr_Code
    , h.PurRet_Manual_Disc1_Amt, h.PurRet_Manual_Disc2_Amt, h.PurRet_Manual_Disc3_Amt, isnull(d.PurRet_Vat_Perc, 0) AS PurRet_Vat_Perc
    , isnull(o.Out_Tran_Type, 13) AS Out_Tran_Type, isnull(o.Out_Paym_Type, 0) AS Out_Paym_Type
    , sum(d.PurRet_Net_Amt - isnull(d.PurRet_Vat_Amt, 0)) AS PurRet_Basic_Amt, sum(isnull(d.PurRet_Vat_Amt, 0)) AS PurRet_Vat_Amt
    , sum(isnull(d.PurRet_Sgst_Amt, 0)) AS PurRet_SGST_Amt, sum(isnull(d.PurRet_CGST_Amt, 0)) AS PurRet_CGST_Amt
  FROM Tran_PurcRet_Head h INNER JOIN Tran_PurcRet_Dtl d ON d.PurRet_No = h.PurRet_No
  LEFT OUTER JOIN Out_Distributor o ON o.Out_No = h.PurRet_No AND o.Out_Tran_Type = 13
  WHERE h.PurRet_No = @Tran_No
  GROUP BY h.PurRet_No, h.PurRet_Date, h.PurRet_Ref_No, h.PurRet_Dist_Code, h.PurRet_Type, h.PurRet_Book_Type, h.PurRet_Comp, h.PurRet_Loca
    , h.PurRet_Net_Amt, h.PurRet_Round_Off_Amt, h.PurRet_Remarks, h.User_Id, h.Ctr_Code
    , h.PurRet_Manual_Disc1_Amt, h.PurRet_Manual_Disc2_Amt, h.PurRet_Manual_Disc3_Amt, isnull(d.PurRet_Vat_Perc, 0), o.Out_Tran_Type, o.Out_Paym_Type
END
GO
-- Payments and receipts: the outstanding rows of the payment with its tenders.
CREATE PROCEDURE [dbo].[sp_acc_payment] @Tran_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT o.Out_No, o.Out_Dist_Code, o.Out_Date, o.Out_Ref_No, o.Out_Ref_Amt, o.Out_Dis_Amt, o.Out_Tran_Type, o.Out_Book_Type, o.Out_Paym_Ref_Name
    , o.Out_Comp, o.Out_Loca, o.User_Id, o.Ctr_Code, p.Bill_Paym_Ledger, p.Bill_Paym_TenderType, p.Bill_Paym_Ref_Number, isnull(convert(varchar(10), p.Bill_Paym_Ref_Date, 120), '') AS Bill_Paym_Ref_Date, isnull(p.Bill_Paym_Amount, 0) AS Bill_Paym_Amount
  FROM Out_Distributor o LEFT OUTER JOIN Tran_Paym_Dtl p ON p.Bill_Paym_No = o.Out_Paym_Ref_No
  WHERE o.Out_No = @Tran_No AND o.Out_Tran_Type IN (10, 32)
END
GO
CREATE PROCEDURE [dbo].[Sp_Acc_Receipt] @Tran_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT o.Out_No, o.Out_Cust_Code, o.Out_Date, o.Out_Ref_No, o.Out_Ref_Amt, o.Out_Dis_Amt, o.Out_Tran_Type, o.Out_Book_Type, o.Out_Paym_Ref_Name
    , o.Out_Comp, o.Out_Loca, o.User_Id, o.Ctr_Code, p.Bill_Paym_Ledger, p.Bill_Paym_TenderType, p.Bill_Paym_Ref_Number, isnull(convert(varchar(10), p.Bill_Paym_Ref_Date, 120), '') AS Bill_Paym_Ref_Date
    , isnull(case when p.Bill_Paym_TenderType = 5 then c.Coupon_Name when p.Bill_Paym_TenderType = 4 then b.Bank_Name end, '') AS Master_Data_Name
    , isnull(p.Bill_Paym_Amount, 0) AS Bill_Paym_Amount, isnull(p.Bill_Paym_Balance, 0) AS Bill_Paym_Balance, isnull(p.Bill_Paym_SrvAmt, 0) AS Bill_Paym_SrvAmt
  FROM Out_Customer o LEFT OUTER JOIN Tran_Paym_Dtl p ON p.Bill_Paym_No = o.Out_Paym_Ref_No
  LEFT OUTER JOIN Mast_Coupon c ON c.Coupon_Code = p.Bill_Paym_Ledger AND p.Bill_Paym_TenderType = 5
  LEFT OUTER JOIN Mast_Bank b ON b.Bank_Code = p.Bill_Paym_Ledger AND p.Bill_Paym_TenderType = 4
  WHERE o.Out_No = @Tran_No AND o.Out_Tran_Type IN (9, 31)
END
GO
CREATE PROCEDURE [dbo].[Sp_Acc_DueReceipt] @Tran_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT o.Due_No, o.Due_Cust_Code, o.Due_Date, o.Due_Ref_No, o.Due_Ref_Amt, o.Due_Dis_Amt, o.Due_Tran_Type, o.Due_Book_Type
    , o.Due_Comp, o.Due_Loca, o.User_Id, o.Ctr_Code, p.Bill_Paym_Ledger, p.Bill_Paym_TenderType, p.Bill_Paym_Ref_Number, isnull(convert(varchar(10), p.Bill_Paym_Ref_Date, 120), '') AS Bill_Paym_Ref_Date
    , isnull(case when p.Bill_Paym_TenderType = 5 then c.Coupon_Name when p.Bill_Paym_TenderType = 4 then b.Bank_Name end, '') AS Master_Data_Name
    , isnull(p.Bill_Paym_Amount, 0) AS Bill_Paym_Amount, isnull(p.Bill_Paym_Balance, 0) AS Bill_Paym_Balance, isnull(p.Bill_Paym_SrvAmt, 0) AS Bill_Paym_SrvAmt
  FROM Due_Customer o LEFT OUTER JOIN Tran_Paym_Dtl p ON p.Bill_Paym_No = o.Due_Paym_Ref_No
  LEFT OUTER JOIN Mast_Coupon c ON c.Coupon_Code = p.Bill_Paym_Ledger AND p.Bill_Paym_TenderType = 5
  LEFT OUTER JOIN Mast_Bank b ON b.Bank_Code = p.Bill_Paym_Ledger AND p.Bill_Paym_TenderType = 4
  WHERE o.Due_No = @Tran_No
END
GO
-- Expense and income vouchers (Tran_Voucher) with their tenders and GST split.
CREATE PROCEDURE [dbo].[sp_acc_expenses] @Tran_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT v.Vouch_No, v.Vouch_Date, v.Vouch_Ref_No, v.Vouch_Tran_Type, v.Vouch_Tran_Type AS Out_Tran_Type, v.Vouch_Ledger_Code, v.Vouch_Amt
    , v.Vouch_Remarks, v.Vouch_Book_Type, v.Vouch_Comp, v.Vouch_Loca, v.User_Id, v.Ctr_Code, v.User_Id AS Vouch_User_Id, v.Ctr_Code AS Vouch_Ctr_Code
    , p.Bill_Paym_Ledger, p.Bill_Paym_TenderType, p.Bill_Paym_Ref_Number, isnull(convert(varchar(10), p.Bill_Paym_Ref_Date, 120), '') AS Bill_Paym_Ref_Date, isnull(p.Bill_Paym_Amount, 0) AS Bill_Paym_Amount
    , isnull(g.Ledger_Gst_Perc, 0) AS Ledger_Gst_Perc, isnull(g.Ledger_Sgst_Amt, 0) AS Ledger_Sgst_Amt, isnull(g.Ledger_Cgst_Amt, 0) AS Ledger_Cgst_Amt, isnull(g.Ledger_Igst_Amt, 0) AS Ledger_Igst_Amt
  FROM Tran_Voucher v LEFT OUTER JOIN Tran_Paym_Dtl p ON p.Bill_Paym_No = v.Vouch_Paym_Ref_No
  LEFT OUTER JOIN Tran_Voucher_Gst_Dtl g ON g.Voucher_No = v.Vouch_No AND g.Ledger_Code = v.Vouch_Ledger_Code
  WHERE v.Vouch_No = @Tran_No
END
GO
CREATE PROCEDURE [dbo].[Sp_Acc_Expenses_With_Out] @Tran_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT o.Vouch_No, o.Vouch_Date, o.Vouch_Ref_No, o.Ledger_Code, o.Vouch_Amt, o.Vouch_Remarks, o.Vouch_Book_Type, o.Vouch_Comp, o.Vouch_Loca
    , o.Vouch_User_Id, o.Vouch_Ctr_Code, o.Vouch_Inv_No, o.Vouch_Inv_Date
    , isnull(g.Ledger_Gst_Perc, 0) AS Ledger_Gst_Perc, isnull(g.Ledger_Sgst_Amt, 0) AS Ledger_Sgst_Amt, isnull(g.Ledger_Cgst_Amt, 0) AS Ledger_Cgst_Amt, isnull(g.Ledger_Igst_Amt, 0) AS Ledger_Igst_Amt
  FROM Tran_Voucher_Outstanding o LEFT OUTER JOIN Tran_Voucher_Gst_Dtl g ON g.Voucher_No = o.Vouch_No AND g.Ledger_Code = o.Ledger_Code
  WHERE o.Vouch_No = @Tran_No
END
GO
-- Stock: Tmp_Stock_ledger (by item) and Tmp_Stock_ledger_Batch (by batch) from Tran_Stock_Ledger
-- for @From_Date..@To_Date: opening, in, out and closing quantities, their values at purchase cost
-- without tax (amt) and with tax (Netamt), and the sales value of the period.
CREATE PROCEDURE [dbo].[Sp_Stock_Ledger] @From_Date datetime, @To_Date datetime, @Comp int = 0, @Loca int = 0
AS
BEGIN
  SET NOCOUNT ON
  IF OBJECT_ID('dbo.Tmp_Stock_ledger') IS NOT NULL DROP TABLE Tmp_Stock_ledger
  SELECT l.Stkled_Item_code AS Item_Code, i.Item_Id, i.Item_Name, max(l.Stkled_Batchdtl_Code) AS BatchDtl_Code
    , max(bd.BatchDtl_Batch_Code) AS BatchDtl_Batch_Code, max(bd.BatchDtl_Outlet_Code) AS BatchDtl_Outlet_Code
    , sum(case when l.Stkled_Tran_Dt < @From_Date then l.Stkled_Qty else 0 end) AS opn_qty
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty > 0 then l.Stkled_Qty else 0 end) AS trn_qty_in
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty < 0 then -l.Stkled_Qty else 0 end) AS trn_qty_out
    , sum(l.Stkled_Qty) AS clo_qty
    , sum(case when l.Stkled_Tran_Dt < @From_Date then l.Stkled_Qty else 0 end * isnull(bd.BatchDtl_Pur_Taxable, 0)) AS opn_amt
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty > 0 then l.Stkled_Qty else 0 end * isnull(bd.BatchDtl_Pur_Taxable, 0)) AS trn_amt_in
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty < 0 then -l.Stkled_Qty else 0 end * isnull(bd.BatchDtl_Pur_Taxable, 0)) AS trn_amt_out
    , sum(l.Stkled_Qty * isnull(bd.BatchDtl_Pur_Taxable, 0)) AS clo_amt
    , sum(case when l.Stkled_Tran_Dt < @From_Date then l.Stkled_Qty else 0 end * (isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0))) AS opn_Netamt
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty > 0 then l.Stkled_Qty else 0 end * (isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0))) AS trn_Netamt_in
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty < 0 then -l.Stkled_Qty else 0 end * (isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0))) AS trn_Netamt_out
    , sum(l.Stkled_Qty * (isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0))) AS clo_Netamt
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.stkled_tran_type in (3, 4) then -l.Stkled_Qty * isnull(b.Batch_Selling, 0) else 0 end) AS sal_amt_out
    , max(isnull(bd.BatchDtl_Pur_Taxable, 0)) AS BatchDtl_Pur_Net_WTHOUT_Tax, max(isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0)) AS BatchDtl_Pur_Net_WTH_Tax
    , max(isnull(b.Batch_Mrp, 0)) AS Batch_Latest_MRP, max(isnull(b.Batch_Selling, 0)) AS Batch_Latest_Selling
  INTO Tmp_Stock_ledger
  FROM Tran_Stock_Ledger l INNER JOIN Mast_Item i ON i.Item_Code = l.Stkled_Item_code
  LEFT OUTER JOIN Mast_Item_Batch_Dtl bd ON bd.BatchDtl_Code = l.Stkled_Batchdtl_Code
  LEFT OUTER JOIN Mast_Item_Batch b ON b.Batch_Code = bd.BatchDtl_Batch_Code
  WHERE l.Stkled_Tran_Dt < dateadd(day, 1, @To_Date) AND (@Comp = 0 OR l.Stkled_Comp = @Comp) AND (@Loca = 0 OR l.Stkled_Loca = @Loca)
  GROUP BY l.Stkled_Item_code, i.Item_Id, i.Item_Name
END
GO
CREATE PROCEDURE [dbo].[Sp_Stock_Ledger_Batch] @From_Date datetime, @To_Date datetime, @Comp int = 0, @Loca int = 0
AS
BEGIN
  SET NOCOUNT ON
  IF OBJECT_ID('dbo.Tmp_Stock_ledger_Batch') IS NOT NULL DROP TABLE Tmp_Stock_ledger_Batch
  SELECT l.Stkled_Item_code AS Item_Code, i.Item_Id, i.Item_Name, l.Stkled_Batchdtl_Code AS BatchDtl_Code
    , max(bd.BatchDtl_Batch_Code) AS BatchDtl_Batch_Code, max(bd.BatchDtl_Outlet_Code) AS BatchDtl_Outlet_Code
    , sum(case when l.Stkled_Tran_Dt < @From_Date then l.Stkled_Qty else 0 end) AS opn_qty
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty > 0 then l.Stkled_Qty else 0 end) AS trn_qty_in
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty < 0 then -l.Stkled_Qty else 0 end) AS trn_qty_out
    , sum(l.Stkled_Qty) AS clo_qty
    , sum(case when l.Stkled_Tran_Dt < @From_Date then l.Stkled_Qty else 0 end) * max(isnull(bd.BatchDtl_Pur_Taxable, 0)) AS opn_amt
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty > 0 then l.Stkled_Qty else 0 end) * max(isnull(bd.BatchDtl_Pur_Taxable, 0)) AS trn_amt_in
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty < 0 then -l.Stkled_Qty else 0 end) * max(isnull(bd.BatchDtl_Pur_Taxable, 0)) AS trn_amt_out
    , sum(l.Stkled_Qty) * max(isnull(bd.BatchDtl_Pur_Taxable, 0)) AS clo_amt
    , sum(case when l.Stkled_Tran_Dt < @From_Date then l.Stkled_Qty else 0 end) * max(isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0)) AS opn_Netamt
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty > 0 then l.Stkled_Qty else 0 end) * max(isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0)) AS trn_Netamt_in
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Qty < 0 then -l.Stkled_Qty else 0 end) * max(isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0)) AS trn_Netamt_out
    , sum(l.Stkled_Qty) * max(isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0)) AS clo_Netamt
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.stkled_tran_type in (3, 4) then -l.Stkled_Qty else 0 end) * max(isnull(b.Batch_Selling, 0)) AS sal_amt_out
    , max(isnull(bd.BatchDtl_Pur_Taxable, 0)) AS BatchDtl_Pur_Net_WTHOUT_Tax, max(isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0)) AS BatchDtl_Pur_Net_WTH_Tax
    , max(isnull(b.Batch_Mrp, 0)) AS Batch_Latest_MRP, max(isnull(b.Batch_Selling, 0)) AS Batch_Latest_Selling
  INTO Tmp_Stock_ledger_Batch
  FROM Tran_Stock_Ledger l INNER JOIN Mast_Item i ON i.Item_Code = l.Stkled_Item_code
  LEFT OUTER JOIN Mast_Item_Batch_Dtl bd ON bd.BatchDtl_Code = l.Stkled_Batchdtl_Code
  LEFT OUTER JOIN Mast_Item_Batch b ON b.Batch_Code = bd.BatchDtl_Batch_Code
  WHERE l.Stkled_Tran_Dt < dateadd(day, 1, @To_Date) AND (@Comp = 0 OR l.Stkled_Comp = @Comp) AND (@Loca = 0 OR l.Stkled_Loca = @Loca)
  GROUP BY l.Stkled_Item_code, i.Item_Id, i.Item_Name, l.Stkled_Batchdtl_Code
END
GO
-- An item's (or, with the _all form, every item's) ledger rows of the period in
-- Tmp_Report_Stock_Ledger, numbered by day, a day's rows in the order they were made, each with the item's opening quantity.
CREATE PROCEDURE [dbo].[Sp_Tmp_Item_Stock_Ledger] @From_Date datetime, @To_Date datetime, @Item_Code int
AS
BEGIN
  SET NOCOUNT ON
  IF OBJECT_ID('dbo.Tmp_Report_Stock_Ledger') IS NOT NULL DROP TABLE Tmp_Report_Stock_Ledger
  SELECT l.Stkled_Tran_Dt, l.Stkled_Tran_Dt AS Bill_Time
    , isnull((SELECT max(r.Tran_Ref_Desc) FROM Tran_Ref_Master r WHERE r.Tran_Ref_Tran_Id = l.stkled_tran_type), 'Transaction ' + cast(l.stkled_tran_type AS varchar(10))) AS Tran_Ref_Desc
    , l.Stkled_Qty, cast('' AS varchar(250)) AS Ctr_Code, cast('' AS varchar(100)) AS User_Id, l.Stkled_Comp, l.Stkled_Loca
    , row_number() OVER (ORDER BY l.Stkled_Item_code, cast(l.Stkled_Tran_Dt AS date), l.Stkled_AutoId) AS Sno, l.Stkled_Item_code, l.stkled_tran_no AS Ref_No
    , l.Stkled_AutoId AS stkled_autoid
    , isnull((SELECT sum(o.Stkled_Qty) FROM Tran_Stock_Ledger o WHERE o.Stkled_Item_code = l.Stkled_Item_code AND o.Stkled_Tran_Dt < @From_Date), 0) AS Open_Qty
  INTO Tmp_Report_Stock_Ledger
  FROM Tran_Stock_Ledger l
  WHERE l.Stkled_Tran_Dt >= @From_Date AND l.Stkled_Tran_Dt < dateadd(day, 1, @To_Date) AND (@Item_Code = 0 OR l.Stkled_Item_code = @Item_Code)
END
GO
CREATE PROCEDURE [dbo].[Sp_Tmp_Item_Stock_Ledger_all] @From_Date datetime, @To_Date datetime
AS
BEGIN
  SET NOCOUNT ON
  EXEC Sp_Tmp_Item_Stock_Ledger @From_Date, @To_Date, 0
END
GO
-- Wine shop stock by major group: pieces and litres (Item_Weight millilitres a piece) are not
-- split; P_ is the period @From_Date..@To_Date and L_ the same period a year before.
CREATE PROCEDURE [dbo].[sp_Litre_Stock] @From_Date datetime, @To_Date datetime, @From_LY datetime, @To_LY datetime, @Comp int = 0, @Loca int = 0
AS
BEGIN
  SET NOCOUNT ON
  DELETE FROM Tmp_Litre_Stock
  INSERT INTO Tmp_Litre_Stock (Maj_Code, Maj_Name, P_opening, P_qty_in, P_Qty_Out, P_clo_Qty, L_opening, L_qty_in, L_Qty_Out, L_clo_Qty)
  SELECT m.Maj_Code, m.Maj_Name
    , sum(case when l.Stkled_Tran_Dt < @From_Date then q else 0 end)
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Tran_Dt < dateadd(day, 1, @To_Date) and q > 0 then q else 0 end)
    , sum(case when l.Stkled_Tran_Dt >= @From_Date and l.Stkled_Tran_Dt < dateadd(day, 1, @To_Date) and q < 0 then -q else 0 end)
    , sum(case when l.Stkled_Tran_Dt < dateadd(day, 1, @To_Date) then q else 0 end)
    , sum(case when l.Stkled_Tran_Dt < @From_LY then q else 0 end)
    , sum(case when l.Stkled_Tran_Dt >= @From_LY and l.Stkled_Tran_Dt < dateadd(day, 1, @To_LY) and q > 0 then q else 0 end)
    , sum(case when l.Stkled_Tran_Dt >= @From_LY and l.Stkled_Tran_Dt < dateadd(day, 1, @To_LY) and q < 0 then -q else 0 end)
    , sum(case when l.Stkled_Tran_Dt < dateadd(day, 1, @To_LY) then q else 0 end)
  FROM (SELECT Stkled_Item_code, Stkled_Tran_Dt, Stkled_Comp, Stkled_Loca, Stkled_Qty * isnull(i.Item_Weight, 0) / 1000 AS q, i.Item_Cat_Major
        FROM Tran_Stock_Ledger INNER JOIN Mast_Item i ON i.Item_Code = Stkled_Item_code) l
  INNER JOIN Mast_Category_Major m ON m.Maj_Code = l.Item_Cat_Major
  WHERE (@Comp = 0 OR l.Stkled_Comp = @Comp) AND (@Loca = 0 OR l.Stkled_Loca = @Loca)
  GROUP BY m.Maj_Code, m.Maj_Name
END
GO
-- Location transfers of the period, head and lines, into tmp_Loca_tranfer_hdr / _dtl.
CREATE PROCEDURE [dbo].[Sp_Loca_Transfer_Dtl] @From_Date datetime, @To_Date datetime
AS
BEGIN
  SET NOCOUNT ON
  DELETE FROM tmp_Loca_tranfer_hdr
  DELETE FROM tmp_Loca_tranfer_dtl
  INSERT INTO tmp_Loca_tranfer_hdr (Loca_No, Loca_Ref_No, Loca_Date, Source_Location, Destination_Location, User_Id, Ctr_Code, Loca_Comp)
  SELECT h.Loca_No, h.Loca_Ref_No, h.Loca_Date, s.Loca_Name, t.Loca_Name, h.User_Id, h.Ctr_Code, h.Loca_Comp
  FROM Tran_Location_Transfer_Head h
  LEFT OUTER JOIN Mast_Location s ON s.Loca_Code = h.Loca_Loca_Source
  LEFT OUTER JOIN Mast_Location t ON t.Loca_Code = h.Loca_Loca_Target
  WHERE h.Loca_Date >= @From_Date AND h.Loca_Date < dateadd(day, 1, @To_Date)
  INSERT INTO tmp_Loca_tranfer_dtl (Loca_No, Loca_Ref_No, From_Location, Destination_Location, Item_Id, Item_Name, Batch_Selling, Batch_Mrp, Loca_Qty, Loca_Net_Amt, Loca_Comp)
  SELECT d.Loca_No, h.Loca_Ref_No, h.Source_Location, h.Destination_Location, i.Item_Id, i.Item_Name, i.Item_Selling, i.Item_Mrp, d.Loca_Qty, d.Loca_Net_Amt, d.Loca_Comp
  FROM Tran_Location_Transfer_Dtl d INNER JOIN tmp_Loca_tranfer_hdr h ON h.Loca_No = d.Loca_No
  LEFT OUTER JOIN Mast_Item i ON i.Item_Code = d.Loca_Item_Code
END
GO
-- The tenders of transaction type @Tran_Type in Tmp_Bill_Payment: one row per transaction and one
-- Tend_<name> column per tender of Mast_Tender (FrmRep_Payment reads the Tend columns by name).
CREATE PROCEDURE [dbo].[Sp_Bill_Payment] @Tran_Type int
AS
BEGIN
  SET NOCOUNT ON
  DECLARE @Sql nvarchar(max), @Code bigint, @Name varchar(250)
  SET @Sql = 'Select Bill_Paym_Tran_No'
  SET @Code = -1
  WHILE EXISTS (SELECT * FROM Mast_Tender WHERE Tid_Pk > @Code)
  BEGIN
    SELECT @Code = min(Tid_Pk) FROM Mast_Tender WHERE Tid_Pk > @Code
    -- Named as the reports name a tender's column (Get_Tender_Names: its Description, letters and digits only).
    SELECT @Name = replace(replace(replace(replace(isnull(Description, cast(Tid_Pk AS varchar(20))), ' ', ''), '-', ''), '.', ''), '/', '') FROM Mast_Tender WHERE Tid_Pk = @Code
    SET @Sql = @Sql + ', sum(case when Bill_Paym_TenderCode = ' + cast(@Code AS varchar(20)) + ' then Bill_Paym_Amount else 0 end) as [Tend_' + @Name + ']'
  END
  IF OBJECT_ID('dbo.Tmp_Bill_Payment') IS NOT NULL DROP TABLE Tmp_Bill_Payment
  -- A coupon tendered above the amount due is kept: its balance is the coupon excess.
  SET @Sql = @Sql + ', sum(case when Bill_Paym_TenderType = 5 then isnull(Bill_Paym_Balance, 0) else 0 end) as Coupon_Excess'
  SET @Sql = @Sql + ' into Tmp_Bill_Payment from Tran_Paym_Dtl where Bill_Paym_Tran_Type = @Type group by Bill_Paym_Tran_No'
  EXEC sp_executesql @Sql, N'@Type int', @Tran_Type
END
GO
-- Purchase order lines of the period against the purchases of the same distributor and item
-- made on or after the order: PO_Status 1 once the received quantity covers the ordered one.
CREATE PROCEDURE [dbo].[Sp_Pruchase_PO_Status] @From_Date datetime, @To_Date datetime
AS
BEGIN
  SET NOCOUNT ON
  DELETE FROM Tmp_Purchase_Po_Status
  INSERT INTO Tmp_Purchase_Po_Status (Purc_No, Purc_Date, Purc_Ref_No, Purc_Sno, Item_Code, Item_Id, Item_Name, Purc_Recd_Qty, PurOrd_Qty, PO_Status
    , Dist_Code, Dist_Name, Purc_Inv_no, Purc_Inv_Dt, PurOrd_No, PurOrd_Ref_No, PurOrd_Date)
  SELECT p.Purc_No, p.Purc_Date, p.Purc_Ref_No, p.Purc_Sno, od.PurOrd_Item_Code, i.Item_Id, i.Item_Name, isnull(p.Purc_Recd_Qty, 0), od.PurOrd_Qty
    , case when isnull(p.Purc_Recd_Qty, 0) >= od.PurOrd_Qty then 1 else 0 end
    , oh.PurOrd_Dist_Code, ds.Dist_Name, p.Purc_Inv_no, p.Purc_Inv_Dt, oh.PurOrd_No, oh.PurOrd_Ref_No, oh.PurOrd_Date
  FROM Tran_PurcOrd_Head oh INNER JOIN Tran_PurcOrd_Dtl od ON od.PurOrd_No = oh.PurOrd_No
  LEFT OUTER JOIN Mast_Item i ON i.Item_Code = od.PurOrd_Item_Code
  LEFT OUTER JOIN Mast_Distributor ds ON ds.Dist_Code = oh.PurOrd_Dist_Code
  LEFT OUTER JOIN (SELECT h.Purc_No, h.Purc_Date, h.Purc_Ref_No, h.Purc_Dist_Code, h.Purc_Inv_no, h.Purc_Inv_Dt, d.Purc_Sno, d.Purc_Item_Code, d.Purc_Recd_Qty
                   FROM Tran_Purc_Head h INNER JOIN Tran_Purc_Dtl d ON d.Purc_No = h.Purc_No) p
    ON p.Purc_Dist_Code = oh.PurOrd_Dist_Code AND p.Purc_Item_Code = od.PurOrd_Item_Code AND p.Purc_Date >= oh.PurOrd_Date
  WHERE oh.PurOrd_Date >= @From_Date AND oh.PurOrd_Date < dateadd(day, 1, @To_Date)
END
GO
-- Items to reorder: each distributor item whose stock is below its sales of the last 30 days,
-- with its last purchase; of one distributor (@distcode, 0 all), stock of one company and location (0 all).
CREATE PROCEDURE [dbo].[sp_reorder] @distcode int = 0, @compcode int = 0, @locacode int = 0
AS
BEGIN
  SET NOCOUNT ON
  SELECT di.DistItem_Item_Code AS distitem_item_code, di.DistItem_Dist_Code, d.Dist_Name, i.Item_Id, i.Item_Name, i.Item_Net_Cost AS Net_Cost, i.Item_Mrp AS mrp
    , (SELECT max(h.Purc_Date) FROM Tran_Purc_Head h INNER JOIN Tran_Purc_Dtl p ON p.Purc_No = h.Purc_No WHERE p.Purc_Item_Code = i.Item_Code) AS pur_dt
    , isnull((SELECT sum(p.Purc_Recd_Qty) FROM Tran_Purc_Dtl p WHERE p.Purc_Item_Code = i.Item_Code AND p.Purc_No = (SELECT max(q.Purc_No) FROM Tran_Purc_Dtl q WHERE q.Purc_Item_Code = i.Item_Code)), 0) AS Pur_Qty
    , s.Sal_Qty, isnull(st.Cur_Stock, 0) AS Cur_Stock
  FROM Mast_Dist_Item_Dtl di INNER JOIN Mast_Item i ON i.Item_Code = di.DistItem_Item_Code
  INNER JOIN Mast_Distributor d ON d.Dist_Code = di.DistItem_Dist_Code
  INNER JOIN (SELECT Bill_Item_Code, sum(Bill_Qty) AS Sal_Qty FROM Tran_Sales_Dtl WHERE Bill_No IN (SELECT Bill_No FROM Tran_Sales_Head WHERE Bill_Date >= dateadd(day, -30, getdate())) GROUP BY Bill_Item_Code) s ON s.Bill_Item_Code = i.Item_Code
  LEFT OUTER JOIN (SELECT Batch_Item_Code, sum(Batch_Cur_Stock) AS Cur_Stock FROM Mast_Item_Batch WHERE (@compcode = 0 OR Batch_Comp = @compcode) AND (@locacode = 0 OR Batch_Loca = @locacode)
    GROUP BY Batch_Item_Code) st ON st.Batch_Item_Code = i.Item_Code
  WHERE isnull(st.Cur_Stock, 0) < s.Sal_Qty AND (@distcode = 0 OR di.DistItem_Dist_Code = @distcode)
  ORDER BY d.Dist_Name, i.Item_Name
END
GO
-- Month-wise weekly sales quantity of each item over the last three months, in Tmp_Stock_Sales.
CREATE PROCEDURE [dbo].[Sp_StockSales]
AS
BEGIN
  SET NOCOUNT ON
  IF OBJECT_ID('dbo.Tmp_Stock_Sales') IS NOT NULL DROP TABLE Tmp_Stock_Sales
  SELECT Bill_Item_Code AS Item_Code, year(Bill_Date) AS Sales_Year, month(Bill_Date) AS Sales_Month
    , sum(case when day(Bill_Date) <= 7 then Bill_Qty else 0 end) AS Week_1, sum(case when day(Bill_Date) between 8 and 14 then Bill_Qty else 0 end) AS Week_2
    , sum(case when day(Bill_Date) between 15 and 21 then Bill_Qty else 0 end) AS Week_3, sum(case when day(Bill_Date) between 22 and 28 then Bill_Qty else 0 end) AS Week_4
    , sum(case when day(Bill_Date) > 28 then Bill_Qty else 0 end) AS Week_5, sum(Bill_Qty) AS Month_Qty
  INTO Tmp_Stock_Sales
  FROM Tran_Sales_Dtl INNER JOIN (SELECT Bill_No AS Head_No, Bill_Date FROM Tran_Sales_Head) h ON h.Head_No = Bill_No WHERE Bill_Date >= dateadd(month, -3, getdate())
  GROUP BY Bill_Item_Code, year(Bill_Date), month(Bill_Date)
END
GO
-- Customers with their billing up to @Period_To: first and last bill, count, total, smallest, largest and average.
-- @Type 1: the new customers (first bill in the period), by name; 2: the customers not repeated (no bill in the
-- period, their last one before it), the longest missed first.
CREATE PROCEDURE [dbo].[Sp_Cust_BI] @Period_From datetime, @Period_To datetime, @Type int
AS
BEGIN
  SET NOCOUNT ON
  SELECT c.Cust_Code, c.Cust_Id, c.Cust_Name, c.Cust_Mobile, min(h.Bill_Date) AS First_Bill_Date, max(h.Bill_Date) AS Last_Bill_Date
    , count(*) AS Tot_Bills, sum(h.Bill_Net_Amt) AS Tot_Amt, min(h.Bill_Net_Amt) AS Min_Amt, max(h.Bill_Net_Amt) AS Max_Amt, avg(h.Bill_Net_Amt) AS Avg_Amt
    , c.Cust_Phone_Res, c.Cust_Address_1, c.Cust_Address_2, c.Cust_Address_3, c.Cust_Place
  FROM Mast_Customer c INNER JOIN Tran_Sales_Head h ON h.Bill_Cust_Code = c.Cust_Code AND h.Bill_Status = 1 AND h.Bill_Date < dateadd(day, 1, @Period_To)
  GROUP BY c.Cust_Code, c.Cust_Id, c.Cust_Name, c.Cust_Mobile, c.Cust_Phone_Res, c.Cust_Address_1, c.Cust_Address_2, c.Cust_Address_3, c.Cust_Place
  HAVING (@Type = 1 AND min(h.Bill_Date) >= @Period_From) OR (@Type = 2 AND max(h.Bill_Date) < @Period_From)
  ORDER BY CASE WHEN @Type = 2 THEN max(h.Bill_Date) END, c.Cust_Name
END
GO
-- A customer's outstanding and crate rows for the bill print, with the running balance.
CREATE PROCEDURE [dbo].[Sp_Out_Customer_Ledger] @Cust_Code int, @Bill_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT o.Out_No, o.Out_Ref_No, o.Out_Date, o.Out_Tran_Type, o.Out_Amt, isnull(o.Out_Dis_Amt, 0) AS Out_Dis_Amt
    , (SELECT sum(b.Out_Amt - isnull(b.Out_Dis_Amt, 0)) FROM Out_Customer b WHERE b.Out_Cust_Code = @Cust_Code AND (b.Out_Date < o.Out_Date OR (b.Out_Date = o.Out_Date AND b.Out_No <= o.Out_No))) AS Out_Balance
  FROM Out_Customer o WHERE o.Out_Cust_Code = @Cust_Code AND (o.Out_No <> @Bill_No OR o.Out_Tran_Type NOT IN (3, 4))
  ORDER BY o.Out_Date, o.Out_No
END
GO
CREATE PROCEDURE [dbo].[Sp_Out_Crate_Ledger] @Cust_Code int, @Bill_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT isnull(sum(case when Out_Bill_No <> @Bill_No then Out_Qty else 0 end), 0) AS Crate_Opening
    , isnull(sum(case when Out_Bill_No = @Bill_No then Out_Qty else 0 end), 0) AS Crate_Qty
    , isnull(sum(Out_Qty), 0) AS Crate_Balance
  FROM Out_Crate WHERE Out_Cust_Code = @Cust_Code
END
GO
-- Restaurant: a table's (0: every table's) open tickets (status 1 free, 2 occupied, 3 all printed,
-- pending payment), and the open delivery (order type 2) and take-away (3) tickets by customer, with the columns
-- the sales screen reads of its table and customer; a customer asked for who has none gets one row with no ticket (a new one).
CREATE PROCEDURE [dbo].[sp_table_status] @Table_No int
AS
BEGIN
  SET NOCOUNT ON
  SELECT t.*, isnull(b.Bill_Count, 0) AS Bill_Count, b.Bill_Time, isnull(b.Bill_No, 0) AS Bill_No, isnull(b.Bill_Ref_No, 0) AS Bill_Ref_No
    , case when b.Bill_Count is null then 1 when b.Printed = 1 then 3 else 2 end AS Bill_Status
    , isnull(b.Bill_Steward_Code, 0) AS Bill_Steward_Code, isnull(b.Bill_Cust_Code, 0) AS Bill_Cust_Code, '' AS Bill_Cust_Name
  FROM Mast_Table t LEFT OUTER JOIN (SELECT Bill_Table_No, count(Bill_No) AS Bill_Count, min(Bill_Time) AS Bill_Time, min(Bill_No) AS Bill_No
      , min(Bill_Ref_No) AS Bill_Ref_No, min(isnull(Bill_is_Printed, 0)) AS Printed, min(Bill_Steward_Code) AS Bill_Steward_Code, min(Bill_Cust_Code) AS Bill_Cust_Code
    FROM Tran_Ticket_Head WHERE isnull(Bill_Order_Type, 1) = 1 GROUP BY Bill_Table_No) b ON b.Bill_Table_No = t.Table_No
  WHERE @Table_No = 0 OR t.Table_No = @Table_No
  ORDER BY t.Table_No
END
GO
CREATE PROCEDURE [dbo].[sp_DeliveryOrder_status] @Cust_Code int, @Cust_Name varchar(250) = ''
AS
BEGIN
  SET NOCOUNT ON
  SELECT b.Bill_Cust_Code, coalesce(c.Cust_Name, @Cust_Name, '') AS Bill_Cust_Name, isnull(c.Cust_Code, 0) AS Cust_Code, coalesce(c.Cust_Name, @Cust_Name, '') AS Cust_Name
    , c.Cust_Credit_Allowed, c.Cust_Credit_Days, c.Cust_Loyalty_Allowed, 0 AS Table_No, '' AS Table_Id, 0 AS Table_ServiceTax, 0 AS Table_PriceLevel
    , b.Bill_Count, b.Bill_No, b.Bill_Time, case when b.Bill_Count = 0 then 1 when b.Printed = 1 then 3 else 2 end AS Bill_Status
    , row_number() OVER (ORDER BY b.Bill_Time) AS Delivery_OrderBy
  FROM (SELECT Bill_Cust_Code, count(*) AS Bill_Count, min(Bill_No) AS Bill_No, min(Bill_Time) AS Bill_Time, min(isnull(Bill_is_Printed, 0)) AS Printed
      FROM Tran_Ticket_Head WHERE Bill_Order_Type = 2 AND (@Cust_Code = 0 OR Bill_Cust_Code = @Cust_Code) GROUP BY Bill_Cust_Code
    UNION ALL
    SELECT @Cust_Code, 0, 0, NULL, 0 WHERE @Cust_Code <> 0 AND NOT EXISTS (SELECT * FROM Tran_Ticket_Head WHERE Bill_Order_Type = 2 AND Bill_Cust_Code = @Cust_Code)) b
  LEFT OUTER JOIN Mast_Customer c ON c.Cust_Code = b.Bill_Cust_Code
  WHERE isnull(@Cust_Name, '') = '' OR @Cust_Code <> 0 OR c.Cust_Name LIKE '%' + @Cust_Name + '%'
END
GO
CREATE PROCEDURE [dbo].[sp_TakeAwayOrder_status] @Cust_Code int, @Cust_Name varchar(250) = ''
AS
BEGIN
  SET NOCOUNT ON
  SELECT b.Bill_Cust_Code, coalesce(c.Cust_Name, @Cust_Name, '') AS Bill_Cust_Name, isnull(c.Cust_Code, 0) AS Cust_Code, coalesce(c.Cust_Name, @Cust_Name, '') AS Cust_Name
    , c.Cust_Credit_Allowed, c.Cust_Credit_Days, c.Cust_Loyalty_Allowed, 0 AS Table_No, '' AS Table_Id, 0 AS Table_ServiceTax, 0 AS Table_PriceLevel
    , b.Bill_Count, b.Bill_No, b.Bill_Time, case when b.Bill_Count = 0 then 1 when b.Printed = 1 then 3 else 2 end AS Bill_Status
    , row_number() OVER (ORDER BY b.Bill_Time) AS TakeAway_OrderBy
  FROM (SELECT Bill_Cust_Code, count(*) AS Bill_Count, min(Bill_No) AS Bill_No, min(Bill_Time) AS Bill_Time, min(isnull(Bill_is_Printed, 0)) AS Printed
      FROM Tran_Ticket_Head WHERE Bill_Order_Type = 3 AND (@Cust_Code = 0 OR Bill_Cust_Code = @Cust_Code) GROUP BY Bill_Cust_Code
    UNION ALL
    SELECT @Cust_Code, 0, 0, NULL, 0 WHERE @Cust_Code <> 0 AND NOT EXISTS (SELECT * FROM Tran_Ticket_Head WHERE Bill_Order_Type = 3 AND Bill_Cust_Code = @Cust_Code)) b
  LEFT OUTER JOIN Mast_Customer c ON c.Cust_Code = b.Bill_Cust_Code
  WHERE isnull(@Cust_Name, '') = '' OR @Cust_Code <> 0 OR c.Cust_Name LIKE '%' + @Cust_Name + '%'
END
GO
-- 004's kitchen display: the open tickets of the counters in @Ctr (comma list of the tills' names, as the till
-- writes Ctr_Code; empty for all) not yet closed in the kitchen, one row per item still ordered (a voided line has
-- quantity 0). Each ticket gets its 'KOT' row in
-- Tran_Track_Transaction (Source_Tran_Sno the Mast_Kitchen_Tracker code, Target_Tran_Qty its
-- closed flag) at the first track code, which the display's status buttons then update.
CREATE PROCEDURE [dbo].[sp_kitchen_display] @Ctr varchar(max) = ''
AS
BEGIN
  SET NOCOUNT ON
  INSERT INTO Tran_Track_Transaction (Source_Type, Source_Tran_No, Source_Tran_Sno, Target_Type, Target_Tran_No, Target_Tran_Sno, Target_Tran_Qty)
  SELECT 'KOT', h.Bill_No, isnull((SELECT min(Track_Code) FROM Mast_Kitchen_Tracker), 1), 'KITCHEN', 0, 0, 0
  FROM Tran_Ticket_Head h WHERE NOT EXISTS (SELECT * FROM Tran_Track_Transaction t WHERE t.Source_Type = 'KOT' AND t.Source_Tran_No = h.Bill_No)
  SELECT h.Bill_No, h.Bill_Ref_No, t.Source_Type, h.Bill_Time, isnull(c.Cust_Name, '') AS Cust_Name, isnull(o.Order_Type_Name, '') AS Order_Type_Name
    , isnull(k.Track_Name, '') AS Track_Name, t.Source_Tran_Sno AS Track_Code, d.Bill_Sno, d.Bill_Item_Name AS Item_Name, d.Bill_Qty, isnull(n.Bill_Note, '') AS DBill_Note
  FROM Tran_Track_Transaction t INNER JOIN Tran_Ticket_Head h ON h.Bill_No = t.Source_Tran_No
  INNER JOIN Tran_Ticket_Dtl d ON d.Bill_No = h.Bill_No AND isnull(d.Bill_Is_Void, 0) = 0 AND isnull(d.Bill_Qty, 0) <> 0
  LEFT OUTER JOIN Tran_Ticket_Dtl_Note n ON n.Bill_No = d.Bill_No AND n.Bill_Sno = d.Bill_Sno
  LEFT OUTER JOIN Mast_Customer c ON c.Cust_Code = h.Bill_Cust_Code
  LEFT OUTER JOIN Mast_Order_Type o ON o.Order_Type_Code = h.Bill_Order_Type
  LEFT OUTER JOIN Mast_Kitchen_Tracker k ON k.Track_Code = t.Source_Tran_Sno
  WHERE t.Source_Type = 'KOT' AND isnull(t.Target_Tran_Qty, 0) = 0
    AND (isnull(@Ctr, '') = '' OR ',' + @Ctr + ',' LIKE '%,' + h.Ctr_Code + ',%')
  ORDER BY h.Bill_Time, h.Bill_No, d.Bill_Sno
END
GO
-- 002's mobile service: device registration, tickets, stewards, notes and masters.
CREATE PROCEDURE [dbo].[Sp_Elvilin_Register] @name varchar(250), @imei varchar(250)
AS
BEGIN
  SET NOCOUNT ON
  IF NOT EXISTS (SELECT * FROM Mast_Mobile WHERE Mobile_Imei = @imei)
    INSERT INTO Mast_Mobile (Mobile_AutoId, Mobile_Name, Mobile_Imei, Mobile_Status)
    SELECT 'M' + right('0000' + cast(count(*) + 1 AS varchar(10)), 4), @name, @imei, 1 FROM Mast_Mobile
  SELECT 1 AS status, 'Device is registered' AS statusmsg, Mobile_AutoId AS refno, Mobile_Name AS mobilename, Mobile_Imei AS imeino, Mobile_Status AS mobilestatus
  FROM Mast_Mobile WHERE Mobile_Imei = @imei
END
GO
CREATE PROCEDURE [dbo].[Sp_Elvilin_LoadKot] @billno int
AS
BEGIN
  SET NOCOUNT ON
  SELECT d.Bill_No, d.Bill_Sno, d.Bill_Item_Code, d.Bill_Item_Name, d.Bill_Qty, d.Bill_Selling, d.Bill_Net_Amt, isnull(n.Bill_Note, '') AS Bill_Note
  FROM Tran_Ticket_Dtl d LEFT OUTER JOIN Tran_Ticket_Dtl_Note n ON n.Bill_No = d.Bill_No AND n.Bill_Sno = d.Bill_Sno
  WHERE d.Bill_No = @billno AND isnull(d.Bill_Is_Void, 0) = 0 ORDER BY d.Bill_Sno
END
GO
CREATE PROCEDURE [dbo].[Sp_Elvilin_ShowTicketDetails] @tableno int
AS
BEGIN
  SET NOCOUNT ON
  SELECT h.Bill_No, h.Bill_Ref_No, h.Bill_Table_No, h.Bill_Time, h.Bill_Net_Amt, h.Bill_Steward_Code, isnull(s.Stew_Name, '') AS Stew_Name, isnull(h.Bill_is_Printed, 0) AS Bill_is_Printed
  FROM Tran_Ticket_Head h LEFT OUTER JOIN Mast_Steward s ON s.Stew_Code = h.Bill_Steward_Code
  WHERE h.Bill_Table_No = @tableno ORDER BY h.Bill_No
END
GO
CREATE PROCEDURE [dbo].[Sp_Elvilin_GetSteward] @steward varchar(250) = ''
AS
BEGIN
  SET NOCOUNT ON
  SELECT Stew_Code, Stew_Id, Stew_Name, Stew_Order FROM Mast_Steward
  WHERE isnull(Stew_Status, 1) = 1 AND (isnull(@steward, '') = '' OR Stew_Id = @steward OR Stew_Name LIKE '%' + @steward + '%')
  ORDER BY Stew_Order, Stew_Name
END
GO
CREATE PROCEDURE [dbo].[Sp_Elvilin_GetItemNotes]
AS
SELECT Kn_Code, Kn_Id, Kn_Name, Kn_Item_code FROM Mast_Kitchen_Notes WHERE isnull(Kn_Status, 1) = 1 ORDER BY Kn_Name
GO
CREATE PROCEDURE [dbo].[Sp_JalnoBexCategory]
AS
SELECT Maj_Code, Maj_Id, Maj_Name, Maj_Order FROM Mast_Category_Major WHERE isnull(Maj_Status, 1) = 1 ORDER BY Maj_Order, Maj_Name
GO
CREATE PROCEDURE [dbo].[Sp_JalnoBexProduct]
AS
SELECT Item_Code, Item_Id, Item_Name, Item_Short_Name, Item_Cat_Major AS Maj_Code, Item_Selling, Item_Mrp, Item_Kitchen, Item_Veg
FROM Mast_Item WHERE isnull(Item_Status, 1) = 1 ORDER BY Item_Name
GO
CREATE PROCEDURE [dbo].[Sp_Eze_GetUser] @id varchar(50)
AS
SELECT User_Code, User_Id, User_Name, User_Password, User_Pin, User_Role_Code, User_Admin, User_Comp, User_Status FROM Mast_User WHERE User_Id = @id
GO
CREATE PROCEDURE [dbo].[Sp_Eze_GetMenu] @parentmenu int
AS
SELECT Menu_Id, Menu_Name, Menu_Caption, Menu_Parent_Id, Menu_Parent_Level, Menu_Order FROM Mast_Menu WHERE Menu_Parent_Id = @parentmenu ORDER BY Menu_Order
GO
CREATE PROCEDURE [dbo].[Sp_Eze_GetItem]
AS
SELECT Item_Code, Item_Id, Item_Name, Item_Short_Name, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter, Item_Brand, Item_Mfr, Item_Selling, Item_Mrp, Item_Status FROM Mast_Item ORDER BY Item_Name
GO
CREATE PROCEDURE [dbo].[Sp_Eze_GetDist]
AS
SELECT Dist_Code, Dist_Id, Dist_Name, Dist_Status FROM Mast_Distributor ORDER BY Dist_Name
GO
CREATE PROCEDURE [dbo].[Sp_Eze_GetMajor]
AS
SELECT Maj_Code, Maj_Id, Maj_Name, Maj_Status FROM Mast_Category_Major ORDER BY Maj_Name
GO
CREATE PROCEDURE [dbo].[Sp_Eze_GetMinor]
AS
SELECT * FROM Mast_Category_Minor ORDER BY Min_Name
GO
CREATE PROCEDURE [dbo].[Sp_Eze_GetInter]
AS
SELECT * FROM Mast_Category_Inter ORDER BY Int_Name
GO
CREATE PROCEDURE [dbo].[Sp_Eze_GetMfr]
AS
SELECT Mfr_Code, Mfr_Id, Mfr_Name, Mfr_Status FROM Mast_Mfr ORDER BY Mfr_Name
GO
CREATE PROCEDURE [dbo].[Sp_Eze_GetBrand]
AS
SELECT Brand_Code, Brand_Id, Brand_Name, Brand_Status FROM Mast_Brand ORDER BY Brand_Name
GO
-- Stock taking jobs: the open jobs (not yet closed into a stock update) with their counted and
-- uncounted items; a job's items are those its Tran_Stkjob_Filter rows select (1 major, 2 minor,
-- 3 inter category, 4 brand, 5 manufacturer, 6 item), every active item for job 0.
CREATE PROCEDURE [dbo].[Sp_StkJob_GetJobList] @comp int, @loca int
AS
BEGIN
  SET NOCOUNT ON
  SELECT h.StkJob_No, h.StkJob_Date, cast(h.StkJob_Name AS varchar(250)) AS StkJob_Name
    , (SELECT max(d.TS) FROM Tran_Stkjob_Dtl d WHERE d.StkJob_No = h.StkJob_No) AS StkJob_Aud_Date
    , (SELECT count(DISTINCT d.StkJob_Item_Code) FROM Tran_Stkjob_Dtl d WHERE d.StkJob_No = h.StkJob_No) AS StkJob_Aud_Count
    , 0 AS StkJob_UnAud_Count, 1 AS StkJob_Status
  FROM Tran_Stkjob_Head h
  WHERE isnull(h.StkUpdt_No, '0') IN ('', '0') AND (@comp = 0 OR h.Stkjob_comp = @comp) AND (@loca = 0 OR h.Stkjob_loca = @loca)
  ORDER BY h.StkJob_No
END
GO
CREATE PROCEDURE [dbo].[Sp_StkJob_GetItemList] @JobNo int, @comp int
AS
BEGIN
  SET NOCOUNT ON
  SELECT i.Item_Code, i.Item_Id, i.Item_Name, i.Item_Selling, i.Item_Mrp FROM Mast_Item i
  WHERE isnull(i.Item_Status, 1) = 1 AND (@comp = 0 OR isnull(i.Item_Comp, 0) IN (0, @comp))
    AND (@JobNo = 0 OR EXISTS (SELECT * FROM Tran_Stkjob_Filter f WHERE f.Stkjob_No = @JobNo AND f.Stkjob_Filter_code =
      case f.Stkjob_Filter_Type when 1 then i.Item_Cat_Major when 2 then i.Item_Cat_Minor when 3 then i.Item_Cat_Inter when 4 then i.Item_Brand when 5 then i.Item_Mfr else i.Item_Code end))
  ORDER BY i.Item_Name
END
GO
CREATE PROCEDURE [dbo].[Sp_StkJob_GetAuditItemList] @JobNo int, @comp int, @isAudit int
AS
BEGIN
  SET NOCOUNT ON
  SELECT i.Item_Code, i.Item_Id, i.Item_Name
    , (SELECT sum(d.StkJob_Phy_Stock) FROM Tran_Stkjob_Dtl d WHERE d.StkJob_No = @JobNo AND d.StkJob_Item_Code = i.Item_Code) AS StkJob_Phy_Stock
  FROM Mast_Item i
  WHERE isnull(i.Item_Status, 1) = 1 AND (@comp = 0 OR isnull(i.Item_Comp, 0) IN (0, @comp))
    AND (@JobNo = 0 OR EXISTS (SELECT * FROM Tran_Stkjob_Filter f WHERE f.Stkjob_No = @JobNo AND f.Stkjob_Filter_code =
      case f.Stkjob_Filter_Type when 1 then i.Item_Cat_Major when 2 then i.Item_Cat_Minor when 3 then i.Item_Cat_Inter when 4 then i.Item_Brand when 5 then i.Item_Mfr else i.Item_Code end))
    AND (case when EXISTS (SELECT * FROM Tran_Stkjob_Dtl d WHERE d.StkJob_No = @JobNo AND d.StkJob_Item_Code = i.Item_Code) then 1 else 0 end) = @isAudit
  ORDER BY i.Item_Name
END
GO
CREATE PROCEDURE [dbo].[Sp_StkJob_GetScanList]
AS
SELECT d.StkJob_No, d.StkJob_Sno, d.StkJob_Item_Code, i.Item_Id, i.Item_Name, d.StkJob_Batch_Code, d.StkJob_Phy_Stock, d.StkJob_Cur_Stock, d.TS
FROM Tran_Stkjob_Dtl d LEFT OUTER JOIN Mast_Item i ON i.Item_Code = d.StkJob_Item_Code
WHERE d.StkJob_No IN (SELECT StkJob_No FROM Tran_Stkjob_Head WHERE isnull(StkUpdt_No, '0') IN ('', '0')) OR d.StkJob_No = 0
ORDER BY d.TS DESC
GO
CREATE PROCEDURE [dbo].[Sp_StkJob_GetItemBatch] @JobNo int, @ItemCode int, @BatchCode int, @comp int, @loca int
AS
BEGIN
  SET NOCOUNT ON
  SELECT b.Batch_Code, b.Batch_Item_Code, b.Batch_Batch_No, b.Batch_Selling, b.Batch_Mrp, b.Batch_Exp_Dt, isnull(b.Batch_Cur_Stock, 0) AS Batch_Cur_Stock
    , isnull((SELECT sum(d.StkJob_Phy_Stock) FROM Tran_Stkjob_Dtl d WHERE d.StkJob_No = @JobNo AND d.StkJob_Item_Code = @ItemCode
        AND d.StkJob_Batch_Code = cast(b.Batch_Code AS varchar(20))), 0) AS StkJob_Phy_Stock
  FROM Mast_Item_Batch b
  WHERE b.Batch_Item_Code = @ItemCode AND (@BatchCode = 0 OR b.Batch_Code = @BatchCode)
    AND (@comp = 0 OR isnull(b.Batch_Comp, 0) IN (0, @comp)) AND (@loca = 0 OR isnull(b.Batch_Loca, 0) IN (0, @loca))
  ORDER BY b.Batch_Code
END
GO
-- Closing a job: its counted quantities become the lines of stock update @Updt_No.
CREATE PROCEDURE [dbo].[Sp_Stock_Job_Pending] @Job_No int, @Updt_No int
AS
BEGIN
  SET NOCOUNT ON
  INSERT INTO Tran_Stkupdt_Dtl (StkUpdt_No, StkUpdt_Item_Code, StkUpdt_Batch_Code, StkUpdt_Phy_Stock, StkUpdt_Cur_Stock)
  SELECT @Updt_No, StkJob_Item_Code, cast(StkJob_Batch_Code AS bigint), sum(StkJob_Phy_Stock), max(StkJob_Cur_Stock)
  FROM Tran_Stkjob_Dtl WHERE StkJob_No = @Job_No GROUP BY StkJob_Item_Code, StkJob_Batch_Code
END
GO
-- The unit and the weight written at the end of an item name ("Sugar 500g", "Oil 1 Ltr"): @Type
-- 'UOM' gives the unit, 'WEIGHT' the number.
CREATE FUNCTION [dbo].[Fn_Get_UOM_Weight] (@Name varchar(250), @Type varchar(10))
RETURNS varchar(50)
AS
BEGIN
  DECLARE @Word varchar(250), @Prev varchar(250), @I int, @Num varchar(50), @Uom varchar(50)
  SET @Word = rtrim(ltrim(isnull(@Name, '')))
  SET @Prev = ''
  SET @I = charindex(' ', reverse(@Word))
  IF @I > 0
  BEGIN
    SET @Prev = rtrim(left(@Word, len(@Word) - @I))
    SET @Word = right(@Word, @I - 1)
    SET @I = charindex(' ', reverse(@Prev))
    IF @I > 0 SET @Prev = right(@Prev, @I - 1)
  END
  SET @Num = ''
  SET @I = 1
  WHILE @I <= len(@Word) AND (isnumeric(substring(@Word, @I, 1)) = 1 OR substring(@Word, @I, 1) = '.')
  BEGIN
    SET @Num = @Num + substring(@Word, @I, 1)
    SET @I = @I + 1
  END
  SET @Uom = substring(@Word, @I, 50)
  IF @Num = '' AND isnumeric(@Prev) = 1 SET @Num = @Prev
  IF @Num = '' SET @Uom = ''
  IF @Type = 'UOM' RETURN @Uom
  RETURN @Num
END
GO
-- 015 at an outlet: a transaction (@Code, its Notify_Tran_No) with the outlet as its source
-- branch, in the columns of the HQ's Oms_Tran_* tables.
CREATE PROCEDURE [dbo].[Oms_Request_Sto_Head] @Code int
AS
SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS Sto_Source_Branch_Code, h.Sto_Branch_Code AS Sto_To_Branch_Code
  , (SELECT max(Outlet_Code) FROM Info_Outlet) AS Notify_Source_Outlet_Code, h.*
FROM Tran_STO_Head h WHERE h.Sto_No = @Code
GO
CREATE PROCEDURE [dbo].[Oms_Request_Sto_Dtl] @Code int
AS
SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS Sto_Source_Branch_Code, (SELECT max(Outlet_Code) FROM Info_Outlet) AS Notify_Source_Outlet_Code
  , @Code AS Notify_Tran_No, d.*
FROM Tran_Sto_dtl d WHERE d.Sto_No = @Code
GO
CREATE PROCEDURE [dbo].[Oms_Request_Sal_Head] @Code int
AS
SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS Bill_Source_Branch_Code, (SELECT max(d.Bill_To_Branch_Code) FROM Tran_Sales_Dtl d WHERE d.Bill_No = h.Bill_No) AS Bill_To_Branch_Code
  , (SELECT max(Outlet_Code) FROM Info_Outlet) AS Notify_Source_Outlet_Code, h.*
FROM Tran_Sales_Head h WHERE h.Bill_No = @Code
GO
CREATE PROCEDURE [dbo].[Oms_Request_Sal_Dtl] @Code int
AS
SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS Bill_Source_Branch_Code, (SELECT max(Outlet_Code) FROM Info_Outlet) AS Notify_Source_Outlet_Code
  , @Code AS Notify_Tran_No, d.*
FROM Tran_Sales_Dtl d WHERE d.Bill_No = @Code
GO
CREATE PROCEDURE [dbo].[Oms_Request_PurRet_Head] @Code int
AS
SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS PurRet_Source_Branch_Code, h.PurRet_Dist_Code AS PurRet_To_Branch_Code
  , (SELECT max(Outlet_Code) FROM Info_Outlet) AS Notify_Source_Outlet_Code, h.*
FROM Tran_PurcRet_Head h WHERE h.PurRet_No = @Code
GO
CREATE PROCEDURE [dbo].[Oms_Request_PurRet_Dtl] @Code int
AS
SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS PurRet_Source_Branch_Code, (SELECT max(Outlet_Code) FROM Info_Outlet) AS Notify_Source_Outlet_Code
  , @Code AS Notify_Tran_No, d.*
FROM Tran_PurcRet_Dtl d WHERE d.PurRet_No = @Code
GO
CREATE PROCEDURE [dbo].[Oms_Request_IndentReq_Head] @Code int
AS
SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS IndReq_Source_Branch_Code, h.IndReq_Branch_Code AS IndReq_To_Branch_Code
  , (SELECT max(Outlet_Code) FROM Info_Outlet) AS Notify_Source_Outlet_Code, h.*
FROM Tran_IndentReq_Head h WHERE h.IndReq_No = @Code
GO
CREATE PROCEDURE [dbo].[Oms_Request_IndentReq_Dtl] @Code int
AS
SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS IndReq_Source_Branch_Code, (SELECT max(Outlet_Code) FROM Info_Outlet) AS Notify_Source_Outlet_Code
  , @Code AS Notify_Tran_No, d.*
FROM Tran_IndentReq_Dtl d WHERE d.IndReq_No = @Code
GO
CREATE PROCEDURE [dbo].[Oms_Request_PurcOrd_Head] @Code int
AS
SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS PurOrd_Source_Branch_Code, h.PurOrd_Dist_Code AS PurOrd_To_Branch_Code
  , (SELECT max(Outlet_Code) FROM Info_Outlet) AS Notify_Source_Outlet_Code, h.*
FROM Tran_PurcOrd_Head h WHERE h.PurOrd_No = @Code
GO
CREATE PROCEDURE [dbo].[Oms_Request_PurcOrd_Dtl] @Code int
AS
SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS PurOrd_Source_Branch_Code, (SELECT max(Outlet_Code) FROM Info_Outlet) AS Notify_Source_Outlet_Code
  , @Code AS Notify_Tran_No, d.*
FROM Tran_PurcOrd_Dtl d WHERE d.PurOrd_No = @Code
GO
-- 015 collecting an outlet's data for the HQ: the rows changed since the last collection of the
-- kind (Sync_Tran), then the time (and for sales the last bill) the HQ records as collected.
CREATE PROCEDURE [dbo].[Sp_Hq_Stock]
AS
BEGIN
  SET NOCOUNT ON
  DECLARE @Ts datetime
  IF NOT EXISTS (SELECT * FROM Sync_Tran WHERE Sync_Type = 1) INSERT INTO Sync_Tran (Sync_Type, Sync_Ts, Sync_Max_No) VALUES (1, '1900-01-01', 0)
  SELECT @Ts = Sync_Ts FROM Sync_Tran WHERE Sync_Type = 1
  -- The batches and their details under this outlet's code where they carry none, which the HQ merges them by.
  SELECT * INTO #Batch FROM Mast_Item_Batch WHERE isnull(TS, getdate()) > @Ts
  SELECT d.* INTO #BatchDtl FROM Mast_Item_Batch_Dtl d INNER JOIN Mast_Item_Batch b ON b.Batch_Code = d.BatchDtl_Batch_Code WHERE isnull(b.TS, getdate()) > @Ts
  UPDATE #Batch SET Batch_Outlet_Code = (SELECT max(Outlet_Code) FROM Info_Outlet) WHERE Batch_Outlet_Code IS NULL
  UPDATE #BatchDtl SET BatchDtl_Outlet_Code = (SELECT max(Outlet_Code) FROM Info_Outlet) WHERE BatchDtl_Outlet_Code IS NULL
  SELECT * FROM #Batch
  SELECT * FROM #BatchDtl
  -- The ledger under this outlet's code, one line a day for each kind of entry and batch detail (its lines summed),
  -- which the HQ merges it by: each day's whole movement since the last collection's day.
  SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS StkLed_Outlet_Code, l.Stkled_Tran_Dt, l.StkLed_Tran_Type, l.StkLed_BatchDtl_Code
    , max(l.Stkled_Item_code) AS Stkled_Item_code, sum(l.Stkled_Qty) AS Stkled_Qty, max(l.Stkled_Comp) AS Stkled_Comp, max(l.Stkled_Loca) AS Stkled_Loca
  FROM Tran_Stock_Ledger l WHERE l.StkLed_Tran_Dt >= cast(@Ts AS date)
  GROUP BY l.StkLed_Tran_Dt, l.StkLed_Tran_Type, l.StkLed_BatchDtl_Code
  SELECT getdate() AS Cur_Ts, 1 AS Sync_Type
  DROP TABLE #Batch
  DROP TABLE #BatchDtl
END
GO
CREATE PROCEDURE [dbo].[Sp_Hq_BatchDelete]
AS
BEGIN
  SET NOCOUNT ON
  DECLARE @Ts datetime
  IF NOT EXISTS (SELECT * FROM Sync_Tran WHERE Sync_Type = 2) INSERT INTO Sync_Tran (Sync_Type, Sync_Ts, Sync_Max_No) VALUES (2, '1900-01-01', 0)
  SELECT @Ts = Sync_Ts FROM Sync_Tran WHERE Sync_Type = 2
  -- The deleted batches under this outlet's code, which the HQ removes them by.
  SELECT (SELECT max(Outlet_Code) FROM Info_Outlet) AS Batch_Outlet_Code, a.* FROM Audit_Mast_Item_Batch a WHERE isnull(a.TS, getdate()) > @Ts
  SELECT getdate() AS Cur_Ts, 2 AS Sync_Type
END
GO
CREATE PROCEDURE [dbo].[Sp_Hq_IndentAuto]
AS
BEGIN
  SET NOCOUNT ON
  DECLARE @Ts datetime
  IF NOT EXISTS (SELECT * FROM Sync_Tran WHERE Sync_Type = 3) INSERT INTO Sync_Tran (Sync_Type, Sync_Ts, Sync_Max_No) VALUES (3, '1900-01-01', 0)
  SELECT @Ts = Sync_Ts FROM Sync_Tran WHERE Sync_Type = 3
  SELECT h.IndReq_No, h.IndReq_Date, h.IndReq_Branch_Code, d.IndReq_Sno, d.IndReq_Item_Code, d.IndReq_Qty
  FROM Tran_IndentReq_Head h INNER JOIN Tran_IndentReq_Dtl d ON d.IndReq_No = h.IndReq_No WHERE isnull(h.TS, getdate()) > @Ts
  SELECT getdate() AS Cur_Ts, 3 AS Sync_Type
END
GO
CREATE PROCEDURE [dbo].[Sp_Hq_Variant]
AS
BEGIN
  SET NOCOUNT ON
  IF NOT EXISTS (SELECT * FROM Sync_Tran WHERE Sync_Type = 4) INSERT INTO Sync_Tran (Sync_Type, Sync_Ts, Sync_Max_No) VALUES (4, '1900-01-01', 0)
  SELECT * FROM Mast_Item_Variant_Dtl
  SELECT getdate() AS Cur_Ts, 4 AS Sync_Type
END
GO
CREATE PROCEDURE [dbo].[Sp_Hq_Sales]
AS
BEGIN
  SET NOCOUNT ON
  DECLARE @No bigint
  IF NOT EXISTS (SELECT * FROM Sync_Tran WHERE Sync_Type = 5) INSERT INTO Sync_Tran (Sync_Type, Sync_Ts, Sync_Max_No) VALUES (5, '1900-01-01', 0)
  SELECT @No = isnull(Sync_Max_No, 0) FROM Sync_Tran WHERE Sync_Type = 5
  -- The bills go under this outlet's code (the tills leave it empty), each day with a new bill whole (015 files
  -- and merges an outlet's sales a day at a time, replacing the day); the lines with their bill's date and book.
  UPDATE Tran_Sales_Head SET Bill_Outlet_Code = (SELECT max(Outlet_Code) FROM Info_Outlet)
  WHERE Bill_Outlet_Code IS NULL AND Bill_Date IN (SELECT Bill_Date FROM Tran_Sales_Head WHERE Bill_No > @No)
  UPDATE Tran_Sales_Dtl SET Bill_Outlet_Code = (SELECT max(Outlet_Code) FROM Info_Outlet)
  WHERE Bill_Outlet_Code IS NULL AND Bill_No IN (SELECT Bill_No FROM Tran_Sales_Head WHERE Bill_Date IN (SELECT Bill_Date FROM Tran_Sales_Head WHERE Bill_No > @No))
  SELECT isnull(max(Bill_No), @No) AS Max_No, 5 AS Sync_Type FROM Tran_Sales_Head
  SELECT * FROM Tran_Sales_Head WHERE Bill_Date IN (SELECT Bill_Date FROM Tran_Sales_Head WHERE Bill_No > @No)
  SELECT h.Bill_Date, h.Bill_Book_Type, d.* FROM Tran_Sales_Dtl d INNER JOIN Tran_Sales_Head h ON h.Bill_No = d.Bill_No
  WHERE h.Bill_Date IN (SELECT Bill_Date FROM Tran_Sales_Head WHERE Bill_No > @No)
  SELECT getdate() AS Cur_Ts, 5 AS Sync_Type
END
GO
