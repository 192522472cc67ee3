-- Bpartner: the touch till's price formulas (Cls_Ticket's lines: 19 tax included, 20 tax excluded; category 2).
-- Calc_No 2 is the line's item discount (the item master's discount, the Item Compliment key's 100%): line-wise, the
-- line's Item_Discount_Perc_1 of its amount <<1>>, or, where the line has no percentage (the master's discount type 2,
-- an amount, which the ticket puts in Item_Discount_Amt_1), that amount <<2>>; taken off the line's net and the bill's
-- total (row 41), first.
-- Calc_No 3 is the bill's cash discount (the tender's discount key, a bill offer): bill-wise, the percentage of the
-- bill's row 43 on each line's amount after its item discount <<1>>-<<2>>, taken off the line's net and the bill's total.
INSERT INTO [dbo].[Mast_Calc_Config] (Calc_Formula_no, Calc_No, Calc_Formula, Calc_Perc, Calc_PartOfRate, Calc_AddTax, Calc_Total, Calc_Profitperc,
  Calc_AddSub, Calc_Order, Calc_Cat_precision, Calc_ExcludeTax, Calc_Bill_Wise) VALUES
  (19, 2, 'IIF([Item_Discount_Perc_1] = 0, <<2>>, <<1>> * [Item_Discount_Perc_1] / 100)', 0, 0, 0, 1, 0, '-', 0, '2', 0, '0'),
  (20, 2, 'IIF([Item_Discount_Perc_1] = 0, <<2>>, <<1>> * [Item_Discount_Perc_1] / 100)', 0, 0, 0, 1, 0, '-', 0, '2', 0, '0'),
  (19, 3, '<<1>>-<<2>>', 1, 0, 0, 1, 0, '-', 1, '2', 0, '1'),
  (20, 3, '<<1>>-<<2>>', 1, 0, 0, 1, 0, '-', 1, '2', 0, '1')
INSERT INTO [dbo].[Mast_Formula_Cat_Dtl] (med_edcc_no, med_for_cat_id, mfcd_display_caption_perc, mfcd_display_caption_amt) VALUES
  (2, 2, 'Item Disc %', 'Item Disc Amt'),
  (3, 2, 'Cash Disc %', 'Cash Disc Amt')
-- The full tender (the ticket's Settle, where the discount keys are) lists the cash denominations as buttons.
INSERT INTO [dbo].[Mast_Denomination] (Denom_Amt, Denom_Valid) VALUES (500, 1), (200, 1), (100, 1), (50, 1), (20, 1), (10, 1)
GO
