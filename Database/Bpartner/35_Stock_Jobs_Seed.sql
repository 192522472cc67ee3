-- Bpartner: the function keys of FrmReorder's other modes (the screen code is the transaction type): 58 repack
-- scheduler (581 save, 582 clear, 583 exit, 584 reprint, 585 sales), 59 indent request (591 save, 592 clear, 593 exit,
-- 594 reprint), 97 stock schedule / counter refill (972 accept, 971 upload, 974 clear, 975 exit, 973 print); and the
-- four stock schedules of the day (Mast_Stock_Schedule: a schedule's code names its Sch1..Sch4 quantity columns).
INSERT INTO [dbo].[Mast_Func_Prog_Value] (Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc, Prg_Name, Prg_Display_Order) VALUES
  (58, 581, 'Save', 'Save', 'Save', 2), (58, 582, 'Clear', 'Clear', 'Clear', 3), (58, 583, 'Exit', 'Exit', 'Exit', 4),
  (58, 584, 'Reprint', 'Reprint', 'Reprint', 5), (58, 585, 'Sales', 'Sales info', 'Sales', 6),
  (59, 591, 'Save', 'Save', 'Save', 2), (59, 592, 'Clear', 'Clear', 'Clear', 3), (59, 593, 'Exit', 'Exit', 'Exit', 4),
  (59, 594, 'Reprint', 'Reprint', 'Reprint', 5),
  (97, 972, 'Accept', 'Accept', 'Accept', 1), (97, 971, 'Upload', 'Upload', 'Upload', 2), (97, 974, 'Clear', 'Clear', 'Clear', 3),
  (97, 975, 'Exit', 'Exit', 'Exit', 4), (97, 973, 'Print', 'Print', 'Print', 5)
INSERT INTO [dbo].[mast_func_key_value] (Fk_Screen_Code, Fk_Code, Fk_Shift_Value, Fk_Key_Value) VALUES
  (58, 581, 0, 2), (58, 582, 0, 3), (58, 583, 0, 4), (58, 584, 0, 5), (58, 585, 0, 6),
  (59, 591, 0, 2), (59, 592, 0, 3), (59, 593, 0, 4), (59, 594, 0, 5),
  (97, 972, 0, 1), (97, 971, 0, 2), (97, 974, 0, 3), (97, 975, 0, 4), (97, 973, 0, 5)
INSERT INTO [dbo].[Mast_Stock_Schedule] (Sch_code, Sch_Id, Sch_Name, sch_time, Sch_Status) VALUES
  (1, 'S1', 'Morning', '1900-01-01 08:00', 1), (2, 'S2', 'Noon', '1900-01-01 12:00', 1),
  (3, 'S3', 'Evening', '1900-01-01 16:00', 1), (4, 'S4', 'Night', '1900-01-01 20:00', 1)
GO
