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
CREATE VIEW [dbo].[Vw_Batch_Stock_Age] AS
SELECT b.*,
  CAST(NULL AS bigint) AS [BatchDtl_Outlet_Code],
  CAST(NULL AS bigint) AS [BatchDtl_Batch_Code],
  CAST(NULL AS bigint) AS [BatchDtl_Code],
  CAST(NULL AS decimal(18,3)) AS [BatchDtl_Pur_Net_WTHOUT_Tax],
  CAST(NULL AS decimal(18,3)) AS [BatchDtl_Pur_Net_WTH_Tax]
FROM [dbo].[mast_item_batch] b
GO
