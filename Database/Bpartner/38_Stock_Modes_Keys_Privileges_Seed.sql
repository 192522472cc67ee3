-- Bpartner: the function keys of FrmOpening's stock modes (screen code = transaction type; Mast_Func_Prog_Value codes
-- as FrmOpening's FuncKey names them): 18 opening stock (181 F5 save, 182 Shift+F5 clear, 183 F6 exit, 184 F7 hold),
-- 54 stock split (541 Ctrl+F5 save, 542 Ctrl+F6 clear, 543 Ctrl+F7 exit, 544 Ctrl+F8 hold), 74 stock combo (741 F9 save,
-- 742 Shift+F9 clear, 743 Ctrl+F10 exit, 744 Ctrl+Alt+F2 combo list); and the privileges the code checks (Get_Role_Allow,
-- Get_Role_Admin_Approval with a program code over 1000000), which the privilege screen (1034) lists per screen; the
-- main window's quick access buttons (items, purchase entry, current stock); the location transfer (FrmStockUpdate,
-- screen 53): its function keys (532 F2 save, 533 F3 clear, 534 F4 exit) and its number counter.
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (18, 181, 'Save', 'Save', 'Save', 1), (18, 182, 'Clear', 'Clear', 'Clear', 2), (18, 183, 'Exit', 'Exit', 'Exit', 3), (18, 184, 'Hold', 'Hold', 'Hold', 4),
  (54, 541, 'Save', 'Save', 'Save', 1), (54, 542, 'Clear', 'Clear', 'Clear', 2), (54, 543, 'Exit', 'Exit', 'Exit', 3), (54, 544, 'Hold', 'Hold', 'Hold', 4),
  (74, 741, 'Save', 'Save', 'Save', 1), (74, 742, 'Clear', 'Clear', 'Clear', 2), (74, 743, 'Exit', 'Exit', 'Exit', 3), (74, 744, 'Combo', 'Combo', 'Combo', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (18, 181, 0, 5), (18, 182, 1, 5), (18, 183, 0, 6), (18, 184, 0, 7),
  (54, 541, 2, 5), (54, 542, 2, 6), (54, 543, 2, 7), (54, 544, 2, 8),
  (74, 741, 0, 9), (74, 742, 1, 9), (74, 743, 2, 10), (74, 744, 6, 2)
INSERT INTO [dbo].[Mast_Security_Previlage] (Previlage_Screen_Code, Previlage_Code, Previlage_Name, Previlage_Def_Value) VALUES
  (15, 1000001, 'Edit the rate in a bill', 1), (15, 1000002, 'Void a bill line', 1), (15, 1000003, 'Lower the quantity of a sales line', 1),
  (15, 1000007, 'Sell more than the maximum quantity', 1), (15, 1000008, 'Open the pricing of a line', 1),
  (15, 1000009, 'Transaction history of a tag number', 1), (15, 1000010, 'Void a line of a held bill', 1), (15, 1000011, 'Sell a negative quantity', 1),
  (16, 1000004, 'Save a purchase with items not ordered', 1), (16, 1000006, 'Order more than the suggested quantity', 1)
UPDATE [dbo].[Mast_Menu] SET Menu_QuickAccess = 1 WHERE Menu_Id IN (1015, 2001, 4005)
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (53, 532, 'Save', 'Save', 'Save', 2), (53, 533, 'Clear', 'Clear', 'Clear', 3), (53, 534, 'Exit', 'Exit', 'Exit', 4)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (53, 532, 0, 2), (53, 533, 0, 3), (53, 534, 0, 4)
INSERT INTO [dbo].[Ref_Number] (Ref_Type, Ref_Number) VALUES ('Location Transfer', 0)
GO
