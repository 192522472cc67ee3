-- Bpartner: the function keys of the purchase and stock screens (FrmPurchase: 16 purchase, 28 purchase return, 70
-- receipt note, 131 damage entry; FrmRepack: 32; FrmStockUpdate: 19 stock update; Mast_Func_Prog_Value: screen code times ten plus the key's place; mast_func_key_value:
-- F2 save, F3 clear, F4 exit).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (16, 162, 'Save', 'Save', 'Save', 2), (16, 163, 'Clear', 'Clear', 'Clear', 3), (16, 164, 'Exit', 'Exit', 'Exit', 4),
  (28, 282, 'Save', 'Save', 'Save', 2), (28, 283, 'Clear', 'Clear', 'Clear', 3), (28, 284, 'Exit', 'Exit', 'Exit', 4),
  (70, 702, 'Save', 'Save', 'Save', 2), (70, 703, 'Clear', 'Clear', 'Clear', 3), (70, 704, 'Exit', 'Exit', 'Exit', 4),
  (131, 1312, 'Save', 'Save', 'Save', 2), (131, 1313, 'Clear', 'Clear', 'Clear', 3), (131, 1314, 'Exit', 'Exit', 'Exit', 4),
  (32, 322, 'Save', 'Save', 'Save', 2), (32, 323, 'Clear', 'Clear', 'Clear', 3), (32, 324, 'Exit', 'Exit', 'Exit', 4),
  (19, 192, 'Save', 'Save', 'Save', 2), (19, 193, 'Clear', 'Clear', 'Clear', 3), (19, 194, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (16, 162, 0, 2), (16, 163, 0, 3), (16, 164, 0, 4),
  (28, 282, 0, 2), (28, 283, 0, 3), (28, 284, 0, 4),
  (70, 702, 0, 2), (70, 703, 0, 3), (70, 704, 0, 4),
  (131, 1312, 0, 2), (131, 1313, 0, 3), (131, 1314, 0, 4),
  (32, 322, 0, 2), (32, 323, 0, 3), (32, 324, 0, 4),
  (19, 192, 0, 2), (19, 193, 0, 3), (19, 194, 0, 4)
GO
