-- Bpartner: master, info, counter and setting tables, with the columns the programs read and write.
CREATE TABLE [dbo].[Api_Config_Dtl] (
  [Api_Code] int NULL,
  [Api_Sno] int NULL,
  [Api_Param_Key] varchar(100) NULL,
  [Api_Param_Value] varchar(max) NULL
)
GO
CREATE TABLE [dbo].[Api_Config_Head] (
  [Api_Code] int NULL,
  [Api_Url] varchar(500) NULL,
  [Api_RequestType] varchar(20) NULL,
  [Api_ContentType] varchar(100) NULL
)
GO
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
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Audit_Price_Confirm] (
  [Pc_No] bigint NULL,
  [Pc_Date] datetime NULL,
  [Pc_Tran_No] bigint NULL,
  [Pc_Stock_Conf] int NULL,
  [Pc_Out_Conf] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Audit_Rate_Edit] (
  [RE_No] bigint NULL,
  [RE_Item_Code] bigint NULL,
  [RE_Old_Batch_Code] bigint NULL,
  [RE_Old_Selling] decimal(18,3) NULL,
  [RE_Old_Mrp] decimal(18,3) NULL,
  [RE_New_Batch_Code] bigint NULL,
  [RE_New_Selling] decimal(18,3) NULL,
  [RE_New_Mrp] decimal(18,3) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [RE_Old_Ws1] int NULL,
  [RE_New_Ws1] int NULL,
  [RE_Old_Ws2] int NULL,
  [RE_New_Ws2] int NULL,
  [RE_Old_Ws3] int NULL,
  [RE_New_Ws3] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Blive_imei_details] (
  [imei_imeinumber] varchar(250) NULL,
  [imei_wamp_server_port] varchar(250) NULL,
  [imei_webservice_port] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Info_Backup] (
  [Bak_Name_Diff] varchar(250) NULL,
  [Bak_Name_Full] varchar(250) NULL,
  [Bak_DateTime] datetime NULL,
  [Bak_Manual] datetime NULL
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
CREATE TABLE [dbo].[Info_Version] (
  [Ver_Cur] varchar(20) NULL,
  [Ver_New] varchar(20) NULL,
  [Ver_Updates_path] varchar(500) NULL,
  [Ver_RelNotes_Path] varchar(500) NULL
)
GO
CREATE TABLE [dbo].[Info_Version_History] (
  [His_Ver_From] varchar(250) NULL,
  [His_Ver_To] varchar(250) NULL,
  [His_Auto_Patch] varchar(250) NULL,
  [His_Status] int NULL,
  [His_Remarks] varchar(max) NULL,
  [His_Ts] datetime NULL,
  [His_Id] bigint IDENTITY(1,1)
)
GO
CREATE TABLE [dbo].[Mast_Acc_Ledger] (
  [Ledger_Code] bigint NULL,
  [Ledger_Name] varchar(250) NULL,
  [Ledger_Status] int NULL,
  [Ledger_Type] int NULL,
  [Ledger_Parent] varchar(250) NULL,
  [ledger_parent_code] bigint NULL,
  [Ledger_Division] decimal(18,3) NULL,
  [Ledger_Payable_Name] varchar(250) NULL,
  [Ledger_Parent_NAme] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Agent] (
  [Agent_Code] bigint NULL,
  [Agent_Name] varchar(250) NULL,
  [Agent_Id] varchar(100) NULL,
  [Agent_Status] int NULL,
  [Agent_Mobile] varchar(250) NULL,
  [Agent_Group] varchar(250) NULL,
  [Agent_Cash_Comm] decimal(18,3) NULL,
  [Agent_Other_Comm] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Mast_Area] (
  [Area_Code] bigint NULL,
  [Area_Id] varchar(100) NULL,
  [Area_Name] varchar(250) NULL,
  [Area_Status] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Bank] (
  [Bank_Name] varchar(250) NULL,
  [Bank_Code] bigint NULL,
  [Bank_Card_Srv_Chrg] varchar(250) NULL,
  [Bank_Is_CardTerminal] int NULL,
  [Bank_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Bank_Account_Type] (
  [Acc_Typecode] bigint NULL,
  [Acc_TypeName] varchar(250) NULL,
  [Acc_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Branch] (
  [Branch_Ip] varchar(250) NULL,
  [Branch_Type] varchar(10) NULL,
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
CREATE TABLE [dbo].[Mast_Branch_Item_Dtl] (
  [DistItem_Branch_Code] bigint NULL,
  [DistItem_Item_Code] bigint NULL,
  [DistItem_Last_Tran_No] bigint NULL,
  [DistItem_Vat_Perc] decimal(18,3) NULL,
  [DistItem_ROI] int NULL,
  [DistItem_BatchDtl_Code] bigint NULL,
  [DistItem_Cost] decimal(18,3) NULL,
  [DistItem_Selling] decimal(18,3) NULL,
  [DistItem_Mrp] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Branch_Item_Head] (
  [DistItem_Branch_Code] bigint NULL,
  [DistItem_Last_Tran_No] bigint NULL,
  [TS] datetime NULL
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
CREATE TABLE [dbo].[mast_calc_master] (
  [Mast_Calc_Code] bigint NULL,
  [Mast_calc_catcode] int NULL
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
CREATE TABLE [dbo].[Mast_Chit] (
  [Chit_Code] bigint NULL,
  [Chit_Name] varchar(250) NULL,
  [Chit_ID] varchar(100) NULL,
  [Chit_Amount] decimal(18,3) NULL,
  [Chit_From_Date] datetime NULL,
  [Chit_To_Date] datetime NULL,
  [Chit_Status] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Commodity] (
  [commodity_code] bigint NULL,
  [Commodity_Schedule] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Company] (
  [Comp_Status] int NULL,
  [Comp_Code] int NULL,
  [Comp_Name] varchar(250) NULL,
  [Comp_Phone] varchar(250) NULL,
  [Comp_Tin] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Config] (
  [Cfg_Screen_Code] int NULL,
  [Cfg_KeyValue] int NULL,
  [Cfg_value] varchar(250) NULL,
  [Cfg_Group_Order] int NULL,
  [Cfg_Detail_Order] int NULL,
  [Cfg_Group] varchar(250) NULL,
  [Cfg_Caption] varchar(250) NULL,
  [Cfg_datatype] varchar(250) NULL,
  [Cfg_lovstring] varchar(max) NULL,
  [Cfg_min_value] varchar(50) NULL,
  [Cfg_max_value] varchar(50) NULL,
  [Cfg_help] varchar(max) NULL
)
GO
CREATE TABLE [dbo].[Mast_Config_User] (
  [Cfg_value] int NULL,
  [Cfg_KeyValue] varchar(100) NULL,
  [Cfg_User_Code] int NULL,
  [Cfg_Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Coupon] (
  [Coupon_Name] varchar(250) NULL,
  [Coupon_Code] bigint NULL,
  [Coupon_Seq_No_Reg] varchar(250) NULL,
  [Coupon_Srv_Chrg] varchar(250) NULL,
  [Coupon_Status] int NULL,
  [Coupon_Excess] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Mast_Coupon_Denom] (
  [Coup_Denom_Code] bigint NULL,
  [Coup_Denom_Amt] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Mast_Crate] (
  [Crate_Code] bigint NULL,
  [Crate_Id] varchar(100) NULL,
  [Crate_Name] varchar(250) NULL,
  [Crate_Deliv_Bill_no] bigint NULL,
  [Crate_Status] int NULL
)
GO
CREATE TABLE [dbo].[mast_cust_groups] (
  [Cust_Group_Code] bigint NULL,
  [Cust_Group_Id] varchar(100) NULL,
  [Cust_Group_Name] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Cust_ShipAdr] (
  [CustShip_Code] varchar(250) NULL,
  [CustShip_App_Code] bigint NULL,
  [CustShip_CustCode] int NULL,
  [CustShip_Name] varchar(250) NULL,
  [CustShip_Address_1] varchar(max) NULL,
  [CustShip_Address_2] varchar(max) NULL,
  [CustShip_Address_3] varchar(max) NULL,
  [CustShip_Place] varchar(250) NULL,
  [CustShip_City] varchar(250) NULL,
  [CustShip_PinCode] varchar(250) NULL,
  [CustShip_LandMark] varchar(250) NULL,
  [CustShip_Mobile] varchar(250) NULL,
  [CustShip_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Cust_Type] (
  [Cust_Type_Code] bigint NULL,
  [Cust_Type_Id] varchar(100) NULL,
  [Cust_Type_Name] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Customer] (
  [Cust_Code] bigint NULL,
  [Cust_TNGST] varchar(250) NULL,
  [Cust_Dis_Code] bigint NULL,
  [Cust_Id] varchar(100) NULL,
  [Cust_Mobile] varchar(250) NULL,
  [Cust_Name] varchar(250) NULL,
  [Cust_Address_1] varchar(max) NULL,
  [Cust_Address_2] varchar(max) NULL,
  [Cust_Address_3] varchar(max) NULL,
  [Cust_Place] varchar(250) NULL,
  [Cust_City] varchar(250) NULL,
  [Cust_Phone_Res] varchar(250) NULL,
  [Cust_Status] int NULL,
  [Cust_Credit_Allowed] int NULL,
  [Cust_Credit_Limit] decimal(18,3) NULL,
  [Cust_Credit_Days] int NULL,
  [Cust_CRM_Code] varchar(250) NULL,
  [Cust_Area_Code] bigint NULL,
  [Cust_Title] varchar(250) NULL,
  [Cust_PinCode] varchar(250) NULL,
  [Cust_Tin_Number] varchar(250) NULL,
  [Cust_Email] varchar(250) NULL,
  [Cust_Bond_From] varchar(250) NULL,
  [Cust_Bond_To] varchar(250) NULL,
  [Cust_Loyalty_Allowed] int NULL,
  [Cust_Gst_Number] varchar(250) NULL,
  [Cust_Groups] bigint NULL,
  [Cust_Type] int NULL,
  [Cust_Price_Level] int NULL,
  [Cust_DOB] datetime NULL,
  [Cust_MD] datetime NULL,
  [Cust_HomeDeliv_Allowed] int NULL,
  [Cust_Offer_Allowed] int NULL,
  [Cust_Discount_Allowed] int NULL,
  [Cust_Emotion_Remark] varchar(max) NULL,
  [Cust_Cr_Date] datetime NULL,
  [Cust_State_Code] bigint NULL,
  [Cust_Sales_Type] int NULL,
  [Cust_Addr] varchar(max) NULL,
  [Cust_Tcs_Perc] decimal(18,3) NULL,
  [Cust_Bond_No] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Delivery_Boy] (
  [DelBoy_Name] varchar(250) NULL,
  [DelBoy_Code] bigint NULL,
  [DelBoy_Status] int NULL,
  [DelBoy_Id] varchar(100) NULL,
  [DelBoy_Mobile] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Denomination] (
  [Denom_Amt] decimal(18,3) NULL,
  [Denom_Valid] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Discount] (
  [Dis_Code] bigint NULL,
  [Dis_Id] varchar(100) NULL,
  [Dis_Name] varchar(250) NULL,
  [Dis_Perc] decimal(18,3) NULL,
  [Dis_Status] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Dist_Acc_Dtl] (
  [Acc_Dist_Code] bigint NULL,
  [Acc_Bank_Name] varchar(250) NULL,
  [Acc_No] varchar(100) NULL,
  [Acc_Ifsc_Code] varchar(50) NULL,
  [Acc_Branch] varchar(250) NULL,
  [Acc_Type_Code] bigint NULL,
  [Acc_Status] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Dist_Area] (
  [Dist_Area_Code] bigint NULL,
  [Dist_Area_Name] varchar(250) NULL,
  [Dist_Area_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Dist_Item_Dtl] (
  [DistItem_Dist_Code] bigint NULL,
  [DistItem_Item_Code] bigint NULL,
  [DistItem_TOT_Perc] decimal(18,3) NULL,
  [DistItem_BatchDtl_Code] bigint NULL,
  [DistItem_Dept] varchar(250) NULL,
  [DistItem_Last_Tran_No] bigint NULL,
  [DistItem_Free_Qty] decimal(18,3) NULL,
  [DistItem_Free_For] int NULL,
  [DistItem_Item_Disc_Perc] decimal(18,3) NULL,
  [DistItem_Item_Disc2_Perc] decimal(18,3) NULL,
  [DistItem_Vat_Perc] decimal(18,3) NULL,
  [DistItem_ROI] int NULL,
  [DistItem_Cost] decimal(18,3) NULL,
  [DistItem_Selling] decimal(18,3) NULL,
  [DistItem_Mrp] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Dist_Item_Head] (
  [DistItem_Cash_Disc_Perc1] decimal(18,3) NULL,
  [DistItem_TOT_Perc] decimal(18,3) NULL,
  [DistItem_TOT_OnMRP] decimal(18,3) NULL,
  [DistItem_Dist_Code] bigint NULL,
  [DistItem_Last_Tran_No] bigint NULL,
  [DistItem_Cash_Disc_Perc2] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Dist_Item_Offer] (
  [Dist_Off_Item_code] bigint NULL,
  [Dist_Off_To_Date] datetime NULL,
  [Dist_Off_From_Date] datetime NULL,
  [Dist_Off_No] bigint NULL,
  [Dist_Off_Mrp] decimal(18,3) NULL,
  [Dist_Off_Selling] decimal(18,3) NULL,
  [Dist_Off_Qty] decimal(18,3) NULL,
  [Dist_Off_Date] datetime NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [Dist_Off_Pur_Qty] decimal(18,3) NULL,
  [Dist_Off_Sold_Qty] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Dist_Other_Dtl] (
  [Dist_Other_Dist_Code] bigint NULL,
  [Dist_Other_Caption] varchar(250) NULL,
  [Dist_Other_Value] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Dist_Paym] (
  [Dist_Paym_Code] bigint NULL,
  [Dist_Paym_Name] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Dist_Type] (
  [Dist_Type_Code] bigint NULL,
  [Dist_Type_Name] varchar(250) NULL,
  [Dist_Type_Status] int NULL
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
  [Dist_Address_2] varchar(max) NULL,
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
CREATE TABLE [dbo].[Mast_Email_Dtl] (
  [Email_Id] varchar(100) NULL,
  [Email_Screen_Code] bigint NULL,
  [Email_Ledger_Code] bigint NULL,
  [Email_Status] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Email_Head] (
  [Email_Screen_Code] bigint NULL,
  [Email_Id] varchar(100) NULL,
  [Email_Smtp_Host] varchar(250) NULL,
  [Email_Smtp_Port] int NULL,
  [Email_Smtp_UserName] varchar(250) NULL,
  [Email_Smtp_Password] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Executive] (
  [Exec_Name] varchar(250) NULL,
  [Exec_Mobile] varchar(250) NULL,
  [Exec_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Mast_Floor] (
  [Floor_Code] bigint NULL,
  [Floor_Name] varchar(250) NULL,
  [Floor_Status] int NULL,
  [Floor_Id] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_Food_Recipe_Dtl] (
  [Fr_code] bigint NULL,
  [Fr_Item_code] bigint NULL,
  [Fr_Item_Qty] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Food_Recipe_Head] (
  [Fr_Qty] decimal(18,3) NULL,
  [Fr_code] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Formula_Cat_Dtl] (
  [med_edcc_no] bigint NULL,
  [med_for_cat_id] int NULL,
  [mfcd_display_caption_perc] varchar(100) NULL,
  [mfcd_display_caption_amt] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_FrameWork] (
  [Screen_Code] bigint NULL,
  [Control_Name] varchar(250) NULL,
  [Loca_Left] int NULL,
  [Loca_Top] int NULL,
  [Size_Width] decimal(18,3) NULL,
  [Size_Height] decimal(18,3) NULL,
  [Control_Text] varchar(max) NULL,
  [Control_TabIndex] int NULL,
  [Font_Name] varchar(250) NULL,
  [Font_Size] int NULL,
  [Font_Bold] int NULL,
  [Default_Applicable] int NULL,
  [Is_Default] int NULL
)
GO
CREATE TABLE [dbo].[mast_func_key_value] (
  [Fk_Screen_Code] int NULL,
  [Fk_Code] int NULL,
  [Fk_Shift_Value] int NULL,
  [Fk_Key_Value] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Func_Prog_Value] (
  [Prg_Screen_Code] bigint NULL,
  [Prg_Code] bigint NULL,
  [Prg_Name_Display] varchar(250) NULL,
  [Prg_Desc] varchar(max) NULL,
  [Prg_Name] varchar(250) NULL,
  [Prg_Display_Order] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Gift_Voucher] (
  [Gv_Serialno_type] int NULL,
  [Gv_Code] bigint NULL,
  [Gv_Name] varchar(250) NULL,
  [Gv_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Gift_Voucher_Head] (
  [Gvh_Code] bigint NULL,
  [Gvh_Gv_code] bigint NULL,
  [Gvh_Value] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Mast_Gift_Voucher_Serial] (
  [Gvs_Code] bigint NULL,
  [Gvs_Gv_Code] bigint NULL,
  [Gvs_Gvh_Code] bigint NULL,
  [Gvs_Serial_no] varchar(100) NULL,
  [Gvs_Status] int NULL,
  [Gvs_Value] decimal(18,3) NULL,
  [Gvs_Value_Used] decimal(18,3) NULL,
  [Gvs_Valid_From] datetime NULL,
  [Gvs_Valid_To] datetime NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_iBarCode] (
  [ibar_barcode_value] decimal(18,3) NULL,
  [ibar_Item_Code] bigint NULL,
  [ibar_Selling] decimal(18,3) NULL,
  [ibar_Batch_Code] bigint NULL,
  [ibar_BatchDtl_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Mast_Inv_Flow_Type] (
  [Inv_type_Name] varchar(250) NULL,
  [Inv_type_Code] bigint NULL,
  [Inv_Type_Status] int NULL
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
  [Batch_Cust_Off_SQ] varchar(250) NULL,
  [Batch_Cust_Off_FQ] varchar(250) NULL,
  [Batch_Stock_Class] int NULL,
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
  [TS] datetime NULL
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
CREATE TABLE [dbo].[Mast_Item_Eancode] (
  [Item_Code] bigint NULL,
  [Item_Eancode] varchar(250) NULL,
  [Item_BatchCode] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Item_Kitchen_Notes] (
  [Kn_Code] bigint NULL,
  [Kn_Item_code] bigint NULL
)
GO
CREATE TABLE [dbo].[Mast_Item_Serial] (
  [Ser_No] bigint NULL,
  [Ser_Item_code] bigint NULL,
  [Ser_Imei_No] varchar(100) NULL,
  [Ser_Battery_No] varchar(100) NULL,
  [Ser_Charger_No] varchar(100) NULL,
  [Ser_Serial_No] varchar(100) NULL,
  [Ser_Status] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Item_Type] (
  [Item_Type_Code] bigint NULL,
  [Item_Type_Name] varchar(250) NULL,
  [Item_Type_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Item_Uom] (
  [Item_Code] bigint NULL,
  [Item_Uom_Code] bigint NULL,
  [Item_Uom_Qty] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Mast_Item_UOM_Batch] (
  [Uom_Code] bigint NULL,
  [Uom_Item_Code] bigint NULL,
  [Uom_Batch_code] bigint NULL,
  [Uom_Selling] decimal(18,3) NULL,
  [Uom_Mrp] decimal(18,3) NULL,
  [Uom_Ws_Price1] decimal(18,3) NULL,
  [Uom_Ws_Price2] decimal(18,3) NULL,
  [Uom_Ws_Price3] decimal(18,3) NULL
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
  [Var_Size_Conf] int NULL,
  [Var_Item_Code] bigint NULL,
  [Var_Gender_Conf] int NULL,
  [Var_Material_Conf] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Item_Variant_Type_Dtl] (
  [VarTypeDtl_Code] bigint NULL,
  [VarTypeDtl_Item_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Mast_Item_vs_SalesCom] (
  [Scom_No] bigint NULL,
  [Scom_FrmDate] datetime NULL,
  [Scom_Todate] datetime NULL,
  [Scom_Status] int NULL,
  [Scom_Code] bigint NULL,
  [Scom_Batch_code] bigint NULL,
  [Scom_Type] int NULL,
  [Scom_Value] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Mast_Kitchen] (
  [Kn_Code] bigint NULL,
  [Kn_Id] varchar(100) NULL,
  [Kn_Name] varchar(250) NULL,
  [Kn_Printer_Name] varchar(250) NULL,
  [Kn_Status] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Kitchen_Notes] (
  [Kn_Status] int NULL,
  [Kn_Code] bigint NULL,
  [Kn_Id] varchar(100) NULL,
  [Kn_Name] varchar(250) NULL,
  [Kn_Item_code] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Kitchen_Tracker] (
  [Track_Code] int NULL,
  [Track_Name] varchar(100) NULL,
  [Track_isClosed] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Location] (
  [Loca_Status] int NULL,
  [Loca_Comp_Code] int NULL,
  [Loca_Name] varchar(250) NULL,
  [Loca_Code] int NULL
)
GO
CREATE TABLE [dbo].[Mast_LoyaltyPrg] (
  [LoyPrg_Code] bigint NULL,
  [LoyPrg_ID] varchar(100) NULL,
  [LoyPrg_Name] varchar(250) NULL,
  [LoyPrg_Type] int NULL,
  [LoyPrg_From_Date] datetime NULL,
  [LoyPrg_To_Date] datetime NULL,
  [LoyPrg_Rec_Period] int NULL,
  [LoyPrg_Status] int NULL,
  [LoyPrg_Redeem_Min_Balance] decimal(18,3) NULL,
  [LoyPrg_Redeem_Eligble] int NULL,
  [LoyPrg_Redeem_Notify] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_LoyaltyPrg_Dtl] (
  [LoyPrg_Sno] int NULL,
  [LoyPrg_Start_Value] decimal(18,3) NULL,
  [LoyPrg_End_Value] decimal(18,3) NULL,
  [LoyPrg_Each_Value] decimal(18,3) NULL,
  [LoyPrg_Offer_Value] decimal(18,3) NULL,
  [LoyPrg_Prv_Value] decimal(18,3) NULL,
  [LoyPrg_Code] bigint NULL,
  [LoyPrg_Type] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_LoyaltyPrg_Gift] (
  [LoyPrg_Sno] int NULL,
  [LoyPrg_Start_Value] decimal(18,3) NULL,
  [LoyPrg_End_Value] decimal(18,3) NULL,
  [LoyPrg_Gift] varchar(250) NULL,
  [LoyPrg_Code] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Lr_Status] (
  [Status_code] int NULL,
  [Status_Name] varchar(250) NULL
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
CREATE TABLE [dbo].[Mast_Mobile] (
  [Mobile_AutoId] varchar(250) NULL,
  [Mobile_Name] varchar(250) NULL,
  [Mobile_Imei] varchar(250) NULL,
  [Mobile_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Bill] (
  [Off_Bill_offer_Code] bigint NULL,
  [Off_Bill_Offer_Satisfied] int NULL,
  [Off_Bill_Offer_Condition] int NULL,
  [Off_Bill_start_amount] decimal(18,3) NULL,
  [Off_Bill_End_Amount] decimal(18,3) NULL,
  [Off_Bill_notify_amount] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Family] (
  [Off_Fam_Code] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Head] (
  [Off_Head_Status] int NULL,
  [Off_Head_Code] bigint NULL,
  [Off_Head_Name] varchar(250) NULL,
  [Off_Head_Family_Code] bigint NULL,
  [Off_Head_Allow_Extant] int NULL,
  [Off_Head_Loyalty_Card] int NULL,
  [Off_Head_Confirm] int NULL,
  [Off_Head_Period] varchar(250) NULL,
  [Off_Head_From_Date] datetime NULL,
  [Off_Head_To_Date] datetime NULL,
  [Off_Head_Happy_Days] int NULL,
  [Off_Head_Happy_Hours] varchar(250) NULL,
  [Off_Head_First_N_Customers] varchar(250) NULL,
  [Off_Head_Nth_Bill] varchar(250) NULL,
  [Off_Head_Cust_Type] int NULL,
  [Off_Head_is_NewCust] int NULL,
  [Off_Head_Print_Token] varchar(250) NULL,
  [Off_Head_Print_Flyer] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Image] (
  [Off_Img_Image] varchar(max) NULL,
  [Off_Img_Offer_Code] bigint NULL,
  [Off_Img_Sno] int NULL,
  [Off_Img_FileName] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Issue] (
  [Off_Iss_offer_Code] bigint NULL,
  [Off_Iss_Offer_Sl_No] bigint NULL,
  [Off_Iss_Offer_On] varchar(100) NULL,
  [Off_Iss_offer_satisfied] varchar(100) NULL,
  [Off_Iss_offer_type] int NULL,
  [Off_Iss_item_code] bigint NULL,
  [Off_Iss_offer_value] decimal(18,3) NULL,
  [Off_Iss_offer_extra_condition] int NULL,
  [Off_Iss_offer_extra_condition_qty] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_On] (
  [Moo_code] int NULL,
  [Moo_Name] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Operator] (
  [Mop_code] int NULL,
  [MoP_Name] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Product] (
  [Off_Pro_offer_Code] bigint NULL,
  [Off_Pro_offer_sl_no] bigint NULL,
  [Off_Pro_item_code] bigint NULL,
  [Off_Pro_offer_on] varchar(100) NULL,
  [Off_Pro_offer_based_on] int NULL,
  [Off_Pro_offer_condition] int NULL,
  [Off_Pro_offer_start_value] decimal(18,3) NULL,
  [Off_Pro_offer_end_value] decimal(18,3) NULL,
  [Off_Pro_offer_exception] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Schedule_Days] (
  [Off_SD_Offer_Code] bigint NULL,
  [Off_SD_days_id] varchar(100) NULL,
  [Off_SD_days] varchar(250) NULL,
  [Off_SD_status] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Schedule_Hours] (
  [Off_SH_Offer_Code] bigint NULL,
  [Off_SH_From_Time] datetime NULL,
  [Off_SH_To_Time] datetime NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Schedule_NBill] (
  [Off_SNB_Offer_Code] bigint NULL,
  [Off_SNB_BillCount] int NULL,
  [Off_SNB_OnEvery] int NULL,
  [Off_SNB_billno] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Schedule_Type] (
  [Off_ST_Offer_Code] bigint NULL,
  [Off_ST_Cust_Type_Code] bigint NULL,
  [Off_ST_Status] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Sub_Issue] (
  [Off_SubIss_offer_Code] bigint NULL,
  [Off_SubIss_sub_Code] bigint NULL,
  [Off_SubIss_category_id] varchar(100) NULL,
  [Off_SubIss_item_code] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Sub_Product] (
  [Off_SubPro_offer_Code] bigint NULL,
  [Off_SubPro_sub_Code] bigint NULL,
  [Off_SubPro_category_id] bigint NULL,
  [Off_SubPro_item_Code] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Offer_Type] (
  [MoT_code] int NULL,
  [MoT_Name] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_Order_Type] (
  [Order_Type_status] int NULL,
  [Order_Type_Code] bigint NULL,
  [Order_Type_Id] varchar(100) NULL,
  [Order_Type_Name] varchar(250) NULL,
  [Order_Parent_Type] int NULL,
  [Order_Print_Copies] varchar(250) NULL,
  [Order_Func_Key] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Outlet_Item] (
  [Out_Item_code] bigint NULL,
  [Outlet_Code] bigint NULL,
  [Outlet_Status] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Plot] (
  [Plot_Site_Code] bigint NULL,
  [Plot_Code] bigint NULL,
  [Plot_Number] bigint NULL,
  [Plot_Cust_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Mast_Price_Level] (
  [Pl_Code] bigint NULL,
  [Pl_Name] varchar(250) NULL,
  [Pl_Status] int NULL,
  [Pl_Id] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_Price_Level_Dtl] (
  [Pl_No] bigint NULL,
  [Pl_Code] bigint NULL,
  [Pl_Item_Code] bigint NULL,
  [Pl_Brand_Code] bigint NULL,
  [Pl_MFR_Code] bigint NULL,
  [Pl_Major_Code] bigint NULL,
  [Pl_Minor_Code] bigint NULL,
  [Pl_Inter_Code] bigint NULL,
  [Pl_Action] varchar(250) NULL,
  [Pl_On] varchar(250) NULL,
  [Pl_Perc] decimal(18,3) NULL,
  [Pl_RoundOff_Paise] varchar(250) NULL,
  [Pl_RoundOff_by] varchar(250) NULL,
  [Pl_Value] decimal(18,3) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Price_Level_Slab] (
  [Pl_Item_Code] bigint NULL,
  [Pl_Qty] decimal(18,3) NULL,
  [Pl_Rate] decimal(18,3) NULL,
  [Pl_DiscType] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Purc_Type] (
  [Purc_Type_Code] bigint NULL,
  [Purc_Type_Name] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Repack_AutoFix_Selling] (
  [SelFix_Item_Code] bigint NULL,
  [SelFix_Perc] decimal(18,3) NULL,
  [SelFix_Value] decimal(18,3) NULL,
  [SelFix_Extra_Perc_1] int NULL,
  [SelFix_Extra_Value_1] int NULL,
  [SelFix_Extra_Perc_2] int NULL,
  [SelFix_Extra_Value_2] int NULL,
  [SelFix_Extra_Perc_3] int NULL,
  [SelFix_Extra_Value_3] int NULL,
  [SelFix_RoundOff_Paise] int NULL,
  [SelFix_RoundOff_by] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Role] (
  [Role_Code] int NULL,
  [Role_Name] varchar(250) NULL,
  [Role_Status] int NULL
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
CREATE TABLE [dbo].[Mast_Sales_Man] (
  [SalesMan_Code] bigint NULL,
  [SalesMan_Id] varchar(100) NULL,
  [SalesMan_Name] varchar(250) NULL,
  [SalesMan_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Sales_Man_Comm] (
  [SalesMan_Code] bigint NULL,
  [SalesMan_Start_Amt] decimal(18,3) NULL,
  [SalesMan_End_Amt] decimal(18,3) NULL,
  [SalesMan_Comm_Perc] decimal(18,3) NULL,
  [Salesman_Comm_Type] int NULL,
  [SalesMan_Sno] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Schedule_Item_Dtl] (
  [SchItem_LastUpdt_Time] datetime NULL,
  [SchItem_Last_Suggest_Qty] decimal(18,3) NULL,
  [SchItem_LastTrans_Qty] decimal(18,3) NULL,
  [SchItem_Item_Code] bigint NULL,
  [SchItem_sch1] varchar(250) NULL,
  [SchItem_sch2] varchar(250) NULL,
  [SchItem_sch3] varchar(250) NULL,
  [SchItem_sch4] varchar(250) NULL,
  [SchItem_min_stk] varchar(250) NULL,
  [SchItem_Max_Stk] varchar(250) NULL,
  [SchItem_Sch1_Qty] decimal(18,3) NULL,
  [SchItem_Sch2_Qty] decimal(18,3) NULL,
  [SchItem_Sch3_Qty] decimal(18,3) NULL,
  [SchItem_Sch4_Qty] decimal(18,3) NULL,
  [Sch_Dept] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_Screen] (
  [Screen_Code] bigint NULL,
  [Screen_Name] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Security_Previlage] (
  [Previlage_Screen_Code] bigint NULL,
  [Previlage_Code] bigint NULL,
  [Previlage_Name] varchar(250) NULL,
  [Previlage_Def_Value] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Mast_Serialized] (
  [Sl_Id] int NULL,
  [Sl_Name] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Mast_Serialized_dtl] (
  [Sld_Mast_Code] int NULL,
  [Sld_Sl_code] int NULL,
  [Sld_Inv_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Serialized_head] (
  [Sl_Mast_Name] varchar(250) NULL,
  [Sl_Mast_Code] bigint NULL,
  [Sl_Mast_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Site] (
  [Site_Code] bigint NULL,
  [Site_Name] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_State] (
  [State_Code] bigint NULL,
  [State_Name] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Steward] (
  [Stew_Status] int NULL,
  [Stew_Code] bigint NULL,
  [Stew_Id] varchar(100) NULL,
  [Stew_Name] varchar(250) NULL,
  [Stew_Order] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Stock_Schedule] (
  [Sch_code] bigint NULL,
  [Sch_Id] varchar(100) NULL,
  [Sch_Name] varchar(250) NULL,
  [sch_time] datetime NULL,
  [Sch_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Stock_Type] (
  [Stk_Type_code] bigint NULL,
  [Stk_Type_Name] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Mast_Table] (
  [Table_OrderBy] int NULL,
  [Table_No] bigint NULL,
  [Table_Id] varchar(100) NULL,
  [Table_Status] int NULL,
  [Table_PriceLevel] int NULL,
  [Table_ServiceTax] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Tax] (
  [Tax_Code] bigint NULL,
  [Tax_Status] int NULL,
  [Tax_Type] int NULL,
  [Tax_Perc] decimal(18,3) NULL,
  [Tax_Name] varchar(250) NULL,
  [Tax_Sc] varchar(250) NULL,
  [Tax_Cess_Others] varchar(250) NULL,
  [Tax_Cess_Perc] decimal(18,3) NULL,
  [Tax_Slab_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Mast_Tax_Slab] (
  [Tax_Code] bigint NULL,
  [Tax_Start_Amt] decimal(18,3) NULL,
  [Tax_End_Amt] decimal(18,3) NULL,
  [Tax_Perc] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Tender] (
  [Hide] int NULL,
  [DisplayOrder] varchar(250) NULL,
  [Tender_Prefix] varchar(250) NULL,
  [Description] varchar(max) NULL,
  [Details_Must] int NULL,
  [TenderType] int NULL,
  [Acc_Ledger_Fk] varchar(250) NULL,
  [Tid_Pk] bigint NULL,
  [Print_Name] varchar(100) NULL,
  [Pop_Cash_Drawer] int NULL,
  [Maximum_Amount] decimal(18,3) NULL,
  [SurCharge] decimal(18,3) NULL,
  [Prevent_excess_tender] int NULL,
  [Den_Req] int NULL,
  [surch_editable] int NULL,
  [selectAcctLedger] int NULL,
  [CcBankNameHide] int NULL,
  [CcCustNameHide] int NULL,
  [CcExpDateHide] int NULL,
  [CcAuthNoHide] int NULL,
  [CcSlipNoHide] int NULL,
  [Denom_Valid] int NULL,
  [Post_Date_Chq] int NULL,
  [Loyal_Exclude] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Till] (
  [Till_code] bigint NULL
)
GO
CREATE TABLE [dbo].[Mast_Tran_Process] (
  [Tran_Proc_Sno] int NULL,
  [Tran_Proc_Code] bigint NULL,
  [Tran_Proc_Batch_Code] bigint NULL,
  [Tran_Proc_Qty] decimal(18,3) NULL,
  [Tran_Proc_Rate] decimal(18,3) NULL,
  [Tran_Proc_Amt] decimal(18,3) NULL,
  [Tran_Proc_Vol] decimal(18,3) NULL,
  [Tran_Proc_Count] int NULL,
  [Tran_Proc_Screen_Code] int NULL,
  [Tran_Proc_Grid_Data] nvarchar(max) NULL
)
GO
CREATE TABLE [dbo].[Mast_Transaction_Layout] (
  [Layout_Screen_Code] bigint NULL,
  [Layout_Column_Position] int NULL,
  [Layout_Column_Name] varchar(250) NULL,
  [Layout_Column_Width] decimal(18,3) NULL,
  [Layout_Column_Display] varchar(250) NULL,
  [Layout_Column_WordWrap] int NULL,
  [Layout_Column_Disabled] int NULL,
  [Layout_Column_TabStop] int NULL,
  [Layout_Column_ReadOnly] int NULL,
  [Layout_Column_Allign] varchar(2) NULL
)
GO
CREATE TABLE [dbo].[Mast_Uom] (
  [Uom_Code] bigint NULL,
  [Uom_Id] varchar(100) NULL,
  [Uom_Name] varchar(250) NULL,
  [Uom_Status] int NULL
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
  [User_Pin] varchar(10) NULL,
  [User_Password] varchar(50) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Mast_Variant_Type] (
  [VarType_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Mast_Variant_Type_Dtl] (
  [VarTypeDtl_Code] bigint NULL,
  [VarTypeDtl_Name] varchar(250) NULL,
  [VarTypeDtl_Type_Code] bigint NULL,
  [VarTypeDtl_Status] int NULL,
  [VarTypeDtl_Order] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Dist_Target] (
  [Target_Code] bigint NULL,
  [Target_Dist_Code] bigint NULL,
  [Target_From_Date] datetime NULL,
  [Target_To_Date] datetime NULL,
  [Target_Amount] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Mast_Transport] (
  [Transport_Code] bigint NULL,
  [Transport_Id] varchar(50) NULL,
  [Transport_Name] varchar(250) NULL,
  [Transport_Mobile] varchar(50) NULL,
  [Transport_Vehicle_No] varchar(50) NULL,
  [Transport_Status] int NULL
)
GO
CREATE TABLE [dbo].[Srv_Mast_Engineer] (
  [Eng_Code] bigint NULL,
  [Eng_Type] int NULL,
  [Eng_Id] varchar(50) NULL,
  [Eng_Name] varchar(250) NULL,
  [Eng_Mobile] varchar(50) NULL,
  [Eng_Status] int NULL
)
GO
CREATE TABLE [dbo].[Mast_Wallet] (
  [Wallet_Name] varchar(250) NULL,
  [Wallet_Code] bigint NULL,
  [Wallet_Status] int NULL
)
GO
CREATE TABLE [dbo].[med_coupon_denomination] (
  [mcd_couponid] varchar(250) NULL,
  [mcd_coupon_denom] varchar(250) NULL,
  [mcd_coupon_description] varchar(max) NULL,
  [mcd_status] int NULL
)
GO
CREATE TABLE [dbo].[Ref_Number] (
  [Ref_Type] varchar(100) NULL,
  [Ref_Number] bigint NULL
)
GO
CREATE TABLE [dbo].[Sms_Config] (
  [Sms_Status] int NULL,
  [Sms_Url] varchar(max) NULL,
  [Sms_Password] varchar(250) NULL,
  [Sms_User_Id] varchar(250) NULL,
  [Sms_SP_ID] varchar(250) NULL,
  [Sms_Url_Promo] varchar(max) NULL,
  [Sms_Promo_User_Id] varchar(250) NULL,
  [Sms_Promo_Password] varchar(250) NULL,
  [Sms_Url_Balance] varchar(max) NULL,
  [Sms_Url_Promo_Balance] varchar(max) NULL,
  [Sms_Mobile_CountryCode] varchar(10) NULL
)
GO
CREATE TABLE [dbo].[Sms_Mast_Template] (
  [Temp_Message] varchar(max) NULL,
  [Temp_Code] bigint NULL,
  [Temp_UD_Message] varchar(max) NULL
)
GO
CREATE TABLE [dbo].[Sms_Tran_Notify] (
  [Tran_Status] int NULL,
  [Tran_Response] varchar(max) NULL,
  [Tran_Temp_Code] bigint NULL,
  [Tran_No] varchar(50) NULL,
  [Tran_RefNo] bigint IDENTITY(1,1),
  [Tran_Sub_Details] varchar(max) NULL,
  [Tran_Ctr_Code] varchar(50) NULL,
  [Tran_User_Id] varchar(100) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Sync_Master] (
  [Sync_Table_Parent_Name] varchar(250) NULL,
  [Sync_is_Hq] int NULL,
  [Sync_OrderBy] varchar(250) NULL,
  [Sync_Table_Ts] datetime NULL,
  [Sync_Table_Name] varchar(250) NULL,
  [Sync_Api_Name] varchar(250) NULL,
  [Sync_Table_Query] varchar(max) NULL,
  [Sync_Table_Pk_List] varchar(max) NULL,
  [Sync_Table_Exc_FieldList] varchar(max) NULL,
  [Sync_is_Restrict_Update] datetime NULL,
  [Sync_is_Parent] int NULL,
  [Sync_Table_Response_FieldList] varchar(max) NULL,
  [Sync_Table_Response_Query] varchar(max) NULL,
  [Sync_Table_Parent_FieldList] varchar(max) NULL,
  [Sync_Table_Child_Fieldist] varchar(max) NULL,
  [Sync_Table_Parent_Del_FieldList] varchar(max) NULL,
  [Sync_Table_Child_Del_FieldList] varchar(max) NULL,
  [Sync_Table_DispName] varchar(250) NULL
)
GO
