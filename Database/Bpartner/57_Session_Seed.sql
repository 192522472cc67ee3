-- Bpartner: the transactions whose tenders a till session collects besides its sales (Tran_Paym_Dtl.Bill_Paym_Tran_Type,
-- the ClsTransaction.Transaction value of 001's receipt and payment screens, FrmOutAdjust), by the name the session
-- settlement heads their tenders with (its screen grid's columns and its print look each one up in Mast_Screen).
INSERT INTO [dbo].[Mast_Screen] (Screen_Code, Screen_Name) VALUES
  (21, 'Customer Receipt'),
  (22, 'Distributor Payment'),
  (23, 'Due Receipt'),
  (33, 'Expenses'),
  (34, 'Income'),
  (39, 'Chit Receipt'),
  (41, 'Cash Book'),
  (42, 'Bank Book'),
  (43, 'Journal'),
  (60, 'Voucher Entry'),
  (114, 'Agent Payment'),
  (140, 'Daily Closed Expense')
GO
