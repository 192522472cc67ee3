-- Bpartner: the function keys of the item master (screen 1015; Mast_Func_Prog_Value: screen code times ten plus
-- the key's place; mast_func_key_value: F1 list, F2 save, F3 clear, F4 exit) and the first row of each list an
-- item is saved with (type, maker, brand, categories, floor, tax, unit, serial type, stock flow). Rows already
-- there are left as they are.
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (1015, 10151, 'List', 'Item list', 'List', 1), (1015, 10152, 'Save', 'Save', 'Save', 2), (1015, 10153, 'Clear', 'Clear', 'Clear', 3), (1015, 10154, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (1015, 10151, 0, 1), (1015, 10152, 0, 2), (1015, 10153, 0, 3), (1015, 10154, 0, 4)
GO
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Item_Type]) INSERT INTO [dbo].[Mast_Item_Type] (Item_Type_Code, Item_Type_Name, Item_Type_Status) VALUES (1, 'General', 1), (4, 'Variant', 1)
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Mfr]) INSERT INTO [dbo].[Mast_Mfr] (Mfr_Code, Mfr_Id, Mfr_Name, Mfr_Status) VALUES (1, 'M1', 'General', 1)
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Brand]) INSERT INTO [dbo].[Mast_Brand] (Brand_Code, Brand_Id, Brand_Name, Brand_Status) VALUES (1, 'B1', 'General', 1)
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Category_Minor]) INSERT INTO [dbo].[Mast_Category_Minor] (Min_Code, Min_Id, Min_Name, Min_Status, TS) VALUES (1, 'MN1', 'General', 1, GETDATE())
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Category_Inter]) INSERT INTO [dbo].[Mast_Category_Inter] (Int_Code, Int_Id, Int_Name, Int_Status, TS) VALUES (1, 'IN1', 'General', 1, GETDATE())
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Floor]) INSERT INTO [dbo].[Mast_Floor] (Floor_Code, Floor_Id, Floor_Name, Floor_Status) VALUES (1, 'F1', 'Ground', 1)
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Tax]) INSERT INTO [dbo].[Mast_Tax] (Tax_Code, Tax_Status, Tax_Type, Tax_Perc, Tax_Name, Tax_Cess_Perc, Tax_Slab_Code) VALUES (1, 1, 3, 0, '0%', 0, 0), (2, 1, 3, 5, '5%', 0, 0)
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Uom]) INSERT INTO [dbo].[Mast_Uom] (Uom_Code, Uom_Id, Uom_Name, Uom_Status) VALUES (1, 'NOS', 'Nos', 1)
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Serialized_head]) INSERT INTO [dbo].[Mast_Serialized_head] (Sl_Mast_Code, Sl_Mast_Name, Sl_Mast_Status) VALUES (0, 'None', 1)
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Inv_Flow_Type]) INSERT INTO [dbo].[Mast_Inv_Flow_Type] (Inv_type_Code, Inv_type_Name, Inv_Type_Status) VALUES (1, 'FIFO', 1)
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Kitchen]) INSERT INTO [dbo].[Mast_Kitchen] (Kn_Code, Kn_Id, Kn_Name, Kn_Printer_Name, Kn_Status, TS) VALUES (1, 'K1', 'Main', '', 1, GETDATE())
GO
-- The counters of those lists (and of the items the touch seed adds) move past the rows there.
UPDATE [dbo].[Ref_Number] SET Ref_Number = (SELECT ISNULL(MAX(Item_Code), 0) FROM [dbo].[Mast_Item]) WHERE Ref_Type = 'Item Master'
UPDATE [dbo].[Ref_Number] SET Ref_Number = (SELECT ISNULL(MAX(Kn_Code), 0) FROM [dbo].[Mast_Kitchen]) WHERE Ref_Type = 'Kitchen Master'
UPDATE [dbo].[Ref_Number] SET Ref_Number = (SELECT ISNULL(MAX(Mfr_Code), 0) FROM [dbo].[Mast_Mfr]) WHERE Ref_Type = 'Mfr Master'
UPDATE [dbo].[Ref_Number] SET Ref_Number = (SELECT ISNULL(MAX(Brand_Code), 0) FROM [dbo].[Mast_Brand]) WHERE Ref_Type = 'Brand Master'
UPDATE [dbo].[Ref_Number] SET Ref_Number = (SELECT ISNULL(MAX(Min_Code), 0) FROM [dbo].[Mast_Category_Minor]) WHERE Ref_Type = 'CatMinor Master'
UPDATE [dbo].[Ref_Number] SET Ref_Number = (SELECT ISNULL(MAX(Int_Code), 0) FROM [dbo].[Mast_Category_Inter]) WHERE Ref_Type = 'CatInter Master'
UPDATE [dbo].[Ref_Number] SET Ref_Number = (SELECT ISNULL(MAX(Tax_Code), 0) FROM [dbo].[Mast_Tax]) WHERE Ref_Type = 'Tax Master'
GO
-- The keys of FrmDistItem's modes, as its FunctionKey_Action reads them (screens 52 distributor vs item, 89 item vs
-- unit, 96 item vs schedule, 98 salesman commission, 116 item vs kitchen note, 120 production plan, 132 item
-- statistics, 136 tradable price, 145 distributor item offer, 151 STO vehicle register), and of the offer master
-- (screen 69: 691 save, 692 clear, 693 exit).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (52, 522, 'Clear', 'Clear', 'Clear', 2), (52, 523, 'Exit', 'Exit', 'Exit', 3), (52, 524, 'Remove', 'Remove item', 'Remove', 4), (52, 525, 'Supplier', 'Supplier list', 'Supplier', 5),
  (89, 891, 'Remove', 'Remove unit', 'Remove', 1), (89, 892, 'Save', 'Save', 'Save', 2), (89, 893, 'Clear', 'Clear', 'Clear', 3), (89, 894, 'Exit', 'Exit', 'Exit', 4),
  (96, 961, 'Save', 'Save', 'Save', 1), (96, 962, 'Clear', 'Clear', 'Clear', 2), (96, 963, 'Exit', 'Exit', 'Exit', 3),
  (98, 981, 'Edit', 'Commission list', 'Edit', 1), (98, 982, 'Save', 'Save', 'Save', 2), (98, 983, 'Clear', 'Clear', 'Clear', 3), (98, 984, 'Exit', 'Exit', 'Exit', 4),
  (116, 1161, 'Remove', 'Remove note', 'Remove', 1), (116, 1162, 'Clear', 'Clear', 'Clear', 2), (116, 1163, 'Exit', 'Exit', 'Exit', 3),
  (120, 1201, 'Edit', 'Production list', 'Edit', 1), (120, 1202, 'Remove', 'Remove recipe', 'Remove', 2), (120, 1203, 'Save', 'Save', 'Save', 3), (120, 1204, 'Clear', 'Clear', 'Clear', 4), (120, 1205, 'Exit', 'Exit', 'Exit', 5),
  (132, 1321, 'Exit', 'Exit', 'Exit', 1),
  (136, 1361, 'Save', 'Save', 'Save', 1), (136, 1362, 'Clear', 'Clear', 'Clear', 2), (136, 1363, 'Exit', 'Exit', 'Exit', 3), (136, 1364, 'Remove', 'Remove item', 'Remove', 4),
  (145, 1451, 'Save', 'Save', 'Save', 1), (145, 1452, 'Clear', 'Clear', 'Clear', 2), (145, 1453, 'Exit', 'Exit', 'Exit', 3), (145, 1454, 'Load', 'Previous months', 'Load', 4),
  (151, 1511, 'Save', 'Save', 'Save', 1), (151, 1512, 'Clear', 'Clear', 'Clear', 2), (151, 1513, 'Exit', 'Exit', 'Exit', 3), (151, 1514, 'Edit', 'Vehicle list', 'Edit', 4),
  (69, 691, 'Save', 'Save', 'Save', 1), (69, 692, 'Clear', 'Clear', 'Clear', 2), (69, 693, 'Exit', 'Exit', 'Exit', 3)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (52, 522, 0, 2), (52, 523, 0, 3), (52, 524, 0, 4), (52, 525, 0, 5),
  (89, 891, 0, 1), (89, 892, 0, 2), (89, 893, 0, 3), (89, 894, 0, 4),
  (96, 961, 0, 1), (96, 962, 0, 2), (96, 963, 0, 3),
  (98, 981, 0, 1), (98, 982, 0, 2), (98, 983, 0, 3), (98, 984, 0, 4),
  (116, 1161, 0, 1), (116, 1162, 0, 2), (116, 1163, 0, 3),
  (120, 1201, 0, 1), (120, 1202, 0, 2), (120, 1203, 0, 3), (120, 1204, 0, 4), (120, 1205, 0, 5),
  (132, 1321, 0, 1),
  (136, 1361, 0, 1), (136, 1362, 0, 2), (136, 1363, 0, 3), (136, 1364, 0, 4),
  (145, 1451, 0, 1), (145, 1452, 0, 2), (145, 1453, 0, 3), (145, 1454, 0, 4),
  (151, 1511, 0, 1), (151, 1512, 0, 2), (151, 1513, 0, 3), (151, 1514, 0, 4),
  (69, 691, 0, 1), (69, 692, 0, 2), (69, 693, 0, 3)
