-- Bpartner: fixed lists the master screens choose from (purchase types, payment modes, a state, a first supplier
-- type and area) and the function keys of the distributor, customer and sub-master screens (Mast_Func_Prog_Value:
-- screen code times ten plus the key's place; mast_func_key_value: F1 list, F2 save, F3 clear, F4 exit).
INSERT INTO [dbo].[Mast_Purc_Type] (Purc_Type_Code, Purc_Type_Name) VALUES
  (1, 'Local'), (2, 'Inter State')
INSERT INTO [dbo].[Mast_Dist_Paym] (Dist_Paym_Code, Dist_Paym_Name) VALUES
  (1, 'Cash'), (2, 'Credit'), (3, 'Cheque')
INSERT INTO [dbo].[Mast_State] (State_Code, State_Name) VALUES
  (1, 'Home State')
INSERT INTO [dbo].[Mast_Dist_Type] (Dist_Type_Code, Dist_Type_Name, Dist_Type_Status) VALUES
  (1, 'General', 1)
INSERT INTO [dbo].[Mast_Dist_Area] (Dist_Area_Code, Dist_Area_Name, Dist_Area_Status) VALUES
  (1, 'General', 1)
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (1008, 10081, 'List', 'Supplier list', 'List', 1), (1008, 10082, 'Save', 'Save', 'Save', 2), (1008, 10083, 'Clear', 'Clear', 'Clear', 3), (1008, 10084, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (1008, 10081, 0, 1), (1008, 10082, 0, 2), (1008, 10083, 0, 3), (1008, 10084, 0, 4)
GO
