-- Offline selling of the touch POS (003, Mod_Offline): an item with a stock batch and its batch detail row, which
-- a bill sold offline moves when it is synced, and the stock batch of an item withdrawn from Mast_Item (code 1702),
-- whose offline bill cannot post. The batches and their detail rows as opening stock writes them (09_Touch_Seed).
INSERT INTO [dbo].[Mast_Item] (Item_Code, Item_Id, Item_Name, Item_Short_Name, Item_Cat_Major, Item_Selling, Item_Order, Item_Serial_Type, Item_Status, Item_Type, Item_Allow_Loyalty, Item_Allow_Discount, Item_Decimal, Item_Is_Weighable) VALUES
  (1701, 'OFFTEA', 'Offline Tea', 'Offline Tea', 1, 12, '3', 0, 1, 1, 0, 1, 0, 0)
GO
INSERT INTO [dbo].[Mast_Item_Batch] (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp, Batch_Cur_Stock, Batch_Comp, Batch_Loca, Batch_Status, TS,
  Batch_Variant_Code, Batch_Batch_No, Batch_Exp_Dt, Batch_Pkd_Dt, Batch_Cust_Off, Batch_Cust_Off_SQ, Batch_Cust_Off_FQ, Batch_Stock_Class, Batch_Book_Type) VALUES
  (1701, 1701, 12, 12, 50, 1, 1, 1, GETDATE(), 0, '', '1900-01-01', '1900-01-01', '', '0', '0', 1, 1),
  (1702, 1702, 5, 5, 50, 1, 1, 1, GETDATE(), 0, '', '1900-01-01', '1900-01-01', '', '0', '0', 1, 1)
GO
INSERT INTO [dbo].[Mast_Item_Batch_Dtl] (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock, BatchDtl_Recd_Qty, BatchDtl_Comp, BatchDtl_Loca, TS,
  BatchDtl_Tran_Type, BatchDtl_Tran_Dt, BatchDtl_Tran_No, BatchDtl_Tran_RefNo, BatchDtl_Tran_Sno, BatchDtl_Free_Qty, BatchDtl_Profit, BatchDtl_ROI, BatchDtl_Pur_Cost, BatchDtl_Sal_Taxable, BatchDtl_sal_Tax_Amt) VALUES
  (1701, 1701, 1701, 8, 0, 50, 50, 1, 1, GETDATE(), 33, CAST(GETDATE() AS date), 0, 0, 1701, 0, 33.33, 50, 8, 12, 0),
  (1702, 1702, 1702, 3, 0, 50, 50, 1, 1, GETDATE(), 33, CAST(GETDATE() AS date), 0, 0, 1702, 0, 40, 66.67, 3, 5, 0)
GO
-- The cash customer earns no loyalty (the sync reads the flag as a number).
UPDATE [dbo].[Mast_Customer] SET Cust_Loyalty_Allowed = 0 WHERE Cust_Code = 0 AND Cust_Loyalty_Allowed IS NULL
GO
-- The dine-in table the offline sale is taken on.
INSERT INTO [dbo].[Mast_Table] (Table_OrderBy, Table_No, Table_Id, Table_Status, Table_PriceLevel, Table_ServiceTax, TS) VALUES
  (17, 17, 'T17', 1, 0, 0, GETDATE())
GO
UPDATE [dbo].[Ref_Number] SET Ref_Number = 17 WHERE Ref_Type = 'Table Master' AND Ref_Number < 17
GO
-- Items that earn no loyalty say so (the sync reads the flag as a number).
UPDATE [dbo].[Mast_Item] SET Item_Allow_Loyalty = 0 WHERE Item_Allow_Loyalty IS NULL
GO
