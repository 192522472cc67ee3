-- Bpartner: the wastage entry (FrmStockUpdate in its Nt_Wastage_entry mode, screen 37): its function keys (F2 save,
-- F3 clear, F4 exit; Mast_Func_Prog_Value: screen code times ten plus the key's place) and its number counter.
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (37, 372, 'Save', 'Save', 'Save', 2), (37, 373, 'Clear', 'Clear', 'Clear', 3), (37, 374, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (37, 372, 0, 2), (37, 373, 0, 3), (37, 374, 0, 4)
INSERT INTO [dbo].[Ref_Number] (Ref_Type, Ref_Number) VALUES ('Wastage Transaction', 0)
GO
-- The auto reorder's settings (FrmReorder in its Nt_Reorder mode reads screen 51's keys as numbers): sales not
-- accumulated, transfer-out and repack stock not counted, suggested quantities not filled in, no floor, six months'
-- sales averaged, and the caption of its damage column.
INSERT INTO [dbo].[Mast_Config] (Cfg_Screen_Code, Cfg_KeyValue, Cfg_value, Cfg_Caption) VALUES
  (51, 1, '0', 'Calculate sales accumulate'), (51, 2, '0', 'Consider transfer out qty'), (51, 3, '6', 'Average month sales'),
  (51, 4, '0', 'Fill suggested qty'), (51, 5, '0', 'Consider repack stock'), (51, 6, '0', 'Show floor'), (51, 7, 'Damage', 'Damage caption')
GO
-- The auto reorder's function keys (screen 50, its program codes 501 save, 502 clear, 503 exit): F2, F3, F4.
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (50, 501, 'Save', 'Save', 'Save', 2), (50, 502, 'Clear', 'Clear', 'Clear', 3), (50, 503, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (50, 501, 0, 2), (50, 502, 0, 3), (50, 503, 0, 4)
GO
