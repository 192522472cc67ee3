-- Bpartner: the purchase formulas a distributor names (Mast_Distributor.Dist_Formula): 1 adds the line's tax (Calc_No 4:
-- its Tax % of the amount <<1>>) to the bill and the cost; 2 takes the tax out of the rate (part of rate). Mast_Formula_Cat_Dtl
-- lists the calculations of the purchase formulas' category (156, as FrmPurchase passes it) with their captions.
INSERT INTO [dbo].[Mast_Calc_Config] (Calc_Formula_no, Calc_No, Calc_Formula, Calc_Perc, Calc_PartOfRate, Calc_AddTax, Calc_Total, Calc_Profitperc,
  Calc_AddSub, Calc_Order, Calc_Cat_precision, Calc_ExcludeTax, Calc_Bill_Wise) VALUES
  (1, 4, '<<1>>', 1, 0, 1, 1, 1, '+', 1, '2', 0, '0'),
  (2, 4, '<<1>>', 1, 1, 0, 1, 0, '+', 1, '2', 0, '0')
INSERT INTO [dbo].[Mast_Formula_Cat_Dtl] (med_edcc_no, med_for_cat_id, mfcd_display_caption_perc, mfcd_display_caption_amt) VALUES
  (4, 156, 'Tax %', 'Tax Amt')
GO
