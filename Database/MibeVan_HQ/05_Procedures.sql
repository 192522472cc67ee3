-- MibeVan_HQ: the stored procedures 012 calls (the outlets' stock ledger and the sales dashboard).

-- The stock of every outlet (the ledgers the HQ collects in Bpartner_Hq, each line on its outlet's batch detail) for
-- @From_Date..@To_Date by outlet and item in Tmp_Stock_ledger, in the columns of the Bpartner procedure of that name;
-- the items are the HQ's own (Bpartner..Mast_Item, as 012's reports join them).
CREATE PROCEDURE [dbo].[Sp_Stock_Ledger] @From_Date datetime, @To_Date datetime, @Comp int = 0, @Loca int = 0
AS
BEGIN
  SET NOCOUNT ON
  IF OBJECT_ID('dbo.Tmp_Stock_ledger') IS NOT NULL DROP TABLE Tmp_Stock_ledger
  SELECT bd.BatchDtl_Outlet_Code, l.Stkled_Item_code AS Item_Code, max(i.Item_Id) AS Item_Id, max(i.Item_Name) AS Item_Name
    , max(l.Stkled_Batchdtl_Code) AS BatchDtl_Code, max(bd.BatchDtl_Batch_Code) AS BatchDtl_Batch_Code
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
    , max(isnull(bd.BatchDtl_Pur_Taxable, 0)) AS BatchDtl_Pur_Net_WTHOUT_Tax, max(isnull(bd.BatchDtl_Pur_Taxable, 0) + isnull(bd.BatchDtl_Pur_Tax_Amt, 0)) AS BatchDtl_Pur_Net_WTH_Tax
    , (SELECT isnull(max(lb.Batch_Mrp), 0) FROM Mast_Item_Batch lb WHERE lb.Batch_Code = max(bd.BatchDtl_Batch_Code) AND lb.Batch_Outlet_Code = bd.BatchDtl_Outlet_Code) AS Batch_Latest_MRP
    , (SELECT isnull(max(lb.Batch_Selling), 0) FROM Mast_Item_Batch lb WHERE lb.Batch_Code = max(bd.BatchDtl_Batch_Code) AND lb.Batch_Outlet_Code = bd.BatchDtl_Outlet_Code) AS Batch_Latest_Selling
  INTO Tmp_Stock_ledger
  FROM Bpartner_Hq..Tran_Stock_Ledger l
  LEFT OUTER JOIN Bpartner_Hq..Mast_Item_Batch_Dtl bd ON bd.BatchDtl_Code = l.Stkled_Batchdtl_Code AND bd.BatchDtl_Outlet_Code = l.StkLed_Outlet_Code
  LEFT OUTER JOIN Bpartner..Mast_Item i ON i.Item_Code = l.Stkled_Item_code
  WHERE l.Stkled_Tran_Dt < dateadd(day, 1, @To_Date) AND (@Comp = 0 OR l.Stkled_Comp = @Comp) AND (@Loca = 0 OR l.Stkled_Loca = @Loca)
  GROUP BY bd.BatchDtl_Outlet_Code, l.Stkled_Item_code
END
GO
-- The sales of each branch today, week, month and year to date against the same periods a year
-- before, then each branch's sales by month over the last twelve months.
CREATE PROCEDURE [dbo].[Sp_Sal_Dashboard]
AS
BEGIN
  SET NOCOUNT ON
  DECLARE @Today datetime, @Week datetime, @Month datetime, @Year datetime
  SET @Today = cast(getdate() AS date)
  SET @Week = dateadd(day, 1 - datepart(weekday, @Today), @Today)
  SET @Month = dateadd(day, 1 - day(@Today), @Today)
  SET @Year = dateadd(month, 1 - month(@Today), @Month)
  SELECT Branch_Name, Today_TY, Today_LY, WTD_TY, WTD_LY, MTD_TY, MTD_LY, YTD_TY, YTD_LY
    , case when Today_LY = 0 then 0 else (Today_TY - Today_LY) * 100 / Today_LY end AS Today_Change
    , case when WTD_LY = 0 then 0 else (WTD_TY - WTD_LY) * 100 / WTD_LY end AS WTD_Change
    , case when MTD_LY = 0 then 0 else (MTD_TY - MTD_LY) * 100 / MTD_LY end AS MTD_Change
    , case when YTD_LY = 0 then 0 else (YTD_TY - YTD_LY) * 100 / YTD_LY end AS YTD_Change
  FROM (SELECT b.Branch_Name
          , sum(case when h.Bill_Date >= @Today then h.Bill_Net_Amt else 0 end) AS Today_TY
          , sum(case when h.Bill_Date >= dateadd(year, -1, @Today) and h.Bill_Date < dateadd(day, 1, dateadd(year, -1, @Today)) then h.Bill_Net_Amt else 0 end) AS Today_LY
          , sum(case when h.Bill_Date >= @Week then h.Bill_Net_Amt else 0 end) AS WTD_TY
          , sum(case when h.Bill_Date >= dateadd(year, -1, @Week) and h.Bill_Date < dateadd(day, 1, dateadd(year, -1, @Today)) then h.Bill_Net_Amt else 0 end) AS WTD_LY
          , sum(case when h.Bill_Date >= @Month then h.Bill_Net_Amt else 0 end) AS MTD_TY
          , sum(case when h.Bill_Date >= dateadd(year, -1, @Month) and h.Bill_Date < dateadd(day, 1, dateadd(year, -1, @Today)) then h.Bill_Net_Amt else 0 end) AS MTD_LY
          , sum(case when h.Bill_Date >= @Year then h.Bill_Net_Amt else 0 end) AS YTD_TY
          , sum(case when h.Bill_Date >= dateadd(year, -1, @Year) and h.Bill_Date < dateadd(day, 1, dateadd(year, -1, @Today)) then h.Bill_Net_Amt else 0 end) AS YTD_LY
        FROM Mast_Branch b LEFT OUTER JOIN Tran_Sales_Head h ON h.Bill_Outlet_Code = b.Branch_Code AND h.Bill_Date >= dateadd(year, -1, @Year) AND isnull(h.Bill_Status, 1) = 1
        GROUP BY b.Branch_Name) s
  ORDER BY Branch_Name
  SELECT b.Branch_Name, dateadd(day, 1 - day(h.Bill_Date), cast(h.Bill_Date AS date)) AS Month, sum(h.Bill_Net_Amt) AS Amount
  FROM Tran_Sales_Head h INNER JOIN Mast_Branch b ON b.Branch_Code = h.Bill_Outlet_Code
  WHERE h.Bill_Date >= dateadd(month, -11, @Month) AND isnull(h.Bill_Status, 1) = 1
  GROUP BY b.Branch_Name, dateadd(day, 1 - day(h.Bill_Date), cast(h.Bill_Date AS date))
  ORDER BY b.Branch_Name, Month
END
GO
