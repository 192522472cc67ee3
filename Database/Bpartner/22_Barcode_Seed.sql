-- Bpartner: the function keys of the barcode label print (FrmBarCode, screen 17 Nt_BarCodePrint; Mast_Func_Prog_Value:
-- screen code times ten plus the key's place; mast_func_key_value: F2 print, F3 clear, F4 exit).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (17, 172, 'Print', 'Print', 'Print', 2), (17, 173, 'Clear', 'Clear', 'Clear', 3), (17, 174, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (17, 172, 0, 2), (17, 173, 0, 3), (17, 174, 0, 4)
GO
