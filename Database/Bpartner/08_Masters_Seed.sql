-- Bpartner: fixed lists the master screens choose from (purchase types, payment modes, a state), a first row of each
-- list a supplier or customer needs (type, area, group, price level, discount; the counters of those kept in Ref_Number
-- move past it), and the function keys of the distributor, customer and sub-master screens (Mast_Func_Prog_Value:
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
INSERT INTO [dbo].[mast_cust_groups] (Cust_Group_Code, Cust_Group_Id, Cust_Group_Name) VALUES
  (1, 'G1', 'General')
INSERT INTO [dbo].[Mast_Cust_Type] (Cust_Type_Code, Cust_Type_Id, Cust_Type_Name) VALUES
  (1, 'CT1', 'Retail')
INSERT INTO [dbo].[Mast_Area] (Area_Code, Area_Id, Area_Name, Area_Status, TS) VALUES
  (1, 'A1', 'General', 1, GETDATE())
INSERT INTO [dbo].[Mast_Price_Level] (Pl_Code, Pl_Id, Pl_Name, Pl_Status) VALUES
  (1, 'PL1', 'Retail', 1)
INSERT INTO [dbo].[Mast_Discount] (Dis_Code, Dis_Id, Dis_Name, Dis_Perc, Dis_Status, TS) VALUES
  (1, 'D1', 'No Discount', 0, 1, GETDATE())
UPDATE [dbo].[Ref_Number] SET Ref_Number = 1 WHERE Ref_Type IN ('Area Master', 'Discount Master')
UPDATE [dbo].[Ref_Number] SET Ref_Number = (SELECT ISNULL(MAX(Table_No), 0) FROM [dbo].[Mast_Table]) WHERE Ref_Type = 'Table Master'
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (1009, 10091, 'List', 'Customer list', 'List', 1), (1009, 10092, 'Save', 'Save', 'Save', 2), (1009, 10093, 'Clear', 'Clear', 'Clear', 3), (1009, 10094, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (1009, 10091, 0, 1), (1009, 10092, 0, 2), (1009, 10093, 0, 3), (1009, 10094, 0, 4)
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (109, 1091, 'List', 'Steward list', 'List', 1), (109, 1092, 'Save', 'Save', 'Save', 2), (109, 1093, 'Clear', 'Clear', 'Clear', 3), (109, 1094, 'Exit', 'Exit', 'Exit', 4),
  (110, 1101, 'List', 'Kitchen note list', 'List', 1), (110, 1102, 'Save', 'Save', 'Save', 2), (110, 1103, 'Clear', 'Clear', 'Clear', 3), (110, 1104, 'Exit', 'Exit', 'Exit', 4),
  (111, 1111, 'List', 'Kitchen list', 'List', 1), (111, 1112, 'Save', 'Save', 'Save', 2), (111, 1113, 'Clear', 'Clear', 'Clear', 3), (111, 1114, 'Exit', 'Exit', 'Exit', 4),
  (112, 1121, 'List', 'Table list', 'List', 1), (112, 1122, 'Save', 'Save', 'Save', 2), (112, 1123, 'Clear', 'Clear', 'Clear', 3), (112, 1124, 'Exit', 'Exit', 'Exit', 4),
  (113, 1131, 'List', 'Discount list', 'List', 1), (113, 1132, 'Save', 'Save', 'Save', 2), (113, 1133, 'Clear', 'Clear', 'Clear', 3), (113, 1134, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (109, 1091, 0, 1), (109, 1092, 0, 2), (109, 1093, 0, 3), (109, 1094, 0, 4),
  (110, 1101, 0, 1), (110, 1102, 0, 2), (110, 1103, 0, 3), (110, 1104, 0, 4),
  (111, 1111, 0, 1), (111, 1112, 0, 2), (111, 1113, 0, 3), (111, 1114, 0, 4),
  (112, 1121, 0, 1), (112, 1122, 0, 2), (112, 1123, 0, 3), (112, 1124, 0, 4),
  (113, 1131, 0, 1), (113, 1132, 0, 2), (113, 1133, 0, 3), (113, 1134, 0, 4)
GO
