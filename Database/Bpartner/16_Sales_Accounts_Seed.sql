-- Bpartner: rows the back office's sales, receipts and accounts jobs need. FrmTender reads the tender
-- flags of Mast_Tender as numbers (Val of the raw value): none of them may be NULL.
UPDATE [dbo].[Mast_Tender] SET Pop_Cash_Drawer = 0 WHERE Pop_Cash_Drawer IS NULL
GO
UPDATE [dbo].[Mast_Tender] SET Maximum_Amount = 0 WHERE Maximum_Amount IS NULL
GO
UPDATE [dbo].[Mast_Tender] SET SurCharge = 0 WHERE SurCharge IS NULL
GO
UPDATE [dbo].[Mast_Tender] SET Prevent_excess_tender = 0 WHERE Prevent_excess_tender IS NULL
GO
UPDATE [dbo].[Mast_Tender] SET Den_Req = 0 WHERE Den_Req IS NULL
GO
-- A customer receipt is voucher type 9 (book 1): the receipt print, the receipt's voucher posting and the
-- receipt web service read Out_Customer rows of type 9 (or 31, book 2).
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 9 WHERE Tran_Ref_Screen_Code = 21 AND Tran_Ref_Book_Type = 1
GO
-- A chit receipt is voucher type 21 (its print takes its title from Tran_Ref_Master row 21).
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 21 WHERE Tran_Ref_Screen_Code = 39 AND Tran_Ref_Book_Type = 1
GO
-- A distributor payment is voucher type 10 (book 1): its print, posting and reports read Out_Distributor rows of
-- type 10 (or 32, book 2).
UPDATE [dbo].[Tran_Ref_Master] SET Tran_Ref_Tran_Id = 10 WHERE Tran_Ref_Screen_Code = 22 AND Tran_Ref_Book_Type = 1
GO
