-- Bpartner: the function keys of the recipe screens on FrmOpening (screen code = transaction type: 119 ingredients
-- mapping, 121 BOM issue, 128 BOM finished goods; Mast_Func_Prog_Value: screen code times ten plus the key's place,
-- as FrmOpening's FuncKey names them: F10/F11/F12 save, Shift with the same key clear, Ctrl (+Alt) exit), of the job
-- card creation (79: F2 save, F3 clear, F4 exit) and the counter its cards are numbered from.
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (119, 1191, 'Save', 'Save', 'Save', 1), (119, 1192, 'Clear', 'Clear', 'Clear', 2), (119, 1193, 'Exit', 'Exit', 'Exit', 3),
  (121, 1211, 'Save', 'Save', 'Save', 1), (121, 1212, 'Clear', 'Clear', 'Clear', 2), (121, 1213, 'Exit', 'Exit', 'Exit', 3),
  (128, 1281, 'Save', 'Save', 'Save', 1), (128, 1282, 'Clear', 'Clear', 'Clear', 2), (128, 1283, 'Exit', 'Exit', 'Exit', 3),
  (79, 792, 'Save', 'Save', 'Save', 2), (79, 793, 'Clear', 'Clear', 'Clear', 3), (79, 794, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (119, 1191, 0, 10), (119, 1192, 1, 10), (119, 1193, 2, 11),
  (121, 1211, 0, 11), (121, 1212, 1, 11), (121, 1213, 6, 11),
  (128, 1281, 0, 12), (128, 1282, 1, 12), (128, 1283, 6, 12),
  (79, 792, 0, 2), (79, 793, 0, 3), (79, 794, 0, 4)
IF NOT EXISTS (SELECT 1 FROM [dbo].[Ref_Number] WHERE Ref_Type = 'JobCard') INSERT INTO [dbo].[Ref_Number] (Ref_Type, Ref_Number) VALUES ('JobCard', 0)
GO
