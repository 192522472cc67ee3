-- Bpartner_Hq: master, info, counter and setting tables, with the columns the programs read and write.
CREATE TABLE [dbo].[Audit_Mast_Item_Batch] (
  [Batch_Code] bigint NULL,
  [Batch_Item_Code] bigint NULL,
  [Batch_Mrp] decimal(18,3) NULL,
  [Batch_Selling] decimal(18,3) NULL,
  [Batch_Batch_No] varchar(250) NULL,
  [Batch_Exp_Dt] datetime NULL,
  [Batch_Pkd_Dt] datetime NULL,
  [Batch_Cust_Off] varchar(250) NULL,
  [Batch_Cust_Off_SQ] varchar(250) NULL,
  [Batch_Cust_Off_FQ] varchar(250) NULL,
  [Batch_Stock_Class] varchar(250) NULL,
  [Batch_Book_Type] int NULL,
  [Batch_Cur_Stock] decimal(18,3) NULL,
  [Batch_Variant_Code] bigint NULL,
  [Batch_WS_Price1] decimal(18,3) NULL,
  [Batch_Ws_Price2] decimal(18,3) NULL,
  [Batch_WS_Price3] decimal(18,3) NULL,
  [Batch_Status] int NULL,
  [Batch_Comp] int NULL,
  [Batch_Loca] int NULL,
  [TS] datetime NULL,
  [Batch_Outlet_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Info_Outlet] (
  [Outlet_Type] varchar(10) NULL,
  [Outlet_Hq_Sql_IP] varchar(max) NULL,
  [Outlet_Status] int NULL,
  [Outlet_Code] int NULL,
  [Outlet_Name] varchar(250) NULL,
  [Outlet_Id] varchar(50) NULL,
  [Outlet_Place] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Branch] (
  [Branch_Ip] varchar(250) NULL,
  [Branch_Code] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Branch_Name] varchar(250) NULL,
  [Branch_Status] int NULL,
  [Branch_Id] varchar(100) NULL,
  [Branch_Address_1] varchar(max) NULL,
  [Branch_Address_2] varchar(max) NULL,
  [Branch_Address_3] varchar(max) NULL,
  [Branch_Place] varchar(250) NULL,
  [Branch_City] varchar(250) NULL,
  [Branch_PinCode] varchar(250) NULL,
  [Branch_Phone_1] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Item_Batch] (
  [Batch_Code] bigint NULL,
  [Batch_Item_Code] bigint NULL,
  [Batch_Selling] decimal(18,3) NULL,
  [Batch_Mrp] decimal(18,3) NULL,
  [Batch_Cur_Stock] decimal(18,3) NULL,
  [Batch_Comp] int NULL,
  [Batch_Loca] int NULL,
  [Batch_Variant_Code] bigint NULL,
  [Batch_Outlet_Code] bigint NULL,
  [Batch_Batch_No] varchar(250) NULL,
  [Batch_Book_Type] int NULL,
  [Batch_Exp_Dt] datetime NULL,
  [Batch_Cust_Off] varchar(250) NULL,
  [Batch_WS_Price1] decimal(18,3) NULL,
  [Batch_Ws_Price2] decimal(18,3) NULL,
  [Batch_WS_Price3] decimal(18,3) NULL,
  [Item_Selling_Type] int NULL,
  [Batch_Status] int NULL,
  [Batch_Damage_Stock] decimal(18,3) NULL,
  [Bill_Item_Code] bigint NULL,
  [Bill_Mast_Selling] decimal(18,3) NULL,
  [Batch_Pkd_Dt] datetime NULL,
  [Batch_Addl_Price1] decimal(18,3) NULL,
  [Batch_Addl_Price2] decimal(18,3) NULL,
  [TS] datetime NULL,
  [Batch_Cust_Off_SQ] varchar(250) NULL,
  [Batch_Cust_Off_FQ] varchar(250) NULL,
  [Batch_Stock_Class] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Item_Batch_Dtl] (
  [BatchDtl_Code] bigint NULL,
  [BatchDtl_Batch_Code] bigint NULL,
  [BatchDtl_Item_Code] bigint NULL,
  [BatchDtl_Pur_Taxable] decimal(18,3) NULL,
  [BatchDtl_Pur_Tax_Amt] decimal(18,3) NULL,
  [BatchDtl_Cur_Stock] decimal(18,3) NULL,
  [Batchdtl_Recd_qty] decimal(18,3) NULL,
  [BatchDtl_Code_Hq] varchar(250) NULL,
  [BatchDtl_Outlet_Code] bigint NULL,
  [BatchDtl_Sal_Taxable] decimal(18,3) NULL,
  [BatchDtl_ROI] decimal(18,3) NULL,
  [BatchDtl_Profit] decimal(18,3) NULL,
  [BatchDtl_Pur_Cost] decimal(18,3) NULL,
  [Batchdtl_comp] int NULL,
  [Batchdtl_loca] int NULL,
  [BatchDtl_sal_Tax_Amt] decimal(18,3) NULL,
  [BatchDtl_Tran_Type] int NULL,
  [BatchDtl_Tran_Dt] datetime NULL,
  [BatchDtl_Tran_No] bigint NULL,
  [BatchDtl_Tran_RefNo] bigint NULL,
  [BatchDtl_Tran_Sno] int NULL,
  [BatchDtl_Free_Qty] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Item_Variant_Dtl] (
  [Var_Code] bigint NULL,
  [Var_Id] varchar(100) NULL,
  [Var_Item_Disc_Perc] decimal(18,3) NULL,
  [Var_BatchSum_Code] bigint NULL,
  [Var_Item_code] bigint NULL,
  [Var_Design_Code] bigint NULL,
  [Var_Outlet_Code] bigint NULL,
  [Var_Batchdtl_Code] bigint NULL,
  [Var_Brand_Code] bigint NULL,
  [Var_Style_Code] bigint NULL,
  [Var_Colour_Code] bigint NULL,
  [Var_Size_Code] bigint NULL,
  [Var_Gender_Code] bigint NULL,
  [Var_Material_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Sync_Tran] (
  [Sync_Ts] datetime NULL,
  [Sync_Type] int NULL,
  [Cur_Ts] datetime NULL,
  [Sync_Max_No] bigint NULL,
  [Max_No] bigint NULL
)
GO
