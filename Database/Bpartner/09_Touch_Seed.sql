-- The touch POS (003): the plainest rows its sales screen (FrmSalesTouch, screen 108) needs to open on a
-- table: a steward, the cash customer (code 0) a new dine-in bill carries, the grid sizes of the category
-- and product panels, KOT (a ticket is held and recalled), the ticket and item functions, and one category with three items (Rice is weighed).
INSERT INTO [dbo].[Mast_Steward] (Stew_Status, Stew_Code, Stew_Id, Stew_Name, Stew_Order, TS) VALUES
  (1, 1, 'S1', 'Steward 1', 1, GETDATE())
GO
INSERT INTO [dbo].[Mast_Customer] (Cust_Code, Cust_Id, Cust_Name, Cust_Status) VALUES
  (0, 'CASH', 'Cash Customer', 1)
GO
INSERT INTO [dbo].[Mast_Config] (Cfg_Screen_Code, Cfg_KeyValue, Cfg_value, Cfg_Caption) VALUES
  (108, 3, '1', 'Category columns'),
  (108, 4, '8', 'Category rows'),
  (108, 5, '3', 'Product columns'),
  (108, 6, '5', 'Product rows'),
  (108, 7, '1', 'With KOT')
GO
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (108, 1082, 'Change Table', '', 'Change Table', 1),
  (108, 1084, 'Change Customer', '', 'Change Customer', 2),
  (108, 1085, 'Compliment', '', 'Compliment', 3),
  (108, 1087, 'Ticket Note', '', 'Ticket Note', 4),
  (108, 10825, 'RePrint', '', 'RePrint', 5),
  (108, 10811, 'Qty +', '', 'Qty +', 6),
  (108, 10812, 'Qty -', '', 'Qty -', 7),
  (108, 10813, 'Qty', '', 'Qty', 8),
  (108, 10816, 'Cancel', '', 'Cancel', 9),
  (108, 10819, 'Item Note', '', 'Item Note', 10),
  (108, 10814, 'Void', '', 'Void', 11)
GO
INSERT INTO [dbo].[Mast_Category_Major] (Maj_Code, Maj_Name, Maj_Order, Maj_Status, Maj_Id, TS) VALUES
  (1, 'Food', 1, 1, 'FD', GETDATE())
GO
-- As the item master saves an item: its type, maker, brand, categories, floor, costs, MRP, taxes, unit and batch.
INSERT INTO [dbo].[Mast_Item] (Item_Code, Item_Id, Item_Name, Item_Short_Name, Item_Cat_Major, Item_Selling, Item_Order, Item_Serial_Type, Item_Status, Item_Allow_Discount, Item_Decimal, Item_Is_Weighable,
  Item_Type, Item_Mfr, Item_Brand, Item_Cat_Minor, Item_Cat_Inter, Item_Floor, Item_Basic_Cost, Item_Net_Cost, Item_Mrp, Item_Disc_Perc, Item_Tax_Excempted, Item_Tax_IE,
  Item_Pur_TaxCode, Item_Sal_TaxCode, Item_Uom, Item_Bulk_Code, Item_Comp, Item_Batch_Code, Item_Inv_Flow_Type) VALUES
  (1, 'TEA', 'Tea', 'Tea', 1, 10, '1', 0, 1, 1, 0, 0, 1, 1, 1, 1, 1, 1, 8, 8, 10, 0, 0, 0, 1, 1, 1, 0, 1, 1, 1),
  (2, 'COFFEE', 'Coffee', 'Coffee', 1, 15, '2', 0, 1, 1, 0, 0, 1, 1, 1, 1, 1, 1, 12, 12, 15, 0, 0, 0, 1, 1, 1, 0, 1, 2, 1),
  (3, 'RICE', 'Rice (kg)', 'Rice', 1, 40, '3', 0, 1, 1, 3, 1, 1, 1, 1, 1, 1, 1, 35, 35, 40, 0, 0, 0, 1, 1, 1, 0, 1, 3, 1)
GO
-- Their price batches (a sale moves a batch's stock), each with its stock of 100 as opening stock (type 33) writes a
-- batch (Cls_Tran_Batch): no batch no, expiry or packing date (01/01/1900), book 1, and a detail row at the item's cost.
INSERT INTO [dbo].[Mast_Item_Batch] (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp, Batch_Cur_Stock, Batch_Comp, Batch_Loca, Batch_Status, TS,
  Batch_Variant_Code, Batch_Batch_No, Batch_Exp_Dt, Batch_Pkd_Dt, Batch_Cust_Off, Batch_Cust_Off_SQ, Batch_Cust_Off_FQ, Batch_Stock_Class, Batch_Book_Type) VALUES
  (1, 1, 10, 10, 100, 1, 1, 1, GETDATE(), 0, '', '1900-01-01', '1900-01-01', '', '0', '0', 1, 1),
  (2, 2, 15, 15, 100, 1, 1, 1, GETDATE(), 0, '', '1900-01-01', '1900-01-01', '', '0', '0', 1, 1),
  (3, 3, 40, 40, 100, 1, 1, 1, GETDATE(), 0, '', '1900-01-01', '1900-01-01', '', '0', '0', 1, 1)
GO
INSERT INTO [dbo].[Mast_Item_Batch_Dtl] (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Tran_Type, BatchDtl_Tran_Dt, BatchDtl_Tran_No, BatchDtl_Tran_RefNo,
  BatchDtl_Tran_Sno, Batchdtl_Recd_qty, BatchDtl_Free_Qty, BatchDtl_Cur_Stock, BatchDtl_Profit, BatchDtl_ROI, BatchDtl_Pur_Cost, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt,
  BatchDtl_Sal_Taxable, BatchDtl_sal_Tax_Amt, Batchdtl_comp, Batchdtl_loca, TS) VALUES
  (1, 1, 1, 33, CAST(GETDATE() AS date), 0, 0, 1, 100, 0, 100, 20, 25, 8, 8, 0, 10, 0, 1, 1, GETDATE()),
  (2, 2, 2, 33, CAST(GETDATE() AS date), 0, 0, 2, 100, 0, 100, 20, 25, 12, 12, 0, 15, 0, 1, 1, GETDATE()),
  (3, 3, 3, 33, CAST(GETDATE() AS date), 0, 0, 3, 100, 0, 100, 12.5, 14.29, 35, 35, 0, 40, 0, 1, 1, GETDATE())
GO
UPDATE [dbo].[Ref_Number] SET Ref_Number = 3 WHERE Ref_Type IN ('Batch Sum', 'Batch Dtl') AND Ref_Number < 3
GO
UPDATE [dbo].[Ref_Number] SET Ref_Number = 1 WHERE Ref_Type IN ('CatMajor Master', 'Steward Master') AND Ref_Number < 1
GO
UPDATE [dbo].[Ref_Number] SET Ref_Number = 3 WHERE Ref_Type = 'Item Master' AND Ref_Number < 3
GO
-- The tender panel reads each tender's ledger (for a card, its bank) as a number.
UPDATE [dbo].[Mast_Tender] SET Acc_Ledger_Fk = '0' WHERE Acc_Ledger_Fk IS NULL
GO
