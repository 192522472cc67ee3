-- Bpartner: the function keys (Mast_Func_Prog_Value: screen code times ten plus the key's place; mast_func_key_value)
-- of FrmSubMaster's major, minor and item category and delivery boy masters (screen 3: F1 list, F2 save, F3 clear,
-- F4 exit), FrmOutAdjust's modes (21 customer receipt, 22 distributor payment, 23 due receipt, 33 expense, 34 income,
-- 39 chit receipt, 41 cash book, 42 bank book, 43 journal, 60 voucher entry: F2 save, F3 clear, F4 exit) and the
-- loyalty entry FrmLoyaltyMast (screen 24: F1 list, F2 save, F3 clear, F4 exit).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (3, 31, 'List', 'List', 'List', 1), (3, 32, 'Save', 'Save', 'Save', 2), (3, 33, 'Clear', 'Clear', 'Clear', 3), (3, 34, 'Exit', 'Exit', 'Exit', 4),
  (21, 212, 'Save', 'Save', 'Save', 2), (21, 213, 'Clear', 'Clear', 'Clear', 3), (21, 214, 'Exit', 'Exit', 'Exit', 4),
  (22, 222, 'Save', 'Save', 'Save', 2), (22, 223, 'Clear', 'Clear', 'Clear', 3), (22, 224, 'Exit', 'Exit', 'Exit', 4),
  (23, 232, 'Save', 'Save', 'Save', 2), (23, 233, 'Clear', 'Clear', 'Clear', 3), (23, 234, 'Exit', 'Exit', 'Exit', 4),
  (33, 332, 'Save', 'Save', 'Save', 2), (33, 333, 'Clear', 'Clear', 'Clear', 3), (33, 334, 'Exit', 'Exit', 'Exit', 4),
  (34, 342, 'Save', 'Save', 'Save', 2), (34, 343, 'Clear', 'Clear', 'Clear', 3), (34, 344, 'Exit', 'Exit', 'Exit', 4),
  (39, 392, 'Save', 'Save', 'Save', 2), (39, 393, 'Clear', 'Clear', 'Clear', 3), (39, 394, 'Exit', 'Exit', 'Exit', 4),
  (41, 412, 'Save', 'Save', 'Save', 2), (41, 413, 'Clear', 'Clear', 'Clear', 3), (41, 414, 'Exit', 'Exit', 'Exit', 4),
  (42, 422, 'Save', 'Save', 'Save', 2), (42, 423, 'Clear', 'Clear', 'Clear', 3), (42, 424, 'Exit', 'Exit', 'Exit', 4),
  (43, 432, 'Save', 'Save', 'Save', 2), (43, 433, 'Clear', 'Clear', 'Clear', 3), (43, 434, 'Exit', 'Exit', 'Exit', 4),
  (60, 602, 'Save', 'Save', 'Save', 2), (60, 603, 'Clear', 'Clear', 'Clear', 3), (60, 604, 'Exit', 'Exit', 'Exit', 4),
  (24, 241, 'List', 'List', 'List', 1), (24, 242, 'Save', 'Save', 'Save', 2), (24, 243, 'Clear', 'Clear', 'Clear', 3), (24, 244, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (3, 31, 0, 1), (3, 32, 0, 2), (3, 33, 0, 3), (3, 34, 0, 4),
  (21, 212, 0, 2), (21, 213, 0, 3), (21, 214, 0, 4),
  (22, 222, 0, 2), (22, 223, 0, 3), (22, 224, 0, 4),
  (23, 232, 0, 2), (23, 233, 0, 3), (23, 234, 0, 4),
  (33, 332, 0, 2), (33, 333, 0, 3), (33, 334, 0, 4),
  (34, 342, 0, 2), (34, 343, 0, 3), (34, 344, 0, 4),
  (39, 392, 0, 2), (39, 393, 0, 3), (39, 394, 0, 4),
  (41, 412, 0, 2), (41, 413, 0, 3), (41, 414, 0, 4),
  (42, 422, 0, 2), (42, 423, 0, 3), (42, 424, 0, 4),
  (43, 432, 0, 2), (43, 433, 0, 3), (43, 434, 0, 4),
  (60, 602, 0, 2), (60, 603, 0, 3), (60, 604, 0, 4),
  (24, 241, 0, 1), (24, 242, 0, 2), (24, 243, 0, 3), (24, 244, 0, 4)
GO
