-- Bpartner: rows the payment, expense, income and chit reports need. The voucher code (Tran_Ref_Tran_Id)
-- of an expense entry is 18 and of an income entry 19 in book 1: the expense and income reports, the day-end
-- report and the voucher prints read Tran_Voucher rows of type 18 and 19. Opening stock and stock update take the
-- codes those two held, so that each code stays one row (the ledger reports join Tran_Ref_Master on it).
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 18 WHERE Tran_Ref_Screen_Code = 33 AND Tran_Ref_Book_Type = 1
GO
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 19 WHERE Tran_Ref_Screen_Code = 34 AND Tran_Ref_Book_Type = 1
GO
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 33 WHERE Tran_Ref_Screen_Code = 18 AND Tran_Ref_Book_Type = 1
GO
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 34 WHERE Tran_Ref_Screen_Code = 19 AND Tran_Ref_Book_Type = 1
GO
-- A due receipt is voucher type 11 in book 1: the due receipt reports and the receipt web service read Due_Customer
-- rows of type 11 (or 33, book 2).
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 11 WHERE Tran_Ref_Screen_Code = 23 AND Tran_Ref_Book_Type = 1
GO