GO
-- The choices of the offer master, as the offer engine (003's Cls_Offers, Cls_Offer_Type) reads them: what a
-- condition is measured on (Off_Pro_offer_based_on 1 quantity, 2 amount, 3 item count, 4 volume), the reward
-- (Off_Iss_offer_type) and the one operator, a from-to range.
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Offer_On]) INSERT INTO [dbo].[Mast_Offer_On] (Moo_code, Moo_Name) VALUES (1, 'Quantity'), (2, 'Amount'), (3, 'Item Count'), (4, 'Volume')
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Offer_Operator]) INSERT INTO [dbo].[Mast_Offer_Operator] (Mop_code, MoP_Name) VALUES (1, 'Between')
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Offer_Type]) INSERT INTO [dbo].[Mast_Offer_Type] (MoT_code, MoT_Name) VALUES
  (1, 'Percentage Off'), (2, 'Rate Edit'), (3, 'Value Off'), (4, 'Free Item'), (7, 'Special Rate'), (8, 'Slab Rate'), (9, 'Volume Percentage Off'), (10, 'Free Slab'), (12, 'Balance Free')
GO
-- The screens whose keys are above, by name, for the function-key rights screen (menu 1033 lists Mast_Screen rows
-- that have programs), and the touch sales screen whose settings the configuration screen (menu 1043) lists.
INSERT INTO [dbo].[Mast_Screen] (Screen_Code, Screen_Name)
SELECT S.Code, S.Name FROM (SELECT 1008 AS Code, 'Distributor' AS Name UNION ALL SELECT 1009, 'Customer' UNION ALL SELECT 1015, 'Item'
  UNION ALL SELECT 109, 'Steward' UNION ALL SELECT 110, 'Kitchen Note' UNION ALL SELECT 111, 'Kitchen' UNION ALL SELECT 112, 'Table'
  UNION ALL SELECT 113, 'Discount' UNION ALL SELECT 52, 'Distributor vs Item' UNION ALL SELECT 89, 'Item vs UOM'
  UNION ALL SELECT 96, 'Item vs Schedule' UNION ALL SELECT 98, 'Item vs Salesman Commission' UNION ALL SELECT 116, 'Item vs Kitchen Note'
  UNION ALL SELECT 120, 'Production Plan' UNION ALL SELECT 132, 'Item Analysis' UNION ALL SELECT 136, 'Tradable Product Price'
  UNION ALL SELECT 145, 'Distributor Item Offer' UNION ALL SELECT 151, 'STO Vehicle Register' UNION ALL SELECT 69, 'Offer Master' UNION ALL SELECT 108, 'Touch Sales') S
WHERE NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Screen] M WHERE M.Screen_Code = S.Code)
GO
-- The touch screen's settings in one group, as the configuration screen (menu 1043) lists a screen's settings by group.
UPDATE [dbo].[Mast_Config] SET Cfg_Group = 'Touch Screen', Cfg_Group_Order = 1, Cfg_Detail_Order = Cfg_KeyValue, Cfg_Datatype = 'Num'
WHERE Cfg_Screen_Code = 108 AND Cfg_Group IS NULL
GO
