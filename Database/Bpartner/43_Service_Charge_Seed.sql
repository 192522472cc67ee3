-- Bpartner: the touch till's service charge (Cls_Ticket's lines: price formulas 19 and 20, category 2). Calc_No 20 is
-- bill-wise: the percentage of the bill's row 77 (the dine-in service charge of the settings, 108/11) on each line's
-- amount after its item discount <<1>>-<<2>> (a complimented line none), added to the line's net and the bill's total;
-- the lines keep it in the sales grid's ServiceCharge / ServiceChargeAmt columns, the bill in row 78.
INSERT INTO [dbo].[Mast_Calc_Config] (Calc_Formula_no, Calc_No, Calc_Formula, Calc_Perc, Calc_PartOfRate, Calc_AddTax, Calc_Total, Calc_Profitperc,
  Calc_AddSub, Calc_Order, Calc_Cat_precision, Calc_ExcludeTax, Calc_Bill_Wise) VALUES
  (19, 20, '<<1>>-<<2>>', 1, 0, 0, 1, 0, '+', 2, '2', 0, '1'),
  (20, 20, '<<1>>-<<2>>', 1, 0, 0, 1, 0, '+', 2, '2', 0, '1')
INSERT INTO [dbo].[Mast_Formula_Cat_Dtl] (med_edcc_no, med_for_cat_id, mfcd_display_caption_perc, mfcd_display_caption_amt) VALUES
  (20, 2, 'Srv Charge %', 'Srv Charge Amt')
INSERT INTO [dbo].[Mast_Transaction_Layout] (Layout_Screen_Code, Layout_Column_Position, Layout_Column_Name, Layout_Column_Display, Layout_Column_Width,
  Layout_Column_TabStop, Layout_Column_ReadOnly, Layout_Column_Disabled, Layout_Column_WordWrap, Layout_Column_Allign) VALUES
  (15, 77, 'ServiceCharge', 'Srv Charge %', 0, 0, 0, 0, 0, 'MR'),
  (15, 78, 'ServiceChargeAmt', 'Srv Charge', 0, 0, 1, 0, 0, 'MR')
GO
