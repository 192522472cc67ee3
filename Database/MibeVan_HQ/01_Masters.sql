-- MibeVan_HQ: master, info, counter and setting tables, with the columns the programs read and write.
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
CREATE TABLE [dbo].[Info_Version] (
  [Ver_Cur] varchar(20) NULL,
  [Ver_New] varchar(20) NULL,
  [Ver_Updates_path] varchar(500) NULL,
  [Ver_RelNotes_Path] varchar(500) NULL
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
CREATE TABLE [dbo].[Mast_Brand] (
  [Brand_Code] bigint NULL,
  [Brand_Name] varchar(250) NULL,
  [Brand_Status] int NULL,
  [Brand_Id] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_Calc_Config] (
  [Calc_Total] decimal(18,3) NULL,
  [Calc_Formula_no] bigint NULL,
  [Calc_Profitperc] decimal(18,3) NULL,
  [Calc_No] bigint NULL,
  [Calc_PartOfRate] decimal(18,3) NULL,
  [Calc_AddTax] decimal(18,3) NULL,
  [Calc_Perc] decimal(18,3) NULL,
  [Calc_Bill_Wise] varchar(250) NULL,
  [Calc_Formula] varchar(max) NULL,
  [Calc_AddSub] varchar(250) NULL,
  [Calc_Order] int NULL,
  [Calc_Cat_precision] varchar(250) NULL,
  [Calc_ExcludeTax] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Mast_Category_Inter] (
  [Int_Code] bigint NULL,
  [Int_Name] varchar(250) NULL,
  [Int_Status] int NULL,
  [Int_Id] varchar(100) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Category_Major] (
  [Maj_Code] bigint NULL,
  [Maj_Name] varchar(250) NULL,
  [Maj_Order] int NULL,
  [Maj_Status] int NULL,
  [Maj_Id] varchar(100) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Category_Minor] (
  [Min_Code] bigint NULL,
  [Min_Name] varchar(250) NULL,
  [Min_Status] int NULL,
  [Min_Id] varchar(100) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Distributor] (
  [Dist_Code] bigint NULL,
  [Dist_Name] varchar(250) NULL,
  [Dist_Status] int NULL,
  [Dist_Id] varchar(100) NULL,
  [Dist_Area] bigint NULL,
  [Dist_PDays] varchar(250) NULL,
  [Dist_Type] int NULL,
  [Dist_Gst_Number] varchar(250) NULL,
  [Dist_Payable_Name] varchar(250) NULL,
  [Dist_Purc_Type] int NULL,
  [Dist_Mobile_1] varchar(250) NULL,
  [Dist_Mobile_2] varchar(250) NULL,
  [Dist_ODays] varchar(250) NULL,
  [Dist_Reorder_Days] int NULL,
  [Dist_Order_Days] int NULL,
  [Dist_Credit_Days] int NULL,
  [Dist_Lead_Days] int NULL,
  [Dist_Payment_Mode] int NULL,
  [Dist_State] int NULL,
  [Dist_IsConsignee] int NULL,
  [Dist_Address_1] varchar(max) NULL,
  [Dist_Address_2] int NULL,
  [Dist_Address_3] varchar(max) NULL,
  [Dist_Place] varchar(250) NULL,
  [Dist_City] varchar(250) NULL,
  [Dist_PinCode] varchar(250) NULL,
  [Dist_Cont_Person] varchar(250) NULL,
  [Dist_Phone_1] varchar(250) NULL,
  [Dist_Phone_2] varchar(250) NULL,
  [Dist_Email] varchar(250) NULL,
  [Dist_Tin_Number] varchar(250) NULL,
  [Dist_CST_Number] varchar(250) NULL,
  [Dist_Formula] int NULL,
  [Dist_Cst_Tax_Code] bigint NULL,
  [Dist_Cform] int NULL,
  [Dist_With_Po] int NULL,
  [Dist_Tcs_Perc] decimal(18,3) NULL,
  [Dist_Cr_Date] datetime NULL,
  [Dist_NameDist_Payable_Name] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Floor] (
  [Floor_Code] bigint NULL,
  [Floor_Name] varchar(250) NULL,
  [Floor_Status] int NULL,
  [Floor_Id] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_Item] (
  [Item_Code] bigint NULL,
  [Item_Id] varchar(100) NULL,
  [Item_Name] varchar(250) NULL,
  [Item_Decimal] varchar(250) NULL,
  [Item_Comp] int NULL,
  [Item_Status] int NULL,
  [Item_Batch_Conf] int NULL,
  [Item_LngShort_Name] varchar(250) NULL,
  [Item_Alias] varchar(250) NULL,
  [Item_Basic_Cost] decimal(18,3) NULL,
  [Item_Selling] decimal(18,3) NULL,
  [Item_Net_Cost] decimal(18,3) NULL,
  [Item_Mrp] decimal(18,3) NULL,
  [Item_Tax_Excempted] int NULL,
  [Item_Tax_IE] int NULL,
  [Item_Pur_TaxCode] bigint NULL,
  [Item_Sal_TaxCode] bigint NULL,
  [Item_Weight] decimal(18,3) NULL,
  [Item_Pkd_Conf] varchar(250) NULL,
  [Item_Exp_Conf] varchar(250) NULL,
  [Item_Meter_Conf] int NULL,
  [Item_Is_Remind] int NULL,
  [Item_Remind_Qty] decimal(18,3) NULL,
  [Item_Allow_Neg] int NULL,
  [Item_Allow_EditRate] int NULL,
  [Item_Is_Weighable] int NULL,
  [Item_Gst_HSN] varchar(250) NULL,
  [Item_Short_Name] varchar(250) NULL,
  [Item_Type] int NULL,
  [Item_Uom] int NULL,
  [Item_Warranty_Month] int NULL,
  [Item_Non_Sales] decimal(18,3) NULL,
  [Item_Serial_Type] int NULL,
  [Item_Bulk_Code] bigint NULL,
  [Item_Selling_Type] int NULL,
  [Item_Cat_Major] bigint NULL,
  [Item_Brand] int NULL,
  [Item_Cat_Minor] bigint NULL,
  [Item_Cat_Inter] bigint NULL,
  [Item_Mfr] bigint NULL,
  [Item_Is_Trade] int NULL,
  [Item_Floor] int NULL,
  [Item_Rack] varchar(250) NULL,
  [Item_Shelf] varchar(250) NULL,
  [Item_Min_ROI] int NULL,
  [Item_Disc_Perc] decimal(18,3) NULL,
  [Item_Disc_Type] int NULL,
  [Item_Min_Stock] varchar(250) NULL,
  [Item_Max_Stock] varchar(250) NULL,
  [Item_Shelf_Life] int NULL,
  [Item_Min_shelf_Life] int NULL,
  [Item_Allow_Barcode_Print] int NULL,
  [Item_Allow_Loyalty] int NULL,
  [Item_Batch_Code] bigint NULL,
  [Item_BatchDtl_Code] bigint NULL,
  [Item_id_Proof] int NULL,
  [Item_Commodity] int NULL,
  [Item_Allow_Discount] int NULL,
  [Item_Allow_Ecommerce] int NULL,
  [Item_Order] varchar(250) NULL,
  [Item_Kitchen] int NULL,
  [Item_Receipes] varchar(250) NULL,
  [Item_Veg] int NULL,
  [Item_Levy] int NULL,
  [Item_Addl_Cess_Rate] decimal(18,3) NULL,
  [Item_Is_Salesman] varchar(250) NULL,
  [Item_Cr_Date] datetime NULL,
  [Item_Recycle_Days] int NULL,
  [Item_Inv_Flow_Type] int NULL,
  [Item_Ws_Price1] decimal(18,3) NULL,
  [Item_Ws_Price2] decimal(18,3) NULL,
  [Item_Ws_Price3] decimal(18,3) NULL,
  [TS] datetime NULL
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
CREATE TABLE [dbo].[Mast_Item_Type] (
  [Item_Type_Code] bigint NULL,
  [Item_Type_Name] varchar(250) NULL,
  [Item_Type_Status] int NULL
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
CREATE TABLE [dbo].[Mast_Item_Variant_Head] (
  [Var_Brand_Conf] int NULL,
  [Var_Style_Conf] int NULL,
  [Var_Design_Conf] int NULL,
  [Var_Colour_Conf] int NULL,
  [Var_Size_Conf] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Menu] (
  [Menu_Id] int NULL,
  [Menu_Password] varchar(50) NULL,
  [Menu_Parent_Id] int NULL,
  [Menu_Caption] varchar(100) NULL,
  [Menu_ShortKey_Value] int NULL,
  [Menu_ShortKey_Disp] varchar(50) NULL,
  [Menu_Name] varchar(100) NULL,
  [Menu_Parent_Level] int NULL,
  [Menu_Order] int NULL,
  [Menu_Image] varchar(100) NULL,
  [Menu_QuickAccess] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Mfr] (
  [Mfr_Code] bigint NULL,
  [Mfr_Name] varchar(250) NULL,
  [Mfr_Status] int NULL,
  [Mfr_Id] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_Role_rights] (
  [Rights_Role_Code] int NULL,
  [Rights_Menu_Id] int NULL,
  [Rights_Screen_Code] int NULL,
  [Rights_Prg_Code] int NULL,
  [Rights_Allow] int NULL,
  [Rights_Admin_Approval] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_User] (
  [User_Status] int NULL,
  [User_Role_Code] int NULL,
  [User_Name] varchar(100) NULL,
  [User_Comp] int NULL,
  [User_Admin] int NULL,
  [User_Code] int NULL,
  [User_Id] varchar(50) NULL,
  [User_Pin] int NULL,
  [User_Password] varchar(50) NULL,
  [TS] datetime NULL
)
GO
