-- Bpartner: what the smaller programs read as set. 014's manual backup (1084) reads Info_Backup's dates as Dates, a
-- year of 1900 meaning "not yet taken", and its backup names as strings: the one row starts so. 007's "Confirm Bill
-- Print" turns on the sales screen's confirmation to print (screen 15, key 1, which 003's touch sales reads), shipped off.
UPDATE [dbo].[Info_Backup] SET Bak_Name_Diff = '', Bak_Name_Full = '', Bak_DateTime = '1900-01-01', Bak_Manual = '1900-01-01'
GO
INSERT INTO [dbo].[Mast_Config] (Cfg_Screen_Code, Cfg_KeyValue, Cfg_value, Cfg_Caption, Cfg_Group, Cfg_Group_Order, Cfg_Detail_Order, Cfg_Datatype) VALUES
  (15, 1, '0', 'Confirmation to print the bill', 'Bill', 2, 1, 'Num')
GO
