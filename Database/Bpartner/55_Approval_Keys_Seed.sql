-- Bpartner: the function keys of the distributor payment approval (FrmOutPending, screen 143, menu 5008), as its
-- FunctionKey_Action reads them: F1 approve the ticked bills (1431), F2 clear and reload (1432), F3 exit (1433),
-- F4 the list of approvals (1434).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (143, 1431, 'Approve', 'Approve', 'Approve', 1), (143, 1432, 'Clear', 'Clear', 'Clear', 2), (143, 1433, 'Exit', 'Exit', 'Exit', 3), (143, 1434, 'List', 'List', 'List', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (143, 1431, 0, 1), (143, 1432, 0, 2), (143, 1433, 0, 3), (143, 1434, 0, 4)
GO
