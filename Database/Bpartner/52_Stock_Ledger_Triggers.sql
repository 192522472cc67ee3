-- Bpartner: the database keeps Tran_Stock_Ledger. The programs move stock by writing the lines of their
-- stock entries and read the movements back from the ledger (current stock and stock ledger reports, bill edit and
-- cancel, the purchase and sales reports): each line table's insert adds its lines to the ledger, a quantity in as
-- positive and out as negative, on the entry's date, under the voucher code of Tran_Ref_Master. Lines that name the
-- batch (Mast_Item_Batch) post to its latest batch detail (a batch with none, to its own code, as its opening
-- row); an issue from a batch posts to the detail rows it draws from, as the screens draw it (Fn_Stkled_Issue_Qty).
-- A head saved after its lines gives them its date (and book).

-- Each batch detail row's stock on the ledger (none below 0), the stock of the rows before it in its batch (and,
-- for the BOM issue, whose lines keep no batch, in its item), and whether it is the batch's (item's) newest row.
CREATE VIEW [dbo].[View_Stkled_BatchDtl_Stock] AS
SELECT b.BatchDtl_Code, b.BatchDtl_Batch_Code, b.BatchDtl_Item_Code, b.Bal
  , sum(b.Bal) OVER (PARTITION BY b.BatchDtl_Batch_Code ORDER BY b.BatchDtl_Code) - b.Bal AS Bal_Before
  , CASE WHEN b.BatchDtl_Code = max(b.BatchDtl_Code) OVER (PARTITION BY b.BatchDtl_Batch_Code) THEN 1 ELSE 0 END AS Batch_Last
  , sum(b.Bal) OVER (PARTITION BY b.BatchDtl_Item_Code ORDER BY b.BatchDtl_Code) - b.Bal AS Item_Bal_Before
  , CASE WHEN b.BatchDtl_Code = max(b.BatchDtl_Code) OVER (PARTITION BY b.BatchDtl_Item_Code) THEN 1 ELSE 0 END AS Item_Last
FROM (SELECT t.BatchDtl_Code, t.BatchDtl_Batch_Code, t.BatchDtl_Item_Code, CASE WHEN isnull(sum(l.Stkled_Qty), 0) > 0 THEN sum(l.Stkled_Qty) ELSE 0 END AS Bal
      FROM Mast_Item_Batch_Dtl t LEFT OUTER JOIN Tran_Stock_Ledger l ON l.Stkled_Batchdtl_Code = t.BatchDtl_Code
      GROUP BY t.BatchDtl_Code, t.BatchDtl_Batch_Code, t.BatchDtl_Item_Code) b
GO
-- What an issue of @Qty takes from a detail row of View_Stkled_BatchDtl_Stock (@Bal, @Bal_Before, @Last), as
-- Issue_Batch_Stock draws it: the rows with stock oldest first, what they lack from the newest row, which also
-- takes a quantity in (@Qty below 0). NULL for a row it does not touch; @Qty itself with no row (@Bal NULL).
CREATE FUNCTION [dbo].[Fn_Stkled_Issue_Qty] (@Qty decimal(18,3), @Bal decimal(18,3), @Bal_Before decimal(18,3), @Last int)
RETURNS decimal(18,3)
AS
BEGIN
  IF @Bal IS NULL RETURN @Qty
  IF @Last = 1 AND @Qty <= 0 RETURN @Qty
  IF @Qty <= @Bal_Before RETURN NULL
  IF @Last = 1 OR @Qty - @Bal_Before < @Bal RETURN @Qty - @Bal_Before
  IF @Bal > 0 RETURN @Bal
  RETURN NULL
END
GO

