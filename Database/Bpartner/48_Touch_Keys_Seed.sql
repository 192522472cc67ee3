-- The touch till's sales screen (screen 108): the ticket and item functions its key action handles
-- (FrmSalesTouch.Execute_Action, codes of Cls_Action) that 09/27 leave out. F7 Print Bill (Cls_Ticket's
-- Bot_Btn_Print, Tag 1088) runs the function button named 1088, and Unlock (1089) reopens a printed ticket.
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (108, 1086, 'Cancel Compliment', '', 'Cancel Compliment', 14),
  (108, 1088, 'Print Bill', '', 'Print Bill', 15),
  (108, 1089, 'Unlock', '', 'Unlock', 16),
  (108, 10815, 'Cancel Void', '', 'Cancel Void', 17),
  (108, 10817, 'Item Compliment', '', 'Item Compliment', 18),
  (108, 10818, 'Cancel Item Compliment', '', 'Cancel Item Compliment', 19),
  (108, 10829, 'Redeem Points', '', 'Redeem Points', 20)
GO
-- The kitchen display's (004) statuses: a new KOT takes the lowest code (sp_kitchen_display), FrmDisplay colours
-- codes 1 to 4, and a status with Track_isClosed 1 takes the KOT off the display.
INSERT INTO [dbo].[Mast_Kitchen_Tracker] (Track_Code, Track_Name, Track_isClosed) VALUES
  (1, 'Ordered', 0),
  (2, 'Cooking', 0),
  (3, 'Ready', 0),
  (4, 'Served', 1)
GO
-- The session settlement (FrmSettlement) lists every cash ledger's tender (key 41, its default 1): the till's cash
-- lines carry the tender's ledger (0 here), not the cash ledger 10000001 the setting 0 keeps to.
INSERT INTO [dbo].[Mast_Config] (Cfg_Screen_Code, Cfg_KeyValue, Cfg_value, Cfg_Caption, Cfg_Group, Cfg_Group_Order, Cfg_Detail_Order, Cfg_Datatype) VALUES
  (0, 41, '1', 'Settlement: all cash ledgers, 1 on', 'Session', 1, 41, 'Num')
GO
