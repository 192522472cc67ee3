-- Bpartner: the touch till's service tax (Cls_Ticket's lines: price formulas 19 and 20, category 2). Calc_No 21 is
-- bill-wise: the percentage of the bill's row 57 (the table's Mast_Table.Table_ServiceTax, which the sales screen gives
-- the ticket) on each line's amount after its item and cash discounts <<1>>-<<2>>-<<3>>, added to the line's net and the
-- bill's total; the lines keep it in the sales grid's ServiceTax / ServiceTaxAmt columns, the bill in row 58.
INSERT INTO [dbo].[Mast_Calc_Config] (Calc_Formula_no, Calc_No, Calc_Formula, Calc_Perc, Calc_PartOfRate, Calc_AddTax, Calc_Total, Calc_Profitperc,
  Calc_AddSub, Calc_Order, Calc_Cat_precision, Calc_ExcludeTax, Calc_Bill_Wise) VALUES
  (19, 21, '<<1>>-<<2>>-<<3>>', 1, 0, 0, 1, 0, '+', 2, '2', 0, '1'),
  (20, 21, '<<1>>-<<2>>-<<3>>', 1, 0, 0, 1, 0, '+', 2, '2', 0, '1')
INSERT INTO [dbo].[Mast_Formula_Cat_Dtl] (med_edcc_no, med_for_cat_id, mfcd_display_caption_perc, mfcd_display_caption_amt) VALUES
  (21, 2, 'Srv Tax %', 'Srv Tax Amt')
INSERT INTO [dbo].[Mast_Transaction_Layout] (Layout_Screen_Code, Layout_Column_Position, Layout_Column_Name, Layout_Column_Display, Layout_Column_Width,
  Layout_Column_TabStop, Layout_Column_ReadOnly, Layout_Column_Disabled, Layout_Column_WordWrap, Layout_Column_Allign) VALUES
  (15, 79, 'ServiceTax', 'Srv Tax %', 0, 0, 0, 0, 0, 'MR'),
  (15, 80, 'ServiceTaxAmt', 'Srv Tax', 0, 0, 1, 0, 0, 'MR')
GO
