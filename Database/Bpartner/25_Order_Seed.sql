-- Bpartner: the function keys of FrmHomeDelivery's modes (screen code = the mode's transaction type: 49 home delivery,
-- 55 purchase acknowledgement, 62 price level, 72 cheque book, 73 batch status, 85 repack auto-fix selling, 117 cheque
-- deposit, 134 purchase damage request; Mast_Func_Prog_Value: screen code times ten plus the key's place;
-- mast_func_key_value: F2 save, F3 clear, F4 exit, F5 print).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (49, 492, 'Save', 'Save', 'Save', 2), (49, 493, 'Clear', 'Clear', 'Clear', 3), (49, 494, 'Exit', 'Exit', 'Exit', 4), (49, 495, 'Print', 'Print', 'Print', 5),
  (55, 552, 'Save', 'Save', 'Save', 2), (55, 553, 'Clear', 'Clear', 'Clear', 3), (55, 554, 'Exit', 'Exit', 'Exit', 4),
  (62, 622, 'Save', 'Save', 'Save', 2), (62, 623, 'Clear', 'Clear', 'Clear', 3), (62, 624, 'Exit', 'Exit', 'Exit', 4),
  (72, 722, 'Save', 'Save', 'Save', 2), (72, 723, 'Clear', 'Clear', 'Clear', 3), (72, 724, 'Exit', 'Exit', 'Exit', 4),
  (73, 732, 'Save', 'Save', 'Save', 2), (73, 733, 'Clear', 'Clear', 'Clear', 3), (73, 734, 'Exit', 'Exit', 'Exit', 4),
  (85, 852, 'Save', 'Save', 'Save', 2), (85, 853, 'Clear', 'Clear', 'Clear', 3), (85, 854, 'Exit', 'Exit', 'Exit', 4),
  (117, 1172, 'Save', 'Save', 'Save', 2), (117, 1173, 'Clear', 'Clear', 'Clear', 3), (117, 1174, 'Exit', 'Exit', 'Exit', 4),
  (134, 1342, 'Save', 'Save', 'Save', 2), (134, 1343, 'Clear', 'Clear', 'Clear', 3), (134, 1344, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (49, 492, 0, 2), (49, 493, 0, 3), (49, 494, 0, 4), (49, 495, 0, 5),
  (55, 552, 0, 2), (55, 553, 0, 3), (55, 554, 0, 4),
  (62, 622, 0, 2), (62, 623, 0, 3), (62, 624, 0, 4),
  (72, 722, 0, 2), (72, 723, 0, 3), (72, 724, 0, 4),
  (73, 732, 0, 2), (73, 733, 0, 3), (73, 734, 0, 4),
  (85, 852, 0, 2), (85, 853, 0, 3), (85, 854, 0, 4),
  (117, 1172, 0, 2), (117, 1173, 0, 3), (117, 1174, 0, 4),
  (134, 1342, 0, 2), (134, 1343, 0, 3), (134, 1344, 0, 4)
GO
