-- Bpartner: the offer families an offer head names (Off_Head_Family_Code: FrmOffers' Enum_Offer_Type, bill 1, product 2,
-- category 3, customized 4, variant 5), which the touch till's offer list (Cls_Offers.Get_Promotion_List) joins.
IF NOT EXISTS (SELECT 1 FROM [dbo].[Mast_Offer_Family]) INSERT INTO [dbo].[Mast_Offer_Family] (Off_Fam_Code) VALUES (1), (2), (3), (4), (5)
GO
