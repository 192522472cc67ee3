-- MibeVan_HQ: the rows 012 (HQ reports) needs to start: version, admin user, its menus and rights.
INSERT INTO [dbo].[Info_Version] (Ver_Cur, Ver_New, Ver_Updates_Path, Ver_RelNotes_Path) VALUES
  ('1.0.0.0', '1.0.0.0', '', '')
INSERT INTO [dbo].[Mast_User] (User_Code, User_Id, User_Name, User_Password, User_Pin, User_Role_Code, User_Admin, User_Comp, User_Status, Ts) VALUES
  (1, 'admin', 'Administrator', 'admin', 1234, 1, 1, 1, 1, GETDATE())
GO
INSERT INTO [dbo].[Mast_Menu] (Menu_Id, Menu_Name, Menu_Caption, Menu_Parent_Level, Menu_Parent_Id, Menu_Order, Menu_QuickAccess, Menu_ShortKey_Value, Menu_ShortKey_Disp, Menu_Image) VALUES
  (1, 'Stock', 'Stock', 0, 0, 1, 0, 0, '', ''),
  (5, 'Sales', 'Sales', 0, 0, 2, 0, 0, '', ''),
  (1002, 'Stock Report', 'Stock Report', 1, 1, 1, 0, 0, '', ''),
  (10001, 'Sales Bill Wise Report', 'Sales Bill Wise Report', 1, 5, 1, 0, 0, '', ''),
  (10002, 'Sales Item Wise Report', 'Sales Item Wise Report', 1, 5, 2, 0, 0, '', ''),
  (9, 'Exit', 'Exit', 0, 0, 99, 0, 0, '', '')
INSERT INTO [dbo].[Mast_Role_rights] (Rights_Role_Code, Rights_Menu_Id, Rights_Screen_Code, Rights_Prg_Code, Rights_Allow, Rights_Admin_Approval, Ts) VALUES
  (1, 1, 0, 0, 1, 0, GETDATE()),
  (1, 5, 0, 0, 1, 0, GETDATE()),
  (1, 1002, 0, 0, 1, 0, GETDATE()),
  (1, 10001, 0, 0, 1, 0, GETDATE()),
  (1, 10002, 0, 0, 1, 0, GETDATE()),
  (1, 9, 0, 0, 1, 0, GETDATE())
GO
