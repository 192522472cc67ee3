-- Bpartner: the function keys of the price change entry (FrmRateEdit, screen 4004; Mast_Func_Prog_Value:
-- screen code times ten plus the key's place; mast_func_key_value: F2 save, F3 clear, F4 exit).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (4004, 40042, 'Save', 'Save', 'Save', 2), (4004, 40043, 'Clear', 'Clear', 'Clear', 3), (4004, 40044, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (4004, 40042, 0, 2), (4004, 40043, 0, 3), (4004, 40044, 0, 4)
GO
-- The distributor offer screen (menu 1105) starts its offer periods on a day of the month set under Settings ->
-- Config -> Sales (screen 15, key 39); shipped empty, as the screen's message asks the user to set it.
INSERT INTO [dbo].[Mast_Config] (Cfg_Screen_Code, Cfg_KeyValue, Cfg_value, Cfg_Caption, Cfg_Group, Cfg_Group_Order, Cfg_Detail_Order, Cfg_Datatype) VALUES
  (15, 39, '', 'Distributor Offer Starting Day of the month', 'Distributor Offer', 1, 39, 'Num')
GO
