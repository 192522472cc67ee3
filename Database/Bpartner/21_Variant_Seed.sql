-- Bpartner: the function keys of the item vs variant screen (FrmItemVariant, screen 1049; Mast_Func_Prog_Value:
-- screen code times ten plus the key's place; mast_func_key_value: F2 save, F3 clear, F4 exit).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (1049, 10492, 'Save', 'Save', 'Save', 2), (1049, 10493, 'Clear', 'Clear', 'Clear', 3), (1049, 10494, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (1049, 10492, 0, 2), (1049, 10493, 0, 3), (1049, 10494, 0, 4)
GO
