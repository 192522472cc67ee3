-- Bpartner: the function keys of FrmStockTransfer (29 stock transfer in, 30 stock transfer out, 127 pick list;
-- Mast_Func_Prog_Value: screen code times ten plus the key's place; mast_func_key_value: F2 save, F3 clear, F4 exit).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (29, 292, 'Save', 'Save', 'Save', 2), (29, 293, 'Clear', 'Clear', 'Clear', 3), (29, 294, 'Exit', 'Exit', 'Exit', 4),
  (30, 302, 'Save', 'Save', 'Save', 2), (30, 303, 'Clear', 'Clear', 'Clear', 3), (30, 304, 'Exit', 'Exit', 'Exit', 4),
  (127, 1272, 'Save', 'Save', 'Save', 2), (127, 1273, 'Clear', 'Clear', 'Clear', 3), (127, 1274, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (29, 292, 0, 2), (29, 293, 0, 3), (29, 294, 0, 4),
  (30, 302, 0, 2), (30, 303, 0, 3), (30, 304, 0, 4),
  (127, 1272, 0, 2), (127, 1273, 0, 3), (127, 1274, 0, 4)
GO
-- The voucher code (Tran_Ref_Tran_Id) of a stock transfer in is 14 and of a transfer out 15 in book 1: the stock
-- reports read stock ledger rows of types 14 / 46 as transfers in (STI) and 15 / 47 as transfers out (STO).
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 14 WHERE Tran_Ref_Screen_Code = 29 AND Tran_Ref_Book_Type = 1
GO
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 15 WHERE Tran_Ref_Screen_Code = 30 AND Tran_Ref_Book_Type = 1
GO
