-- 011 RelaxBackup records each verified backup in the one row of Info_Backup (an update without a
-- where clause); 014's manual backup reads that row.
INSERT INTO [dbo].[Info_Backup] (Bak_Name_Diff, Bak_Name_Full, Bak_DateTime, Bak_Manual) VALUES (NULL, NULL, NULL, NULL)
GO
