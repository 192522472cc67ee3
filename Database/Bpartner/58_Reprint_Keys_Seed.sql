-- Bpartner: the reprint key (F5) of FrmOutAdjust's printing modes (screen code times ten plus 5: 21 customer receipt,
-- 22 distributor payment, 23 due receipt, 33 expense, 34 income, 39 chit receipt), as its FuncKey_Press reads it: the
-- list of the entries saved in the mode, Enter prints the highlighted one again.
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (21, 215, 'Reprint', 'Reprint', 'Reprint', 5), (22, 225, 'Reprint', 'Reprint', 'Reprint', 5), (23, 235, 'Reprint', 'Reprint', 'Reprint', 5),
  (33, 335, 'Reprint', 'Reprint', 'Reprint', 5), (34, 345, 'Reprint', 'Reprint', 'Reprint', 5), (39, 395, 'Reprint', 'Reprint', 'Reprint', 5)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (21, 215, 0, 5), (22, 225, 0, 5), (23, 235, 0, 5), (33, 335, 0, 5), (34, 345, 0, 5), (39, 395, 0, 5)
GO
