-- Bpartner_Hq: Sp_StockSales over the sales the HQ collects from its outlets (001's reorder runs it
-- here for a distribution centre): month-wise weekly sales of each item in Tmp_Stock_Sales.
CREATE PROCEDURE [dbo].[Sp_StockSales]
AS
BEGIN
  SET NOCOUNT ON
  IF OBJECT_ID('dbo.Tmp_Stock_Sales') IS NOT NULL DROP TABLE Tmp_Stock_Sales
  SELECT Bill_Item_Code AS Item_Code, year(Bill_Date) AS Sales_Year, month(Bill_Date) AS Sales_Month
    , sum(case when day(Bill_Date) <= 7 then Bill_Qty else 0 end) AS Week_1, sum(case when day(Bill_Date) between 8 and 14 then Bill_Qty else 0 end) AS Week_2
    , sum(case when day(Bill_Date) between 15 and 21 then Bill_Qty else 0 end) AS Week_3, sum(case when day(Bill_Date) between 22 and 28 then Bill_Qty else 0 end) AS Week_4
    , sum(case when day(Bill_Date) > 28 then Bill_Qty else 0 end) AS Week_5, sum(Bill_Qty) AS Month_Qty
  INTO Tmp_Stock_Sales
  FROM Tran_Sales_Dtl WHERE Bill_Date >= dateadd(month, -3, getdate())
  GROUP BY Bill_Item_Code, year(Bill_Date), month(Bill_Date)
END
GO
