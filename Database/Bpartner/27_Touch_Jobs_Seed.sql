-- The touch POS's other jobs (003): a dine-in table whose tickets are merged, the ticket function "New Ticket"
-- (Cls_Action.Add_Ticket), which opens a second ticket on a table that already holds one, and "Edit Bill"
-- (Cls_Action.Edit_Bill), which reopens a bill of the open session to change it (an item returned).
INSERT INTO [dbo].[Mast_Table] (Table_OrderBy, Table_No, Table_Id, Table_Status, Table_PriceLevel, Table_ServiceTax, TS) VALUES
  (27, 27, 'T27', 1, 0, 0, GETDATE())
GO
UPDATE [dbo].[Ref_Number] SET Ref_Number = 27 WHERE Ref_Type = 'Table Master' AND Ref_Number < 27
GO
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (108, 10810, 'New Ticket', '', 'New Ticket', 12),
  (108, 10826, 'Edit Bill', '', 'Edit Bill', 13)
GO
