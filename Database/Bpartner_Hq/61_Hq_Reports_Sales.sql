-- Bpartner_Hq: the bills the HQ collects from its outlets (015 merges them into Tran_Sales_Head and their lines into
-- Tran_Sales_Dtl here) are the sales the HQ reports program (012, on MibeVan_HQ) reads: each change brings MibeVan_HQ's
-- bills (lines) of those outlets up to this table's (each pair of tables has the same columns).
CREATE TRIGGER [dbo].[Trg_Hq_Reports_Sales] ON [dbo].[Tran_Sales_Head] AFTER INSERT, UPDATE, DELETE
AS
BEGIN
  DELETE FROM MibeVan_HQ..Tran_Sales_Head WHERE Bill_Outlet_Code IN (SELECT Bill_Outlet_Code FROM Tran_Sales_Head)
  INSERT INTO MibeVan_HQ..Tran_Sales_Head SELECT * FROM Tran_Sales_Head
END
GO
CREATE TRIGGER [dbo].[Trg_Hq_Reports_Sales_Dtl] ON [dbo].[Tran_Sales_Dtl] AFTER INSERT, UPDATE, DELETE
AS
BEGIN
  DELETE FROM MibeVan_HQ..Tran_Sales_Dtl WHERE Bill_Outlet_Code IN (SELECT Bill_Outlet_Code FROM Tran_Sales_Dtl)
  INSERT INTO MibeVan_HQ..Tran_Sales_Dtl SELECT * FROM Tran_Sales_Dtl
END
GO
-- The outlets' batches (015 merges them into Mast_Item_Batch here), whose prices, batch numbers and expiry 012's stock
-- reports read from MibeVan_HQ, likewise.
CREATE TRIGGER [dbo].[Trg_Hq_Reports_Batch] ON [dbo].[Mast_Item_Batch] AFTER INSERT, UPDATE, DELETE
AS
BEGIN
  DELETE FROM MibeVan_HQ..Mast_Item_Batch WHERE Batch_Outlet_Code IN (SELECT Batch_Outlet_Code FROM Mast_Item_Batch)
  INSERT INTO MibeVan_HQ..Mast_Item_Batch SELECT * FROM Mast_Item_Batch
END
GO
