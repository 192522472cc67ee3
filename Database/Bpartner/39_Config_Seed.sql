-- Bpartner: the settings the start loads (ModConnect's Get_Global_config_values), as rows the configuration screen
-- (menu 1043) lists and saves. The bill's round-off and print settings (screen 15, keys 21-28) and the barcode
-- label's (screen 17, keys 3-5) hold the program's own defaults (ModConfigVariable): without them the first read
-- fails and the rest are never loaded. Centralized loyalty (general parameters, key 76: the centralized CRM that
-- 008's service and the loyalty download / upload sync with the cloud) and the touch sales screen's service and
-- delivery charges are shipped off.
INSERT INTO [dbo].[Mast_Config] (Cfg_Screen_Code, Cfg_KeyValue, Cfg_value, Cfg_Caption, Cfg_Group, Cfg_Group_Order, Cfg_Detail_Order, Cfg_Datatype) VALUES
  (15, 21, '100', 'Round off to paise', 'Bill', 2, 21, 'Num'),
  (15, 22, '2', 'Round off option', 'Bill', 2, 22, 'Num'),
  (15, 23, '1', 'Print loyalty opening', 'Bill', 2, 23, 'Num'),
  (15, 24, '0', 'Loyalty for discount items', 'Bill', 2, 24, 'Num'),
  (15, 25, '1', 'Print you have saved', 'Bill', 2, 25, 'Num'),
  (15, 26, '1', 'Print sorted by item name', 'Bill', 2, 26, 'Num'),
  (15, 27, '0', 'Print MRP on bill', 'Bill', 2, 27, 'Num'),
  (15, 28, '1', 'Loyalty for price level items', 'Bill', 2, 28, 'Num'),
  (17, 3, '1', 'Print item barcode', 'Barcode', 1, 3, 'Num'),
  (17, 4, '2', 'Packed date format (1 DD/MM/YYYY, 2 MM/YYYY)', 'Barcode', 1, 4, 'Num'),
  (17, 5, '0', 'Leave blank columns', 'Barcode', 1, 5, 'Num'),
  (0, 76, '0', 'Centralized loyalty (CRM), 1 on', 'Loyalty', 1, 76, 'Num'),
  (108, 11, '0', 'Service charge %', 'Touch Screen', 1, 11, 'Num'),
  (108, 12, '0', 'Delivery charge %', 'Touch Screen', 1, 12, 'Num')
GO
