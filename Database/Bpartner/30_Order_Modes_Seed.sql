-- Bpartner: the function keys of more FrmHomeDelivery modes (screen code = the mode's transaction type: 93/94/95 Lr entry, pickup,
-- receiving, 75 price change approval, 77 e-mail settings, 123/124 gift voucher creation/issue, 152 stock allocation; Mast_Func_Prog_Value: screen code times ten plus the key's place; mast_func_key_value: F2 save, F3 clear,
-- F4 exit, F5 load).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (93, 932, 'Save', 'Save', 'Save', 2), (93, 933, 'Clear', 'Clear', 'Clear', 3), (93, 934, 'Exit', 'Exit', 'Exit', 4),
  (94, 942, 'Save', 'Save', 'Save', 2), (94, 943, 'Clear', 'Clear', 'Clear', 3), (94, 944, 'Exit', 'Exit', 'Exit', 4),
  (95, 952, 'Save', 'Save', 'Save', 2), (95, 953, 'Clear', 'Clear', 'Clear', 3), (95, 954, 'Exit', 'Exit', 'Exit', 4),
  (77, 772, 'Save', 'Save', 'Save', 2), (77, 773, 'Clear', 'Clear', 'Clear', 3), (77, 774, 'Exit', 'Exit', 'Exit', 4), (77, 775, 'Load', 'Load', 'Load', 5),
  (123, 1232, 'Save', 'Save', 'Save', 2), (123, 1233, 'Clear', 'Clear', 'Clear', 3), (123, 1234, 'Exit', 'Exit', 'Exit', 4),
  (124, 1242, 'Save', 'Save', 'Save', 2), (124, 1243, 'Clear', 'Clear', 'Clear', 3), (124, 1244, 'Exit', 'Exit', 'Exit', 4),
  (75, 752, 'Save', 'Save', 'Save', 2), (75, 753, 'Clear', 'Clear', 'Clear', 3), (75, 754, 'Exit', 'Exit', 'Exit', 4), (75, 755, 'Load', 'Load', 'Load', 5),
  (152, 1522, 'Save', 'Save', 'Save', 2), (152, 1523, 'Clear', 'Clear', 'Clear', 3), (152, 1524, 'Exit', 'Exit', 'Exit', 4), (152, 1525, 'Load', 'Load', 'Load', 5)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (93, 932, 0, 2), (93, 933, 0, 3), (93, 934, 0, 4), (94, 942, 0, 2), (94, 943, 0, 3), (94, 944, 0, 4),
  (95, 952, 0, 2), (95, 953, 0, 3), (95, 954, 0, 4), (77, 772, 0, 2), (77, 773, 0, 3), (77, 774, 0, 4), (77, 775, 0, 5),
  (123, 1232, 0, 2), (123, 1233, 0, 3), (123, 1234, 0, 4), (124, 1242, 0, 2), (124, 1243, 0, 3), (124, 1244, 0, 4),
  (75, 752, 0, 2), (75, 753, 0, 3), (75, 754, 0, 4), (75, 755, 0, 5), (152, 1522, 0, 2), (152, 1523, 0, 3), (152, 1524, 0, 4), (152, 1525, 0, 5)
GO
