-- Bpartner: the side of a voucher's first line in Voucher Entry Basic (11019, FrmOutAdjust.Set_Voucher_Entry puts
-- Tran_Ref_Master.Is_Dr_Cr of the chosen type in the line's Dr/Cr cell, "Dr" or "Cr", and the second line takes the
-- other side): cash book, bank book and journal entries begin with the ledger debited.
UPDATE [dbo].[Tran_Ref_Master] SET Is_Dr_Cr = 'Dr' WHERE Tran_Ref_Screen_Code IN (41, 42, 43) AND Tran_Ref_Book_Type = 1
GO