-- Purchase: types 1 / 2 by book, received and free quantity in.
CREATE TRIGGER [dbo].[Trg_Stkled_Purchase] ON [dbo].[Tran_Purc_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Purc_Date, getdate()), cast(d.Purc_Item_Code AS bigint), cast(d.Purc_BatchDtl_Code AS bigint), CASE WHEN h.Purc_Book_Type = 2 THEN 2 ELSE 1 END, cast(d.Purc_No AS bigint), cast(d.Purc_Sno AS varchar(250)), isnull(d.Purc_Recd_Qty, 0) + isnull(d.Purc_Free_Qty, 0), cast(d.Purc_Comp AS int), cast(d.Purc_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Purc_Head h ON h.Purc_No = d.Purc_No
END
GO

-- Purchase return: type 13, out.
CREATE TRIGGER [dbo].[Trg_Stkled_Purchase_Return] ON [dbo].[Tran_PurcRet_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.PurRet_Date, getdate()), cast(d.PurRet_Item_Code AS bigint), isnull(x.BatchDtl_Code, d.PurRet_Batch_Code), 13, cast(d.PurRet_No AS bigint), cast(d.Purret_Sno AS varchar(250)), -dbo.Fn_Stkled_Issue_Qty(isnull(d.PurRet_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last), cast(d.PurRet_Comp AS int), cast(d.PurRet_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_PurcRet_Head h ON h.PurRet_No = d.PurRet_No
  LEFT OUTER JOIN View_Stkled_BatchDtl_Stock x ON x.BatchDtl_Batch_Code = d.PurRet_Batch_Code
  WHERE dbo.Fn_Stkled_Issue_Qty(isnull(d.PurRet_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last) IS NOT NULL
END
GO

-- Receipt note: type 70, received and free quantity in.
CREATE TRIGGER [dbo].[Trg_Stkled_Receipt_Note] ON [dbo].[Tran_PurcRn_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.PurRn_Date, getdate()), cast(d.PurRn_Item_Code AS bigint), cast(d.PurRn_BatchDtl_Code AS bigint), 70, cast(d.PurRn_No AS bigint), cast(d.PurRn_Sno AS varchar(250)), isnull(d.PurRn_Recd_Qty, 0) + isnull(d.PurRn_Free_Qty, 0), cast(d.PurRn_Comp AS int), cast(d.PurRn_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_PurcRn_Head h ON h.PurRn_No = d.PurRn_No
END
GO

-- Damage stock entry: type 131, in (the entry adds to the batch).
CREATE TRIGGER [dbo].[Trg_Stkled_Damage] ON [dbo].[Tran_Damage_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.DmgEnt_Date, getdate()), cast(d.DmgEnt_Item_code AS bigint), isnull((SELECT max(BatchDtl_Code) FROM Mast_Item_Batch_Dtl WHERE BatchDtl_Batch_Code = d.Dmgent_Batch_Code), d.Dmgent_Batch_Code), 131, cast(d.DmgEnt_No AS bigint), cast(d.DmgEnt_SlNo AS varchar(250)), isnull(d.DmgEnt_qty, 0), cast(d.DmgEnt_Comp AS int), cast(d.DmgEnt_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Damage_Head h ON h.DmgEnt_No = d.DmgEnt_No
END
GO

-- Stock update: type 34, the adjustment (physical less current), on its batch's detail rows (the line's batch detail is saved as 0).
CREATE TRIGGER [dbo].[Trg_Stkled_Stock_Update] ON [dbo].[Tran_StkUpdt_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.StkUpdt_Date, getdate()), cast(d.StkUpdt_Item_Code AS bigint), isnull(x.BatchDtl_Code, d.StkUpdt_Batch_Code), 34, cast(d.StkUpdt_No AS bigint), cast(d.StkUpdt_Sno AS varchar(250)), -dbo.Fn_Stkled_Issue_Qty(-isnull(d.StkUpdt_Adj_Stock, 0), x.Bal, x.Bal_Before, x.Batch_Last), cast(d.StkUpdt_Comp AS int), cast(d.StkUpdt_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_StkUpdt_Head h ON h.StkUpdt_No = d.StkUpdt_No
  LEFT OUTER JOIN View_Stkled_BatchDtl_Stock x ON x.BatchDtl_Batch_Code = d.StkUpdt_Batch_Code
  WHERE dbo.Fn_Stkled_Issue_Qty(-isnull(d.StkUpdt_Adj_Stock, 0), x.Bal, x.Bal_Before, x.Batch_Last) IS NOT NULL
END
GO

-- Wastage: type 37, out.
CREATE TRIGGER [dbo].[Trg_Stkled_Wastage] ON [dbo].[Tran_Wastage_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Wast_Date, getdate()), cast(d.Wast_Item_Code AS bigint), isnull(x.BatchDtl_Code, d.Wast_Batch_Code), 37, cast(d.Wast_No AS bigint), cast(d.Wast_Sno AS varchar(250)), -dbo.Fn_Stkled_Issue_Qty(isnull(d.Wast_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last), cast(d.Wast_Comp AS int), cast(d.Wast_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Wastage_Head h ON h.Wast_No = d.Wast_No
  LEFT OUTER JOIN View_Stkled_BatchDtl_Stock x ON x.BatchDtl_Batch_Code = d.Wast_Batch_Code
  WHERE dbo.Fn_Stkled_Issue_Qty(isnull(d.Wast_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last) IS NOT NULL
END
GO

-- Opening stock: type 33, in.
CREATE TRIGGER [dbo].[Trg_Stkled_Opening] ON [dbo].[Tran_Open_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Open_Date, getdate()), cast(d.Open_Item_Code AS bigint), cast(d.Open_BatchDtl_Code AS bigint), 33, cast(d.Open_No AS bigint), cast(d.Open_Sno AS varchar(250)), isnull(d.Open_Qty, 0), cast(d.Open_Comp AS int), cast(d.Open_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Open_Head h ON h.Open_No = d.Open_No
END
GO

-- Sales: types 3 / 4 by book, sold and free quantity out.
CREATE TRIGGER [dbo].[Trg_Stkled_Sales] ON [dbo].[Tran_Sales_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Bill_Date, getdate()), cast(d.Bill_Item_Code AS bigint), isnull((SELECT max(BatchDtl_Code) FROM Mast_Item_Batch_Dtl WHERE BatchDtl_Batch_Code = d.Bill_Batch_Code), d.Bill_Batch_Code), CASE WHEN h.Bill_Book_Type = 2 THEN 4 ELSE 3 END, cast(d.Bill_No AS bigint), cast(d.Bill_Sno AS varchar(250)), -(isnull(d.Bill_Qty, 0) + isnull(d.Bill_Free_Qty, 0)), cast(d.Bill_Comp AS int), cast(d.Bill_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Sales_Head h ON h.Bill_No = d.Bill_No
END
GO

-- Sales return: type 27, in.
CREATE TRIGGER [dbo].[Trg_Stkled_Sales_Return] ON [dbo].[Tran_SalesRet_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.SalRet_Date, getdate()), cast(d.SalRet_Item_Code AS bigint), isnull((SELECT max(BatchDtl_Code) FROM Mast_Item_Batch_Dtl WHERE BatchDtl_Batch_Code = d.SalRet_Batch_Code), d.SalRet_Batch_Code), 27, cast(d.SalRet_No AS bigint), cast(d.SalRet_Sno AS varchar(250)), isnull(d.SalRet_Qty, 0), cast(d.SalRet_Comp AS int), cast(d.SalRet_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_SalesRet_Head h ON h.SalRet_No = d.SalRet_No
END
GO
-- Stock split: type 54, the item split (line 100001, on its batch) out, the items made in.
CREATE TRIGGER [dbo].[Trg_Stkled_Split] ON [dbo].[Tran_Split_dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Split_Date, getdate()), cast(d.Split_Item_code AS bigint), isnull(x.BatchDtl_Code, d.Split_BatchDtl_Code), 54, cast(d.Split_No AS bigint), cast(d.Split_Sno AS varchar(250)), CASE WHEN d.Split_Sno = 100001 THEN -dbo.Fn_Stkled_Issue_Qty(isnull(d.Split_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last) ELSE isnull(d.Split_Qty, 0) END, cast(d.Split_Comp AS int), cast(d.Split_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Split_Head h ON h.Split_No = d.Split_No
  LEFT OUTER JOIN View_Stkled_BatchDtl_Stock x ON d.Split_Sno = 100001 AND x.BatchDtl_Batch_Code = d.Split_BatchDtl_Code
  WHERE dbo.Fn_Stkled_Issue_Qty(isnull(d.Split_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last) IS NOT NULL
END
GO
-- Stock combo: type 74, the pack made (line 0) in, the items it takes (on their batches) out.
CREATE TRIGGER [dbo].[Trg_Stkled_Combo] ON [dbo].[Tran_Combo_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Combo_Date, getdate()), cast(d.Combo_Item_Code AS bigint), isnull(x.BatchDtl_Code, d.Combo_BatchDtl_Code), 74, cast(d.Combo_No AS bigint), cast(d.Combo_Sno AS varchar(250)), CASE WHEN d.Combo_Sno = 0 THEN isnull(d.Combo_Qty, 0) ELSE -dbo.Fn_Stkled_Issue_Qty(isnull(d.Combo_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last) END, cast(d.Combo_Comp AS int), cast(d.Combo_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Combo_Head h ON h.Combo_No = d.Combo_No
  LEFT OUTER JOIN View_Stkled_BatchDtl_Stock x ON d.Combo_Sno <> 0 AND x.BatchDtl_Batch_Code = d.Combo_BatchDtl_Code
  WHERE dbo.Fn_Stkled_Issue_Qty(isnull(d.Combo_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last) IS NOT NULL
END
GO
-- Repack: type 32, the packs made in.
CREATE TRIGGER [dbo].[Trg_Stkled_Repack] ON [dbo].[Tran_Repack_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Rpk_Date, getdate()), cast(d.Rpk_Item_Code AS bigint), d.Rpk_BatchDtl_Code, 32, cast(d.Rpk_No AS bigint), cast(d.Rpk_Sno AS varchar(250)), isnull(d.Rpk_Qty, 0), cast(d.Rpk_Comp AS int), cast(d.Rpk_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Repack_Head h ON h.Rpk_No = d.Rpk_No
END
GO
-- Repack: type 32, the bulk packed (on its batch) out.
CREATE TRIGGER [dbo].[Trg_Stkled_Repack_Bulk] ON [dbo].[Tran_Bulk_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Rpk_Date, getdate()), cast(d.Bulk_Item_Code AS bigint), isnull(x.BatchDtl_Code, d.Bulk_Batch_Code), 32, cast(d.Bulk_No AS bigint), cast(d.Bulk_Sno AS varchar(250)), -dbo.Fn_Stkled_Issue_Qty(isnull(d.Bulk_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last), cast(d.Bulk_Comp AS int), cast(d.Bulk_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Repack_Head h ON h.Rpk_No = d.Bulk_No
  LEFT OUTER JOIN View_Stkled_BatchDtl_Stock x ON x.BatchDtl_Batch_Code = d.Bulk_Batch_Code
  WHERE dbo.Fn_Stkled_Issue_Qty(isnull(d.Bulk_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last) IS NOT NULL
END
GO
-- BOM issue: type 121, the ingredients issued out (its lines keep no batch: from the item's detail rows, oldest first).
CREATE TRIGGER [dbo].[Trg_Stkled_Bom_Issue] ON [dbo].[Tran_Bom_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Bom_Date, getdate()), cast(d.Bom_Item_code AS bigint), isnull(x.BatchDtl_Code, (SELECT max(Batch_Code) FROM Mast_Item_Batch WHERE Batch_Item_Code = d.Bom_Item_code)), 121, cast(d.Bom_No AS bigint), cast(d.Bom_Sno AS varchar(250)), -dbo.Fn_Stkled_Issue_Qty(isnull(d.Bom_Item_Issued_Qty, 0), x.Bal, x.Item_Bal_Before, x.Item_Last), cast(d.Bom_Comp AS int), cast(d.Bom_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Bom_Head h ON h.Bom_No = d.Bom_No
  LEFT OUTER JOIN View_Stkled_BatchDtl_Stock x ON x.BatchDtl_Item_Code = d.Bom_Item_code
  WHERE dbo.Fn_Stkled_Issue_Qty(isnull(d.Bom_Item_Issued_Qty, 0), x.Bal, x.Item_Bal_Before, x.Item_Last) IS NOT NULL
END
GO
-- BOM finished goods: type 128, the quantity made in (the location of its batch detail).
CREATE TRIGGER [dbo].[Trg_Stkled_Bom_Finished_Goods] ON [dbo].[Tran_Production_Finished_Goods] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(d.Prd_Finished_Date, getdate()), cast(d.Prd_Plan_Item_code AS bigint), d.Prd_Plan_Batchdtl_Code, 128, cast(d.Prd_Finished_no AS bigint), cast(d.Prd_Plan_No AS varchar(250)), isnull(d.Prd_Plan_Finished_Qty, 0), cast(d.Prd_Plan_Comp AS int), (SELECT max(Batchdtl_loca) FROM Mast_Item_Batch_Dtl WHERE BatchDtl_Code = d.Prd_Plan_Batchdtl_Code)
  FROM inserted d
END
GO
-- Stock transfer out: types 15 / 47 by book (the stock reports' STO), out of its batch.
CREATE TRIGGER [dbo].[Trg_Stkled_Transfer_Out] ON [dbo].[Tran_Sto_dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Sto_Date, getdate()), cast(d.Sto_Item_Code AS bigint), isnull(x.BatchDtl_Code, d.Sto_Batch_Code), CASE WHEN h.Sto_Book_Type = 2 THEN 47 ELSE 15 END, cast(d.Sto_No AS bigint), cast(d.Sto_Sno AS varchar(250)), -dbo.Fn_Stkled_Issue_Qty(isnull(d.Sto_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last), cast(d.Sto_Comp AS int), cast(d.Sto_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_STO_Head h ON h.Sto_No = d.Sto_No
  LEFT OUTER JOIN View_Stkled_BatchDtl_Stock x ON x.BatchDtl_Batch_Code = d.Sto_Batch_Code
  WHERE dbo.Fn_Stkled_Issue_Qty(isnull(d.Sto_Qty, 0), x.Bal, x.Bal_Before, x.Batch_Last) IS NOT NULL
END
GO
-- Stock transfer in: types 14 / 46 by book (the stock reports' STI), in.
CREATE TRIGGER [dbo].[Trg_Stkled_Transfer_In] ON [dbo].[Tran_Sti_Dtl] AFTER INSERT
AS
BEGIN
  INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
  SELECT isnull(h.Sti_Date, getdate()), cast(d.Sti_Item_Code AS bigint), d.Sti_BatchDtl_Code, CASE WHEN h.Sti_Book_Type = 2 THEN 46 ELSE 14 END, cast(d.Sti_No AS bigint), cast(d.Sti_Sno AS varchar(250)), isnull(d.Sti_Qty, 0), cast(d.Sti_Comp AS int), cast(d.Sti_Loca AS int)
  FROM inserted d LEFT OUTER JOIN Tran_Sti_Head h ON h.Sti_No = d.Sti_No
END
GO
-- The finished goods are saved before their batch detail (FrmOpening's UpdateData_Recipe_finished_Goods): the detail
-- gives their ledger rows its location.
CREATE TRIGGER [dbo].[Trg_Stkled_Bom_Finished_Goods_Loca] ON [dbo].[Mast_Item_Batch_Dtl] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Loca = i.Batchdtl_loca
  FROM inserted i WHERE Tran_Stock_Ledger.Stkled_Batchdtl_Code = i.BatchDtl_Code AND Tran_Stock_Ledger.stkled_tran_type = 128 AND Tran_Stock_Ledger.Stkled_Loca IS NULL
END
GO
-- The entries whose screens move only their batch's total (purchase return 13, the repack's bulk out 32, stock update
-- 34, wastage 37, damage 131): the detail rows the ledger posts them to move with it, so each row's stock stays its
-- ledger balance, which a later split or combo draws and costs by (FrmOpening's Issue_Batch_Stock).
CREATE TRIGGER [dbo].[Trg_Stkled_BatchDtl_Stock] ON [dbo].[Tran_Stock_Ledger] AFTER INSERT
AS
BEGIN
  UPDATE Mast_Item_Batch_Dtl SET BatchDtl_Cur_Stock = isnull(BatchDtl_Cur_Stock, 0) + i.Stkled_Qty, TS = getdate()
  FROM inserted i WHERE Mast_Item_Batch_Dtl.BatchDtl_Code = i.Stkled_Batchdtl_Code AND Mast_Item_Batch_Dtl.BatchDtl_Item_Code = i.Stkled_Item_code
    AND (i.stkled_tran_type IN (13, 34, 37, 131) OR (i.stkled_tran_type = 32 AND i.Stkled_Qty < 0))
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Purchase_Head] ON [dbo].[Tran_Purc_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.Purc_Date, stkled_tran_type = CASE WHEN i.Purc_Book_Type = 2 THEN 2 ELSE 1 END
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.Purc_No AND Tran_Stock_Ledger.stkled_tran_type IN (1, 2)
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Purchase_Return_Head] ON [dbo].[Tran_PurcRet_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.PurRet_Date
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.PurRet_No AND Tran_Stock_Ledger.stkled_tran_type IN (13)
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Receipt_Note_Head] ON [dbo].[Tran_PurcRn_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.PurRn_Date
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.PurRn_No AND Tran_Stock_Ledger.stkled_tran_type IN (70)
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Damage_Head] ON [dbo].[Tran_Damage_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.DmgEnt_Date
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.DmgEnt_No AND Tran_Stock_Ledger.stkled_tran_type IN (131)
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Stock_Update_Head] ON [dbo].[Tran_StkUpdt_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.StkUpdt_Date
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.StkUpdt_No AND Tran_Stock_Ledger.stkled_tran_type IN (34)
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Wastage_Head] ON [dbo].[Tran_Wastage_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.Wast_Date
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.Wast_No AND Tran_Stock_Ledger.stkled_tran_type IN (37)
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Opening_Head] ON [dbo].[Tran_Open_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.Open_Date
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.Open_No AND Tran_Stock_Ledger.stkled_tran_type IN (33)
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Sales_Return_Head] ON [dbo].[Tran_SalesRet_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.SalRet_Date
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.SalRet_No AND Tran_Stock_Ledger.stkled_tran_type IN (27)
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Repack_Head] ON [dbo].[Tran_Repack_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.Rpk_Date
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.Rpk_No AND Tran_Stock_Ledger.stkled_tran_type IN (32)
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Transfer_Out_Head] ON [dbo].[Tran_STO_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.Sto_Date, stkled_tran_type = CASE WHEN i.Sto_Book_Type = 2 THEN 47 ELSE 15 END
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.Sto_No AND Tran_Stock_Ledger.stkled_tran_type IN (15, 47)
END
GO
CREATE TRIGGER [dbo].[Trg_Stkled_Transfer_In_Head] ON [dbo].[Tran_Sti_Head] AFTER INSERT
AS
BEGIN
  UPDATE Tran_Stock_Ledger SET Stkled_Tran_Dt = i.Sti_Date, stkled_tran_type = CASE WHEN i.Sti_Book_Type = 2 THEN 46 ELSE 14 END
  FROM inserted i WHERE Tran_Stock_Ledger.stkled_tran_no = i.Sti_No AND Tran_Stock_Ledger.stkled_tran_type IN (14, 46)
END
GO
-- The stock the seed puts in its batches (touch seed, offline seed) enters the ledger as opening stock (type 33).
INSERT INTO Tran_Stock_Ledger (StkLed_Tran_Dt, Stkled_Item_code, Stkled_Batchdtl_Code, stkled_tran_type, stkled_tran_no, StkLed_Tran_Slno, Stkled_Qty, Stkled_Comp, Stkled_Loca)
SELECT cast(getdate() AS date), b.Batch_Item_Code, isnull((SELECT max(BatchDtl_Code) FROM Mast_Item_Batch_Dtl WHERE BatchDtl_Batch_Code = b.Batch_Code), b.Batch_Code), 33, 0, '0', b.Batch_Cur_Stock, 1, 1
FROM Mast_Item_Batch b WHERE isnull(b.Batch_Cur_Stock, 0) <> 0
GO
