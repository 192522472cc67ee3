-- MibeVan_HQ: views over the tables, giving the columns the programs read from them.
CREATE VIEW [dbo].[view_branch] AS
SELECT b.*
FROM [dbo].[Mast_Branch] b
GO
CREATE VIEW [dbo].[View_item_variant_Dtl] AS
SELECT b.*,
  j1.[brand_name] AS [Brand_Name],
  CAST(NULL AS varchar(250)) AS [Style_Name],
  CAST(NULL AS varchar(250)) AS [Colour_Name],
  CAST(NULL AS varchar(250)) AS [Size_Name],
  CAST(NULL AS varchar(250)) AS [Gender_Name],
  CAST(NULL AS varchar(250)) AS [Material_Name]
FROM [dbo].[Mast_Item_Variant_Dtl] b
LEFT JOIN [dbo].[Mast_Brand] j1 ON j1.[brand_code] = b.[Var_Brand_Code]
GO
-- The latest batch of each item per outlet: the keys 012's stock report joins on (its amounts come
-- from Tmp_Stock_ledger).
CREATE VIEW [dbo].[Vw_Batch_Stock_Age] AS
SELECT b.[Batch_Outlet_Code] AS [Max_BatchDtl_Outlet_Code], max(b.[Batch_Code]) AS [Max_BatchDtl_Code]
FROM [dbo].[Mast_Item_Batch] b
GROUP BY b.[Batch_Outlet_Code], b.[Batch_Item_Code]
GO
