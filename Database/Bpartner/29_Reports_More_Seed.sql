-- Bpartner: rows the sales reports and the sales accounts need. The voucher code (Tran_Ref_Tran_Id) of a
-- sale is 3 in book 1 and 4 in book 2, as the sales posting writes its vouchers (Cls_Accounts: type 3, else 4) and the
-- ledger, day book and cash reports read them back through Tran_Ref_Master.
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 3 WHERE Tran_Ref_Screen_Code = 15 AND Tran_Ref_Book_Type = 1
GO
INSERT INTO [dbo].[Tran_Ref_Master] (Tran_Ref_Tran_Id, Tran_Ref_Screen_Code, Tran_Ref_Book_Type, Tran_Ref_Desc, Is_Dr_Cr) VALUES
  (4, 15, 2, 'Sales', 0)
GO
