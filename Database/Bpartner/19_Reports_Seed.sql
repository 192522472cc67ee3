-- Bpartner: rows the purchase and stock reports need. The voucher code (Tran_Ref_Tran_Id) of a purchase
-- is 1 in book 1 and 2 in book 2, of a purchase return 13 in book 1: the bill-wise purchase report reads
-- Out_Distributor rows of type 1 or 2, the purchase posting makes a payment of type 10 from type 1 and 32 otherwise,
-- and the return reports read stock ledger rows of type 13.
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 1 WHERE Tran_Ref_Screen_Code = 16 AND Tran_Ref_Book_Type = 1
GO
INSERT INTO [dbo].[Tran_Ref_Master] (Tran_Ref_Tran_Id, Tran_Ref_Screen_Code, Tran_Ref_Book_Type, Tran_Ref_Desc, Is_Dr_Cr) VALUES
  (2, 16, 2, 'Purchase', 0)
GO
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 13 WHERE Tran_Ref_Screen_Code = 28 AND Tran_Ref_Book_Type = 1
GO
