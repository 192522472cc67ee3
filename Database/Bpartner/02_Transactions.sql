-- Bpartner: transaction, outstanding, notification and scratch tables, with the columns the programs read and write.
CREATE TABLE [dbo].[Acc_Ledger] (
  [Ledger_Code] bigint NULL,
  [Ledger_Name] varchar(250) NULL,
  [ledger_parent_code] bigint NULL,
  [Ledger_Status] int NULL
)
GO
CREATE TABLE [dbo].[Acc_Voucher] (
  [Vouch_No] bigint NULL,
  [Vouch_Sno] int NULL,
  [Vouch_Date] datetime NULL,
  [Vouch_Tran_Type] int NULL,
  [Vouch_Tran_No] bigint NULL,
  [Vouch_Ref_No] varchar(250) NULL,
  [Vouch_Ledger_Code] bigint NULL,
  [Vouch_Opp_Ledger_Code] bigint NULL,
  [Vouch_Amt] decimal(18,3) NULL,
  [Vouch_DefaultEntry] int NULL,
  [Vouch_Remarks] varchar(max) NULL,
  [Vouch_Chq_Date] datetime NULL,
  [Vouch_Chq_No] varchar(250) NULL,
  [Vouch_Comp] varchar(250) NULL,
  [Vouch_Loca] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Ack_Tran_Dtl] (
  [Ack_Tran_Type] varchar(10) NULL,
  [Ack_Tran_No] bigint NULL,
  [Ack_Tran_Sno] int NULL,
  [Ack_Source_Tran_Type] varchar(10) NULL,
  [Ack_Source_Tran_No] bigint NULL,
  [Ack_Source_Tran_Sno] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[chit_Customer] (
  [chit_Tran_Type] int NULL,
  [Chit_No] bigint NULL,
  [Chit_Date] datetime NULL,
  [chit_Ref_Date] datetime NULL,
  [chit_Ref_No] varchar(100) NULL,
  [chit_Ref_Amt] decimal(18,3) NULL,
  [Chit_Paym_Ref_Dt] datetime NULL,
  [Chit_Cust_Code] bigint NULL,
  [Chit_Paym_Ref_No] bigint NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[chit_Customer_dtl] (
  [Chit_Cust_Code] bigint NULL,
  [chit_ref_type] int NULL,
  [chit_Ref_No] bigint NULL,
  [chit_Ref_Amt] decimal(18,3) NULL,
  [Chit_Tran_Type] int NULL,
  [Chit_Tran_No] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Due_Customer] (
  [Due_Cust_Code] bigint NULL,
  [Due_Amt] decimal(18,3) NULL,
  [Due_No] bigint NULL,
  [Due_AccVouc_No] bigint NULL,
  [Due_Tran_Type] int NULL,
  [Due_Date] datetime NULL,
  [Due_Seq_No] bigint NULL,
  [Due_Ref_Date] datetime NULL,
  [Due_Ref_No] varchar(100) NULL,
  [Due_Ref_Amt] decimal(18,3) NULL,
  [Due_Paym_Type] int NULL,
  [Due_Paym_Ref_Dt] datetime NULL,
  [Due_Paym_Ref_No] bigint NULL,
  [Due_Paym_Ref_Name] varchar(250) NULL,
  [Due_Book_Type] int NULL,
  [Due_Comp] varchar(250) NULL,
  [Due_Loca] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [Due_Dis_Amt] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Due_Customer_dtl] (
  [Due_Cust_Code] bigint NULL,
  [Due_Ref_Type] int NULL,
  [Due_Ref_No] bigint NULL,
  [Due_Ref_Amt] decimal(18,3) NULL,
  [Due_Tran_Type] int NULL,
  [Due_Tran_No] bigint NULL,
  [Due_Comp] varchar(250) NULL,
  [Due_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Notify_Transaction] (
  [Notify_Action_Taken] int NULL,
  [Notify_Status] varchar(250) NULL,
  [Notify_Tran_Type] varchar(250) NULL,
  [Notify_Tran_No] bigint NULL,
  [Notify_Outlet_Code] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_IndentReq_Head] (
  [IndReq_Source_Branch_Code] bigint NULL,
  [IndReq_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_PurcOrd_Head] (
  [PurOrd_Source_Branch_Code] bigint NULL,
  [PurOrd_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_PurcRet_Head] (
  [PurRet_Source_Branch_Code] bigint NULL,
  [PurRet_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_Sales_Head] (
  [Bill_Source_Branch_Code] bigint NULL,
  [Bill_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Tran_STO_Head] (
  [Sto_Source_Branch_Code] bigint NULL,
  [Sto_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Sto_Branch_Code] bigint NULL,
  [Sto_Ref_No] bigint NULL,
  [Sto_Date] datetime NULL,
  [Sto_Net_Amt] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Out_Agent] (
  [Out_Tran_Type] int NULL,
  [Out_No] bigint NULL,
  [Out_Agent_Code] bigint NULL,
  [Out_Date] datetime NULL,
  [Out_Seq_No] bigint NULL,
  [Out_Amt] decimal(18,3) NULL,
  [Out_Dis_Amt] decimal(18,3) NULL,
  [Out_Ref_Date] datetime NULL,
  [Out_Ref_No] bigint NULL,
  [Out_Ref_Amt] decimal(18,3) NULL,
  [Out_Paym_Type] int NULL,
  [Out_Paym_Ref_Dt] datetime NULL,
  [Out_Paym_Ref_No] bigint NULL,
  [Out_Paym_Ref_Name] varchar(250) NULL,
  [Out_Book_Type] int NULL,
  [Out_Comp] varchar(250) NULL,
  [Out_Loca] varchar(250) NULL,
  [Out_AccVouc_No] bigint NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Out_Agent_Dtl] (
  [Out_Agent_Code] bigint NULL,
  [Out_Ref_Type] int NULL,
  [Out_Ref_No] bigint NULL,
  [Out_Ref_Amt] decimal(18,3) NULL,
  [Out_Tran_Type] int NULL,
  [Out_Tran_No] bigint NULL,
  [Out_Comp] varchar(250) NULL,
  [Out_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Out_Crate] (
  [Out_Cust_Code] bigint NULL,
  [Out_Date] datetime NULL,
  [Out_No] bigint NULL,
  [Out_Bill_No] bigint NULL,
  [Out_Qty] decimal(18,3) NULL,
  [Out_Remark] varchar(max) NULL,
  [Ctr_Code] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Out_Customer] (
  [Out_Cust_Code] bigint NULL,
  [Out_Amt] decimal(18,3) NULL,
  [Out_No] bigint NULL,
  [Out_AccVouc_No] bigint NULL,
  [Out_Tran_Type] int NULL,
  [Out_Dis_Amt] decimal(18,3) NULL,
  [Out_Date] datetime NULL,
  [Out_Ref_Date] datetime NULL,
  [Out_Ref_No] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [Out_Ref_Amt] decimal(18,3) NULL,
  [Out_Paym_Ref_Dt] datetime NULL,
  [Out_Paym_Ref_No] bigint NULL,
  [User_Id] varchar(100) NULL,
  [Out_Seq_No] bigint NULL,
  [Out_Paym_Type] int NULL,
  [Out_Paym_Ref_Name] varchar(250) NULL,
  [Out_Book_Type] int NULL,
  [Out_Comp] varchar(250) NULL,
  [Out_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Out_Customer_Dtl] (
  [Out_Cust_Code] bigint NULL,
  [Out_Ref_Type] int NULL,
  [Out_Ref_No] bigint NULL,
  [Out_Ref_Amt] decimal(18,3) NULL,
  [Out_Tran_No] bigint NULL,
  [Out_Tran_Type] int NULL,
  [Out_Comp] varchar(250) NULL,
  [Out_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Out_Distributor] (
  [Out_AccVouc_No] bigint NULL,
  [Out_No] bigint NULL,
  [Out_Tran_Type] int NULL,
  [Out_Dist_Code] bigint NULL,
  [Out_Book_Type] int NULL,
  [Out_Paym_Ref_No] bigint NULL,
  [Out_Ref_Date] datetime NULL,
  [Out_Ref_No] varchar(100) NULL,
  [Out_Date] datetime NULL,
  [Out_Amt] decimal(18,3) NULL,
  [Out_Dis_Amt] decimal(18,3) NULL,
  [Out_Paym_Type] int NULL,
  [Out_Ref_Amt] decimal(18,3) NULL,
  [Out_Paym_Ref_Dt] datetime NULL,
  [Out_Paym_Ref_Name] varchar(250) NULL,
  [Out_Seq_No] bigint NULL,
  [Out_Comp] varchar(250) NULL,
  [Out_Loca] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [Out_Bill_Time] datetime NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Out_Distributor_Dtl] (
  [Out_Dist_Code] bigint NULL,
  [Out_Ref_Type] int NULL,
  [Out_Ref_No] bigint NULL,
  [Out_Ref_Amt] decimal(18,3) NULL,
  [Out_Tran_No] bigint NULL,
  [Out_Tran_Type] int NULL,
  [Out_Comp] varchar(250) NULL,
  [Out_Loca] varchar(250) NULL,
  [Invoice_No] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Srv_Tran_Job_Card_Head] (
  [JobCard_No] bigint NULL,
  [JobCard_Group_No] bigint NULL,
  [JobCard_Date] datetime NULL,
  [JobCard_Cust_Mobile] varchar(50) NULL,
  [JobCard_Item] varchar(250) NULL,
  [JobCard_Est_Amt] decimal(18,3) NULL,
  [JobCard_Eng_Code] bigint NULL,
  [JobCard_Srv_Type] bigint NULL,
  [JobCard_Status] bigint NULL,
  [JobCard_Checkin_Time] datetime NULL,
  [JobCard_Checkout_Time] datetime NULL,
  [JobCard_Bill_No] bigint NULL,
  [JobCard_Bill_Amt] decimal(18,3) NULL,
  [JobCard_Bill_Date] datetime NULL
)
GO
CREATE TABLE [dbo].[Srv_Tran_Job_Card_Spares] (
  [Spares_BillNo] bigint NULL,
  [Spares_item_code] bigint NULL,
  [Spares_Qty] decimal(18,3) NULL,
  [Spares_Rate] decimal(18,3) NULL,
  [Spares_Amount] decimal(18,3) NULL,
  [Spares_JobCard_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Sync_Tran] (
  [Sync_Type] int NULL,
  [Sync_Ts] datetime NULL,
  [Sync_Max_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tmp_Bill_Payment] (
  [Bill_Paym_Tran_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tmp_Elvilin] (
  [IMEI] varchar(250) NULL,
  [Job_Id] varchar(250) NULL,
  [Bill_No] bigint NULL,
  [Table_No] bigint NULL,
  [Stw_Code] bigint NULL,
  [Response] varchar(max) NULL,
  [TS] datetime NULL,
  [Id] int IDENTITY(1,1) NOT NULL
)
GO
-- The hold tables of screen 15 as Check_Temp_Save (001) creates them on the first hold.
CREATE TABLE [dbo].[Tmp_Hd_15] (Hold_Screen_Code int, Hold_No bigint, Hold_Sno int, Hold_Grid_Data nvarchar(max), Ts datetime)
GO
CREATE TABLE [dbo].[Tmp_Hs_15] (Hold_Screen_Code int, Hold_Ctr varchar(100), Hold_No bigint, Hold_Dt datetime, Hold_Amount decimal(18,3), Hold_Ref_Name varchar(100), Hold_All_Control_Data nvarchar(max), Ts datetime)
GO
CREATE TABLE [dbo].[Tmp_Litre_Stock] (
  [Maj_Code] bigint NULL,
  [Maj_Name] varchar(250) NULL,
  [P_opening] decimal(18,3) NULL,
  [P_qty_in] decimal(18,3) NULL,
  [P_Qty_Out] decimal(18,3) NULL,
  [P_clo_Qty] decimal(18,3) NULL,
  [L_opening] decimal(18,3) NULL,
  [L_qty_in] decimal(18,3) NULL,
  [L_Qty_Out] decimal(18,3) NULL,
  [L_clo_Qty] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[tmp_Loca_tranfer_dtl] (
  [Loca_No] bigint NULL,
  [Loca_Ref_No] bigint NULL,
  [From_Location] varchar(250) NULL,
  [Destination_Location] varchar(250) NULL,
  [Item_Id] varchar(100) NULL,
  [Item_Name] varchar(250) NULL,
  [Var_Brand_Name] varchar(250) NULL,
  [Var_Style_Name] varchar(250) NULL,
  [Var_Design_Code] bigint NULL,
  [Var_Colour_Name] varchar(250) NULL,
  [Var_Size_Name] varchar(250) NULL,
  [Var_Gender_Name] varchar(250) NULL,
  [Var_Material_Name] varchar(250) NULL,
  [Batch_Selling] decimal(18,3) NULL,
  [Batch_Mrp] decimal(18,3) NULL,
  [Loca_Qty] decimal(18,3) NULL,
  [Loca_Net_Amt] decimal(18,3) NULL,
  [Loca_Comp] int NULL
)
GO
CREATE TABLE [dbo].[tmp_Loca_tranfer_hdr] (
  [Loca_No] bigint NULL,
  [Loca_Ref_No] bigint NULL,
  [Loca_Date] datetime NULL,
  [Source_Location] varchar(250) NULL,
  [Destination_Location] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [Loca_Comp] int NULL
)
GO
CREATE TABLE [dbo].[Tmp_Purchase_Po_Status] (
  [Purc_No] bigint NULL,
  [Purc_Date] datetime NULL,
  [Purc_Ref_No] bigint NULL,
  [Purc_Sno] int NULL,
  [Item_Code] bigint NULL,
  [Item_Id] varchar(100) NULL,
  [Item_Name] varchar(250) NULL,
  [Purc_Recd_Qty] decimal(18,3) NULL,
  [PurOrd_Qty] decimal(18,3) NULL,
  [PO_Status] int NULL,
  [Dist_Code] bigint NULL,
  [Dist_Name] varchar(250) NULL,
  [Purc_Inv_no] varchar(100) NULL,
  [Purc_Inv_Dt] datetime NULL,
  [PurOrd_No] bigint NULL,
  [PurOrd_Ref_No] bigint NULL,
  [PurOrd_Date] datetime NULL
)
GO
CREATE TABLE [dbo].[Tmp_Report_Stock_Ledger] (
  [Stkled_Tran_Dt] datetime NULL,
  [Bill_Time] datetime NULL,
  [Tran_Ref_Desc] varchar(max) NULL,
  [Stkled_Qty] decimal(18,3) NULL,
  [Ctr_Code] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Stkled_Comp] int NULL,
  [Stkled_Loca] int NULL,
  [Sno] int NULL,
  [Stkled_Item_code] bigint NULL,
  [Ref_No] bigint NULL,
  [stkled_autoid] varchar(250) NULL,
  [Open_Qty] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_Bom_Dtl] (
  [Bom_No] bigint NULL,
  [Bom_Sno] int NULL,
  [Bom_Item_code] bigint NULL,
  [Bom_Item_Issued_Qty] decimal(18,3) NULL,
  [Bom_Item_cost] decimal(18,3) NULL,
  [Bom_Taxable_cost] decimal(18,3) NULL,
  [Bom_Item_Net_cost] decimal(18,3) NULL,
  [Bom_Comp] varchar(250) NULL,
  [Bom_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Bom_Head] (
  [Bom_No] bigint NULL,
  [Bom_Prd_Plan_no] bigint NULL,
  [Bom_Prd_Item_code] bigint NULL,
  [Bom_Ref_No] bigint NULL,
  [Bom_Date] datetime NULL,
  [Bom_Comp] varchar(250) NULL,
  [Bom_Loca] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Bulk_Dtl] (
  [Bulk_Batch_Code] bigint NULL,
  [Bulk_No] bigint NULL,
  [Bulk_Sno] int NULL,
  [Bulk_Item_Code] bigint NULL,
  [Bulk_Qty] decimal(18,3) NULL,
  [Bulk_Bag_Weight] decimal(18,3) NULL,
  [Bulk_Packed_Weight] decimal(18,3) NULL,
  [Bulk_Balance_Weight] decimal(18,3) NULL,
  [Bulk_Short_Excess] decimal(18,3) NULL,
  [Bulk_Cost] decimal(18,3) NULL,
  [Bulk_Taxable_Cost] decimal(18,3) NULL,
  [Bulk_Net_Amt] decimal(18,3) NULL,
  [Bulk_Comp] varchar(250) NULL,
  [Bulk_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Chit_dtl] (
  [Chit_No] bigint NULL,
  [Chit_Period] varchar(250) NULL,
  [Chit_Amount] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Chit_Head] (
  [Chit_No] bigint NULL,
  [Chit_Code] bigint NULL,
  [Chit_Cust_Code] bigint NULL,
  [Chit_Date] datetime NULL,
  [Chit_RefNo] varchar(250) NULL,
  [Chit_Paym_Ref_No] bigint NULL,
  [Chit_Amount] decimal(18,3) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Chit_Sum] (
  [Chit_Code] bigint NULL,
  [Chit_Cust_Code] bigint NULL,
  [Chit_Amount] decimal(18,3) NULL,
  [Chit_Bill_Date] datetime NULL,
  [Chit_Bill_No] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_ChqBook_Dtl] (
  [Chq_Vouch_No] bigint NULL,
  [Chq_Date] datetime NULL,
  [Chq_Status] int NULL,
  [Chq_Party_code] bigint NULL,
  [Chq_Ledger] int NULL,
  [Chq_No] varchar(250) NULL,
  [Chq_Book_No] bigint NULL,
  [Chq_Clear_Date] datetime NULL,
  [Chq_Amt] decimal(18,3) NULL,
  [Chq_Remarks] varchar(max) NULL,
  [Chq_Bounce_Amt] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_ChqBook_Exclude] (
  [Chq_Date] datetime NULL,
  [Chq_Amt] decimal(18,3) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_ChqDeposit_dtl] (
  [Tran_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_Combo_Dtl] (
  [Combo_BatchDtl_Code] bigint NULL,
  [Combo_No] bigint NULL,
  [Combo_Sno] int NULL,
  [Combo_Item_Code] bigint NULL,
  [Combo_Qty] decimal(18,3) NULL,
  [Combo_Cost] decimal(18,3) NULL,
  [Combo_Taxable_Cost] decimal(18,3) NULL,
  [Combo_Vat_Perc] decimal(18,3) NULL,
  [Combo_Vat_Amt] decimal(18,3) NULL,
  [Combo_Comp] int NULL,
  [Combo_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Combo_Head] (
  [Combo_No] bigint NULL,
  [Combo_Ref_No] bigint NULL,
  [Combo_Date] datetime NULL,
  [Combo_Comp] int NULL,
  [Combo_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Coupon_Denom_Dtl] (
  [Denom_Tran_No] bigint NULL,
  [Min_Bill_No] bigint NULL,
  [Max_Bill_No] bigint NULL,
  [Denom_Tran_Type] int NULL
)
GO
CREATE TABLE [dbo].[Tran_Damage_Dtl] (
  [DmgEnt_No] bigint NULL,
  [DmgEnt_dist_code] bigint NULL,
  [DmgEnt_Net_Amt] decimal(18,3) NULL,
  [Dmgent_Batch_Code] bigint NULL,
  [DmgEnt_qty] decimal(18,3) NULL,
  [DmgEnt_SlNo] int NULL,
  [DmgEnt_Item_code] bigint NULL,
  [DmgEnt_cost] decimal(18,3) NULL,
  [DmgEnt_Taxable_Cost] decimal(18,3) NULL,
  [DmgEnt_Basic_Amt] decimal(18,3) NULL,
  [DmgEnt_Selling] decimal(18,3) NULL,
  [DmgEnt_Mrp] decimal(18,3) NULL,
  [DmgEnt_Comp] int NULL,
  [DmgEnt_Loca] int NULL,
  [DmgEnt_Item_Status] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Damage_Head] (
  [DmgEnt_No] bigint NULL,
  [DmgEnt_Ref_No] bigint NULL,
  [DmgEnt_Date] datetime NULL,
  [DmgEnt_Net_Amt] decimal(18,3) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [DmgEnt_Comp] int NULL,
  [DmgEnt_dist_code] bigint NULL,
  [DmgEnt_Status] int NULL,
  [DmgEnt_Book_Type] int NULL,
  [DmgEnt_Loca] int NULL,
  [DmgEnt_Stock_Type] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Delivery] (
  [Deliv_Bill_No] bigint NULL,
  [Min_Bill_No] bigint NULL,
  [Max_Bill_No] bigint NULL,
  [Deliv_By] bigint NULL,
  [Deliv_Date] datetime NULL,
  [Deliv_Return] varchar(250) NULL,
  [Deliv_Remarks] varchar(250) NULL,
  [Deliv_Status] int NULL,
  [Deliv_Slip_No] bigint NULL,
  [Ctr_Code] varchar(250) NULL,
  [User_Id] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Delivery_Dtl] (
  [Deliv_Bill_No] bigint NULL,
  [Min_Bill_No] bigint NULL,
  [Max_Bill_No] bigint NULL,
  [Deliv_Split_Bno_Pk] bigint NULL,
  [Deliv_Bill_Sno] int NULL,
  [Deliv_Item_Code] bigint NULL,
  [Deliv_Qty] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Dist_Item_Offer] (
  [Dist_Off_TranType] varchar(250) NULL,
  [Dist_Off_TranNo] int NULL,
  [Dist_Off_No] bigint NULL,
  [Dist_Off_Item_code] bigint NULL,
  [Dist_Off_Qty] decimal(18,3) NULL,
  [Dist_Off_Mrp] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_StkUpdt_Dtl] (
  [StkUpdt_BatchDtl_Code] bigint NULL,
  [StkUpdt_Batch_Code] bigint NULL,
  [StkUpdt_No] bigint NULL,
  [StkUpdt_Sno] int NULL,
  [StkUpdt_Item_Code] bigint NULL,
  [StkUpdt_Phy_Stock] decimal(18,3) NULL,
  [StkUpdt_Cur_Stock] decimal(18,3) NULL,
  [StkUpdt_Adj_Stock] decimal(18,3) NULL,
  [StkUpdt_Comp] int NULL,
  [StkUpdt_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_StkUpdt_Head] (
  [StkUpdt_No] bigint NULL,
  [StkUpdt_Ref_No] bigint NULL,
  [StkUpdt_JobId] int NULL,
  [StkUpdt_Book_Type] int NULL,
  [StkUpdt_Date] datetime NULL,
  [StkUpdt_Comp] int NULL,
  [StkUpdt_Loca] int NULL,
  [StkUpdt_RealTimeUpdt] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Einvoice_Head] (
  [Einv_Type] varchar(250) NULL,
  [Bill_No] bigint NULL,
  [IRN] varchar(250) NULL,
  [AckNo] varchar(250) NULL,
  [AckDate] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Gift_Voucher_Dtl] (
  [Gvd_Tran_Code] bigint NULL,
  [Gvd_Gvs_Code] bigint NULL,
  [Gvd_Value] decimal(18,3) NULL,
  [Gvd_Status] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Gift_Voucher_Head] (
  [Gvh_Tran_Code] bigint NULL,
  [Gvh_Date] datetime NULL,
  [Gvh_Tran_Type] int NULL,
  [Gvh_Tran_No] bigint NULL,
  [Gvh_Amount] decimal(18,3) NULL,
  [Gvh_Payment_No] bigint NULL,
  [Gvh_vouch_no] bigint NULL,
  [Ctr_Code] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_IndentReq_Dtl] (
  [IndReq_No] bigint NULL,
  [IndReq_Sno] int NULL,
  [IndReq_Item_Code] bigint NULL,
  [IndReq_Qty] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_IndentReq_Head] (
  [IndReq_No] bigint NULL,
  [IndReq_ref_no] bigint NULL,
  [IndReq_Date] datetime NULL,
  [IndReq_Branch_Code] bigint NULL,
  [IndReq_Status] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Location_Transfer_Dtl] (
  [Loca_No] bigint NULL,
  [Loca_Sno] int NULL,
  [Loca_Item_Code] bigint NULL,
  [Loca_Batch_Code_Source] varchar(250) NULL,
  [Loca_Batch_Code_Target] decimal(18,3) NULL,
  [Loca_Qty] decimal(18,3) NULL,
  [Loca_Taxable_Amt] decimal(18,3) NULL,
  [Loca_Net_Amt] decimal(18,3) NULL,
  [Loca_Comp] int NULL,
  [Loca_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Location_Transfer_Head] (
  [Loca_No] bigint NULL,
  [Loca_Ref_No] bigint NULL,
  [Loca_Date] datetime NULL,
  [Loca_Comp] int NULL,
  [Loca_Loca_Source] int NULL,
  [Loca_Loca_Target] decimal(18,3) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_LoyaltyPrg_Dtl] (
  [LoyPrg_Code] bigint NULL,
  [LoyPrg_Cust_Code] bigint NULL,
  [LoyPrg_Points] decimal(18,3) NULL,
  [LoyPrg_Tran_Dt] datetime NULL,
  [LoyPrg_Tran_No] bigint NULL,
  [Min_Bill_No] bigint NULL,
  [Max_Bill_No] bigint NULL,
  [LoyPrg_Tran_Type] int NULL,
  [LoyPrg_Tran_RefNo] varchar(250) NULL,
  [LoyPrg_Amt] decimal(18,3) NULL,
  [LoyPrg_BalAmt] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_LoyaltyPrg_Head] (
  [LoyPrg_Cust_Code] bigint NULL,
  [LoyPrg_Points] decimal(18,3) NULL,
  [LoyPrg_Code] bigint NULL,
  [LoyPrg_Outlet_Points] decimal(18,3) NULL,
  [LoyPrg_Amount] decimal(18,3) NULL,
  [LoyPrg_Outlet_Amount] decimal(18,3) NULL,
  [LoyPrg_From_Date] datetime NULL,
  [LoyPrg_To_Date] datetime NULL,
  [LoyPrg_Redeem_Date] datetime NULL,
  [LoyPrg_Redeem_No] bigint NULL,
  [LoyPrg_Redeem_Gift] varchar(250) NULL,
  [LoyPrg_Amt] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_LoyaltyPrg_Redeem] (
  [LoyRed_No] bigint NULL,
  [LoyRed_RefNo] varchar(250) NULL,
  [LoyRed_Dt] datetime NULL,
  [LoyRed_Amt] decimal(18,3) NULL,
  [LoyRed_LoyPrg_Code] bigint NULL,
  [LoyRed_Cust_Code] bigint NULL,
  [LoyRed_TotAmt] decimal(18,3) NULL,
  [LoyRed_BalAmt] decimal(18,3) NULL,
  [LoyRed_Gift] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Lr_Dtl] (
  [Lr_Seq_No] bigint NULL,
  [Lr_Status] int NULL,
  [Lr_No_Of_Packages] int NULL,
  [Lr_Purc_No] bigint NULL,
  [LR_Inv_No] varchar(250) NULL,
  [LR_Sno] int NULL,
  [LR_Inv_Amt] decimal(18,3) NULL,
  [Lr_Inv_Date] datetime NULL,
  [Lr_Comp] int NULL,
  [Lr_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Lr_Head] (
  [Lr_Date] datetime NULL,
  [Lr_Seq_No] bigint NULL,
  [Lr_Status] int NULL,
  [Lr_No_Of_Packages] int NULL,
  [Lr_Dist_Code] bigint NULL,
  [Lr_Seq_Ref_No] bigint NULL,
  [LR_Lr_No] bigint NULL,
  [Lr_Trnspt_Code] bigint NULL,
  [Lr_Freight_Amt] decimal(18,3) NULL,
  [Lr_PickedBy] varchar(250) NULL,
  [Lr_User_Id] varchar(100) NULL,
  [Lr_Comp] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_MaterialIss_Dtl] (
  [MatIss_Batch_Code] bigint NULL,
  [MatIss_No] bigint NULL,
  [MatIss_Sno] int NULL,
  [MatIss_Item_Code] bigint NULL,
  [MatIss_Qty] decimal(18,3) NULL,
  [MatIss_Cost] decimal(18,3) NULL,
  [MatIss_Selling] decimal(18,3) NULL,
  [MatIss_Mrp] decimal(18,3) NULL,
  [MatIss_Taxable_Cost] decimal(18,3) NULL,
  [MatIss_Gst_Perc] decimal(18,3) NULL,
  [MatIss_Gst_Amt] decimal(18,3) NULL,
  [MatIss_Comp] int NULL,
  [MatIss_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_MaterialIss_Head] (
  [MatIss_No] bigint NULL,
  [MatIss_Ref_No] bigint NULL,
  [MatIss_Book_Type] int NULL,
  [MatIss_Date] datetime NULL,
  [MatIss_Remarks] int NULL,
  [MatIss_Comp] int NULL,
  [MatIss_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_MaterialRec_Dtl] (
  [MatRec_BatchDtl_Code] bigint NULL,
  [MatRec_No] bigint NULL,
  [MatRec_Sno] int NULL,
  [MatRec_Item_Code] bigint NULL,
  [MatRec_Qty] decimal(18,3) NULL,
  [MatRec_Cost] decimal(18,3) NULL,
  [MatRec_Selling] decimal(18,3) NULL,
  [MatRec_Mrp] decimal(18,3) NULL,
  [MatRec_Taxable_Cost] decimal(18,3) NULL,
  [MatRec_Gst_Perc] decimal(18,3) NULL,
  [MatRec_Gst_Amt] decimal(18,3) NULL,
  [MatRec_Comp] int NULL,
  [MatRec_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_MaterialRec_Head] (
  [MatRec_No] bigint NULL,
  [MatRec_Ref_No] bigint NULL,
  [MatRec_Book_Type] int NULL,
  [MatRec_Date] datetime NULL,
  [MatRec_Remarks] int NULL,
  [MatRec_Comp] int NULL,
  [MatRec_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Open_Dtl] (
  [Open_BatchDtl_Code] bigint NULL,
  [Open_No] bigint NULL,
  [Open_Sno] int NULL,
  [Open_Item_Code] bigint NULL,
  [Open_Qty] decimal(18,3) NULL,
  [Open_Cost] decimal(18,3) NULL,
  [Open_Taxable_Cost] decimal(18,3) NULL,
  [Open_Vat_Perc] decimal(18,3) NULL,
  [Open_Vat_Amt] decimal(18,3) NULL,
  [Open_Comp] int NULL,
  [Open_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Open_Head] (
  [Open_No] bigint NULL,
  [Open_Ref_No] bigint NULL,
  [Open_Book_Type] int NULL,
  [Open_Date] datetime NULL,
  [Open_Comp] int NULL,
  [Open_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Out_Distributor_Approval] (
  [Out_App_No] bigint NULL,
  [Out_App_Distcode] bigint NULL,
  [Out_app_trantype] int NULL,
  [Out_App_Tranno] bigint NULL,
  [Out_App_Refno] varchar(250) NULL,
  [Out_App_RefAmt] decimal(18,3) NULL,
  [Out_App_Refdate] datetime NULL,
  [Out_App_Ref_No] bigint NULL,
  [Out_App_Date] datetime NULL,
  [User_Id] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Tran_Paym_Dtl] (
  [Bill_Paym_Tran_Type] int NULL,
  [Bill_Paym_Tran_No] bigint NULL,
  [Ctr_Code] varchar(250) NULL,
  [Bill_Paym_No] bigint NULL,
  [Bill_Paym_Ledger] int NULL,
  [Bill_Paym_Ref_Name] varchar(250) NULL,
  [Bill_Paym_Ref_Date] datetime NULL,
  [Bill_Paym_Ref_Number] varchar(250) NULL,
  [Bill_Paym_Sess_Code] bigint NULL,
  [Bill_Paym_TenderType] int NULL,
  [Out_Paym_Ref_No] bigint NULL,
  [Bill_Paym_Amount] decimal(18,3) NULL,
  [Bill_Paym_TenderCode] bigint NULL,
  [Bill_Paym_SrvChrg_Amt] decimal(18,3) NULL,
  [Bill_Paym_Balance] decimal(18,3) NULL,
  [Bill_Paym_SrvAmt] decimal(18,3) NULL,
  [Bill_Paym_Cash_Tender] decimal(18,3) NULL,
  [Bill_Paym_Cash_Return] decimal(18,3) NULL,
  [Bill_Paym_Tender] decimal(18,3) NULL,
  [User_Id] varchar(100) NULL
)
GO
CREATE TABLE [dbo].[Tran_PickList_Dtl] (
  [Pl_No] bigint NULL,
  [PL_Sno] int NULL,
  [Pl_Item_Code] bigint NULL,
  [PL_Batch_Code] bigint NULL,
  [Pl_Qty] decimal(18,3) NULL,
  [PL_Mrp] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Picklist_Head] (
  [Pl_No] bigint NULL,
  [PL_Ref_No] bigint NULL,
  [PL_Date] datetime NULL,
  [Pl_Branch] int NULL,
  [Pl_Sto_No] bigint NULL,
  [Pl_Status] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Production_Finished_Goods] (
  [Prd_Finished_no] bigint NULL,
  [Prd_Finished_Refno] varchar(250) NULL,
  [Prd_Plan_No] bigint NULL,
  [Prd_Plan_Item_code] bigint NULL,
  [Prd_Finished_Date] datetime NULL,
  [Prd_Plan_Qty] decimal(18,3) NULL,
  [Prd_Plan_Finished_Qty] decimal(18,3) NULL,
  [Prd_Plan_Batchdtl_Code] bigint NULL,
  [Prd_Plan_Selling] decimal(18,3) NULL,
  [Prd_plan_Mrp] decimal(18,3) NULL,
  [Prd_plan_Cost] decimal(18,3) NULL,
  [Prd_plan_Taxable_cost] decimal(18,3) NULL,
  [Prd_Plan_Comp] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Production_Plan_Dtl] (
  [Prd_Plan_No] bigint NULL,
  [Prd_Plan_Date] datetime NULL,
  [Prd_Plan_Status] int NULL,
  [Prd_Plan_Item_code] bigint NULL,
  [Prd_Plan_Qty] decimal(18,3) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Purack_Dtl] (
  [PurAck_No] bigint NULL,
  [PurAck_Ref_No] bigint NULL,
  [PurAck_Purc_No] bigint NULL,
  [PurAck_Date] datetime NULL,
  [PurAck_Dist_Code] bigint NULL,
  [PurAck_Sno] int NULL,
  [Dist_NameDist_Payable_Name] varchar(250) NULL,
  [PurAck_Inv_Date] datetime NULL,
  [PurAck_Inv_No] varchar(250) NULL,
  [PurAck_Inv_Amt] decimal(18,3) NULL,
  [PurAck_Po_No] bigint NULL,
  [PurAck_Comp] varchar(250) NULL,
  [PurAck_Loca] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Purc_Dtl] (
  [Purc_No] bigint NULL,
  [Purc_Sno] int NULL,
  [Purc_Basic_Amt] decimal(18,3) NULL,
  [Purc_Item_Disc_Amt] decimal(18,3) NULL,
  [Purc_Cash_Disc1_Amt] decimal(18,3) NULL,
  [Purc_Item_Disc2_Amt] decimal(18,3) NULL,
  [Purc_Freight_Amt] decimal(18,3) NULL,
  [Purc_Packing_Amt] decimal(18,3) NULL,
  [Purc_Vat_Amt] decimal(18,3) NULL,
  [Purc_Cess_Amt] decimal(18,3) NULL,
  [Purc_AddlCess_Amt] decimal(18,3) NULL,
  [Purc_Net_Amt] decimal(18,3) NULL,
  [Purc_BatchDtl_Code] bigint NULL,
  [Purc_Recd_Qty] decimal(18,3) NULL,
  [Purc_Free_Qty] decimal(18,3) NULL,
  [Purc_Cost] decimal(18,3) NULL,
  [Purc_Taxable_Cost] decimal(18,3) NULL,
  [Purc_Item_Code] bigint NULL,
  [Purc_Item_Disc_Perc] decimal(18,3) NULL,
  [Purc_Item_Disc2_Perc] decimal(18,3) NULL,
  [Purc_Vat_Perc] decimal(18,3) NULL,
  [Purc_Comp] int NULL,
  [Purc_Loca] int NULL,
  [Purc_Billed_Qty] decimal(18,3) NULL,
  [Purc_Selling] decimal(18,3) NULL,
  [Purc_Mrp] decimal(18,3) NULL,
  [Purc_Prev_BatchDtl_Code] bigint NULL,
  [Purc_Formula_Id] bigint NULL,
  [Purc_Sgst_Amt] decimal(18,3) NULL,
  [Purc_cgst_Amt] decimal(18,3) NULL,
  [Purc_Cash_Disc2_Amt] decimal(18,3) NULL,
  [Purc_LevyTax_Amt] decimal(18,3) NULL,
  [Purc_Conv_Code] bigint NULL,
  [Purc_Conv_Qty] decimal(18,3) NULL,
  [Purc_Stock_Conf] int NULL,
  [Purc_Tcs_Amt] decimal(18,3) NULL,
  [Purc_ExDuty_Amt] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Purc_Dtl_Weight] (
  [PurWeight_BatchDtl_Code] bigint NULL,
  [PurWeight_No] bigint NULL,
  [PurWeight_Sno] int NULL,
  [PurWeight_Item_Code] bigint NULL,
  [PurWeight_Weight] decimal(18,3) NULL,
  [PurWeight_Cost] decimal(18,3) NULL,
  [PurWeight_Selling] decimal(18,3) NULL,
  [PurWeight_Mrp] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_Purc_Head] (
  [Purc_Date] datetime NULL,
  [Purc_No] bigint NULL,
  [Purc_AccVouc_No] bigint NULL,
  [Purc_Status] int NULL,
  [Purc_Ref_No] bigint NULL,
  [Purc_Dist_Code] bigint NULL,
  [Purc_Inv_no] varchar(100) NULL,
  [Purc_Inv_Dt] datetime NULL,
  [Purc_Net_Amt] decimal(18,3) NULL,
  [Purc_Book_Type] int NULL,
  [Purc_Inv_Amt] decimal(18,3) NULL,
  [Purc_Cash_Disc1_Perc] decimal(18,3) NULL,
  [Purc_Prefix] int NULL,
  [Purc_Basic_Amt] decimal(18,3) NULL,
  [Purc_Item_Disc_Amt] decimal(18,3) NULL,
  [Purc_Item_Disc2_Amt] decimal(18,3) NULL,
  [Purc_Vat_Amt] decimal(18,3) NULL,
  [Purc_Cess_Perc] decimal(18,3) NULL,
  [Purc_Cess_Amt] decimal(18,3) NULL,
  [Purc_AddlCess_Perc] decimal(18,3) NULL,
  [Purc_AddlCess_Amt] decimal(18,3) NULL,
  [Purc_Cash_Disc1_Amt] decimal(18,3) NULL,
  [Purc_Cash_Disc2_Perc] decimal(18,3) NULL,
  [Purc_Cash_Disc2_Amt] decimal(18,3) NULL,
  [Purc_Freight_Amt] decimal(18,3) NULL,
  [Purc_Packing_Amt] decimal(18,3) NULL,
  [Purc_LevyTax_Amt] decimal(18,3) NULL,
  [Purc_Round_Off_Amt] decimal(18,3) NULL,
  [Purc_Manual_Disc1_Amt] decimal(18,3) NULL,
  [Purc_Manual_Disc2_Amt] decimal(18,3) NULL,
  [Purc_Manual_Disc3_Amt] decimal(18,3) NULL,
  [Purc_Manual_Add1_Amt] decimal(18,3) NULL,
  [Purc_Manual_Add2_Amt] decimal(18,3) NULL,
  [Purc_Manual_Add3_Amt] decimal(18,3) NULL,
  [Purc_Type] int NULL,
  [Purc_Freight_Payable] int NULL,
  [Purc_Packing_Payable] int NULL,
  [Purc_Remarks] int NULL,
  [Purc_Comp] int NULL,
  [Purc_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [Purc_Agent_Code] bigint NULL,
  [Purc_Tcs_Perc] decimal(18,3) NULL,
  [Purc_Tcs_Amt] decimal(18,3) NULL,
  [Purc_ExDuty_Perc] decimal(18,3) NULL,
  [Purc_ExDuty_Amt] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Purc_Head_Add_Deduction] (
  [Mad_Purc_no] bigint NULL,
  [Mad_Code] bigint NULL,
  [Mad_Amount] decimal(18,3) NULL,
  [Mad_IsAdd] int NULL
)
GO
CREATE TABLE [dbo].[Tran_Purc_Ord_Outlet_Dtl] (
  [Purc_Ord_No] bigint NULL,
  [Purc_Outlet_Code] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_PurcOrd_Dtl] (
  [PurOrd_No] bigint NULL,
  [PurOrd_Sno] int NULL,
  [PurOrd_Item_Code] bigint NULL,
  [PurOrd_Qty] decimal(18,3) NULL,
  [PurOrd_Cost] decimal(18,3) NULL,
  [PurOrd_MRP] decimal(18,3) NULL,
  [PurOrd_Taxable_Cost] decimal(18,3) NULL,
  [PurOrd_Formula_Id] varchar(100) NULL,
  [PurOrd_Basic_Amt] decimal(18,3) NULL,
  [PurOrd_Item_Disc_Perc] decimal(18,3) NULL,
  [PurOrd_Item_Disc_Amt] decimal(18,3) NULL,
  [PurOrd_Item_Disc2_Perc] decimal(18,3) NULL,
  [PurOrd_Item_Disc2_Amt] decimal(18,3) NULL,
  [PurOrd_Vat_Perc] decimal(18,3) NULL,
  [PurOrd_Vat_Amt] decimal(18,3) NULL,
  [PurOrd_Cash_Disc1_Amt] decimal(18,3) NULL,
  [PurOrd_Cash_Disc2_Amt] decimal(18,3) NULL,
  [PurOrd_Net_Amt] decimal(18,3) NULL,
  [PurOrd_Comp] int NULL,
  [PurOrd_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_PurcOrd_Dtl_Note] (
  [PurOrd_No] bigint NULL,
  [PurOrd_Sno] int NULL,
  [PurOrd_Item_Code] bigint NULL,
  [PurOrd_Remarks] varchar(max) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_PurcOrd_Head] (
  [PurOrd_No] bigint NULL,
  [PurOrd_Ref_No] bigint NULL,
  [PurOrd_Date] datetime NULL,
  [PurOrd_Expiry_Date] datetime NULL,
  [PurOrd_Dist_Code] bigint NULL,
  [PurOrd_Net_Amt] decimal(18,3) NULL,
  [PurOrd_Basic_Amt] decimal(18,3) NULL,
  [PurOrd_Item_Disc_Amt] decimal(18,3) NULL,
  [PurOrd_Item_Disc2_Amt] decimal(18,3) NULL,
  [PurOrd_Vat_Amt] decimal(18,3) NULL,
  [PurOrd_Cash_Disc1_Perc] decimal(18,3) NULL,
  [PurOrd_Cash_Disc1_Amt] decimal(18,3) NULL,
  [PurOrd_Cash_Disc2_Perc] decimal(18,3) NULL,
  [PurOrd_Cash_Disc2_Amt] decimal(18,3) NULL,
  [PurOrd_From_Reorder] decimal(18,3) NULL,
  [PurOrd_Status] int NULL,
  [PurOrd_Comp] int NULL,
  [PurOrd_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_PurcRet_Dtl] (
  [PurRet_Batch_Code] bigint NULL,
  [PurRet_No] bigint NULL,
  [Purret_Sno] int NULL,
  [PurRet_Item_Code] bigint NULL,
  [PurRet_Qty] decimal(18,3) NULL,
  [PurRet_Cost] decimal(18,3) NULL,
  [PurRet_Taxable_Cost] decimal(18,3) NULL,
  [PurRet_Formula_Id] bigint NULL,
  [PurRet_Basic_Amt] decimal(18,3) NULL,
  [PurRet_Item_Disc_Perc] decimal(18,3) NULL,
  [PurRet_Item_Disc_Amt] decimal(18,3) NULL,
  [PurRet_Item_Disc2_Perc] decimal(18,3) NULL,
  [PurRet_Item_Disc2_Amt] decimal(18,3) NULL,
  [PurRet_Vat_Perc] decimal(18,3) NULL,
  [PurRet_Vat_Amt] decimal(18,3) NULL,
  [PurRet_Sgst_Amt] decimal(18,3) NULL,
  [PurRet_CGST_Amt] decimal(18,3) NULL,
  [PurRet_Cash_Disc1_Amt] decimal(18,3) NULL,
  [PurRet_Cash_Disc2_Amt] decimal(18,3) NULL,
  [PurRet_Freight_Amt] decimal(18,3) NULL,
  [PurRet_Cess_Amt] decimal(18,3) NULL,
  [PurRet_AddlCess_Amt] decimal(18,3) NULL,
  [PurRet_Net_Amt] decimal(18,3) NULL,
  [PurRet_Comp] varchar(250) NULL,
  [PurRet_Loca] varchar(250) NULL,
  [Purret_Tcs_Amt] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_PurcRet_Head] (
  [PurRet_AccVouc_No] bigint NULL,
  [PurRet_No] bigint NULL,
  [PurRet_Status] int NULL,
  [PurRet_Ref_No] bigint NULL,
  [PurRet_Prefix] int NULL,
  [PurRet_Book_Type] int NULL,
  [PurRet_Date] datetime NULL,
  [PurRet_Dist_Code] bigint NULL,
  [PurRet_Net_Amt] decimal(18,3) NULL,
  [PurRet_Basic_Amt] decimal(18,3) NULL,
  [PurRet_Item_Disc_Amt] decimal(18,3) NULL,
  [PurRet_Item_Disc2_Amt] decimal(18,3) NULL,
  [PurRet_Vat_Amt] decimal(18,3) NULL,
  [PurRet_Cash_Disc1_Perc] decimal(18,3) NULL,
  [PurRet_Cash_Disc1_Amt] decimal(18,3) NULL,
  [PurRet_Cash_Disc2_Perc] decimal(18,3) NULL,
  [PurRet_Cash_Disc2_Amt] decimal(18,3) NULL,
  [PurRet_Freight_Amt] decimal(18,3) NULL,
  [PurRet_Cess_Perc] decimal(18,3) NULL,
  [PurRet_Cess_Amt] decimal(18,3) NULL,
  [PurRet_AddlCess_Perc] decimal(18,3) NULL,
  [PurRet_AddlCess_Amt] decimal(18,3) NULL,
  [PurRet_Round_Off_Amt] decimal(18,3) NULL,
  [PurRet_Manual_Disc1_Amt] decimal(18,3) NULL,
  [PurRet_Manual_Disc2_Amt] decimal(18,3) NULL,
  [PurRet_Manual_Disc3_Amt] decimal(18,3) NULL,
  [PurRet_Manual_Add1_Amt] decimal(18,3) NULL,
  [PurRet_Manual_Add2_Amt] decimal(18,3) NULL,
  [PurRet_Manual_Add3_Amt] decimal(18,3) NULL,
  [PurRet_Type] int NULL,
  [PurRet_Remarks] varchar(max) NULL,
  [PurRet_Comp] varchar(250) NULL,
  [PurRet_Loca] varchar(250) NULL,
  [PurRet_Tcs_Perc] decimal(18,3) NULL,
  [Purret_Tcs_Amt] decimal(18,3) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [PurRet_Cr_Date] datetime NULL,
  [PurRet_Cr_No] varchar(100) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_PurcRn_Dtl] (
  [PurRn_No] bigint NULL,
  [PurRn_Sno] int NULL,
  [PurRn_Recd_Qty] decimal(18,3) NULL,
  [PurRn_Free_Qty] decimal(18,3) NULL,
  [PurRn_Vat_Amt] decimal(18,3) NULL,
  [PurRn_Item_Code] bigint NULL,
  [PurRn_Billed_Qty] decimal(18,3) NULL,
  [PurRn_Cost] decimal(18,3) NULL,
  [PurRn_Taxable_Cost] decimal(18,3) NULL,
  [PurRn_Basic_Amt] decimal(18,3) NULL,
  [PurRn_Item_Disc_Perc] decimal(18,3) NULL,
  [PurRn_Item_Disc_Amt] decimal(18,3) NULL,
  [PurRn_Item_Disc2_Perc] decimal(18,3) NULL,
  [PurRn_Item_Disc2_Amt] decimal(18,3) NULL,
  [PurRn_Vat_Perc] decimal(18,3) NULL,
  [PurRn_Sgst_Amt] decimal(18,3) NULL,
  [PurRn_cgst_Amt] decimal(18,3) NULL,
  [PurRn_Cash_Disc1_Amt] decimal(18,3) NULL,
  [PurRn_Cash_Disc2_Amt] decimal(18,3) NULL,
  [PurRn_Freight_Amt] decimal(18,3) NULL,
  [PurRn_Net_Amt] decimal(18,3) NULL,
  [PurRn_BatchDtl_Code] bigint NULL,
  [PurRn_Prev_BatchDtl_Code] bigint NULL,
  [PurRn_Formula_Id] varchar(100) NULL,
  [PurRn_Conv_Code] bigint NULL,
  [PurRn_Conv_Qty] decimal(18,3) NULL,
  [PurRn_Comp] int NULL,
  [PurRn_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_PurcRn_Head] (
  [PurRn_No] bigint NULL,
  [PurRn_Ref_No] bigint NULL,
  [PurRn_Date] datetime NULL,
  [PurRn_Book_Type] int NULL,
  [PurRn_Dist_Code] bigint NULL,
  [PurRn_Prefix] int NULL,
  [PurRn_Doc_Dt] datetime NULL,
  [PurRn_Doc_no] varchar(100) NULL,
  [PurRn_Doc_Amt] decimal(18,3) NULL,
  [PurRn_Net_Amt] decimal(18,3) NULL,
  [PurRn_Basic_Amt] decimal(18,3) NULL,
  [PurRn_Item_Disc_Amt] decimal(18,3) NULL,
  [PurRn_Item_Disc2_Amt] decimal(18,3) NULL,
  [PurRn_Vat_Amt] decimal(18,3) NULL,
  [PurRn_Cash_Disc1_Perc] decimal(18,3) NULL,
  [PurRn_Cash_Disc1_Amt] decimal(18,3) NULL,
  [PurRn_Cash_Disc2_Perc] decimal(18,3) NULL,
  [PurRn_Cash_Disc2_Amt] decimal(18,3) NULL,
  [PurRn_Freight_Amt] decimal(18,3) NULL,
  [PurRn_Round_Off_Amt] decimal(18,3) NULL,
  [PurRn_Manual_Disc1_Amt] decimal(18,3) NULL,
  [PurRn_Manual_Disc2_Amt] decimal(18,3) NULL,
  [PurRn_Manual_Disc3_Amt] decimal(18,3) NULL,
  [PurRn_Manual_Add1_Amt] decimal(18,3) NULL,
  [PurRn_Manual_Add2_Amt] decimal(18,3) NULL,
  [PurRn_Manual_Add3_Amt] decimal(18,3) NULL,
  [PurRn_Pur_Type] int NULL,
  [PurRn_Comp] int NULL,
  [PurRn_Loca] varchar(250) NULL,
  [PurRn_Status] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Receipt_Dtl] (
  [Recp_No] bigint NULL,
  [Recp_Site_Code] bigint NULL,
  [Recp_Plot_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_Receipt_Head] (
  [Recp_Cust_Code] bigint NULL,
  [Recp_Site_Code] bigint NULL,
  [Recp_Ref_No] bigint NULL,
  [Recp_Amount] decimal(18,3) NULL,
  [Recp_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_Ref_Master] (
  [Tran_Ref_Tran_Id] int NULL,
  [Tran_Ref_Screen_Code] int NULL,
  [Tran_ref_Book_Type] int NULL,
  [Tran_Ref_Gen_Seq] varchar(10) NULL,
  [Is_Dr_Cr] varchar(2) NULL,
  [Tran_Ref_Desc] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Tran_ref_number] (
  [Tran_Ref_Date] datetime NULL,
  [Tran_Ref_Id] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_Repack_Dtl] (
  [Rpk_BatchDtl_Code] bigint NULL,
  [Rpk_No] bigint NULL,
  [Rpk_Sno] int NULL,
  [Rpk_Bulk_Sno] int NULL,
  [Rpk_Item_Code] bigint NULL,
  [Rpk_Qty] decimal(18,3) NULL,
  [Rpk_Cost] decimal(18,3) NULL,
  [Rpk_Taxable_Cost] decimal(18,3) NULL,
  [Rpk_Net_Amt] decimal(18,3) NULL,
  [Rpk_Weight] decimal(18,3) NULL,
  [Rpk_Comp] varchar(250) NULL,
  [Rpk_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Repack_Head] (
  [Rpk_No] bigint NULL,
  [Rpk_Ref_No] bigint NULL,
  [Rpk_Date] datetime NULL,
  [Rpk_Book_Type] int NULL,
  [Rpk_Net_Amt] decimal(18,3) NULL,
  [Rpk_Status] int NULL,
  [Rpk_Comp] varchar(250) NULL,
  [Rpk_Loca] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_RepackSch_Dtl] (
  [RpkSch_No] bigint NULL,
  [RpkSch_Sno] int NULL,
  [RpkSch_Item_Code] bigint NULL,
  [RpkSch_Qty] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_RepackSch_Head] (
  [RpkSch_No] bigint NULL,
  [RpkSch_Ref_no] bigint NULL,
  [RpkSch_Date] datetime NULL,
  [RpkSch_Schedule_time] datetime NULL,
  [RpkSch_Dist_Code] bigint NULL,
  [RpkSch_Status] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Sales_Dtl] (
  [Bill_No] bigint NULL,
  [Bill_Basic_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc1_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc2_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc2_Amt] decimal(18,3) NULL,
  [Bill_Vat_Amt] decimal(18,3) NULL,
  [Bill_Net_Amt] decimal(18,3) NULL,
  [Bill_Vat_Perc] decimal(18,3) NULL,
  [Bill_Void_Qty] decimal(18,3) NULL,
  [Bill_Selling] decimal(18,3) NULL,
  [Bill_Item_Code] bigint NULL,
  [Bill_Comp] int NULL,
  [Bill_Loca] int NULL,
  [Bill_Cess_Rate] decimal(18,3) NULL,
  [Bill_Cess_Amt] decimal(18,3) NULL,
  [Bill_Sno] int NULL,
  [Bill_Levy_Amt] decimal(18,3) NULL,
  [Bill_Split_Bno_Pk] bigint NULL,
  [Bill_Exchange_amt] decimal(18,3) NULL,
  [Bill_Outlet_Code] bigint NULL,
  [Bill_Batch_Code] bigint NULL,
  [Bill_Qty] decimal(18,3) NULL,
  [Bill_Free_Qty] decimal(18,3) NULL,
  [Bill_Profit_Amt] decimal(18,3) NULL,
  [Bill_Void_Amt] decimal(18,3) NULL,
  [Bill_Item_Name] varchar(250) NULL,
  [Bill_Taxable_PurcAmt] decimal(18,3) NULL,
  [Bill_Mrp] decimal(18,3) NULL,
  [Bill_Item_Disc_Perc] decimal(18,3) NULL,
  [Bill_Item_Disc2_Perc] decimal(18,3) NULL,
  [Bill_Sgst_Amt] decimal(18,3) NULL,
  [Bill_cgst_Amt] decimal(18,3) NULL,
  [Bill_Formula_Id] bigint NULL,
  [Bill_SrvTax_Amt] decimal(18,3) NULL,
  [Bill_SrvChrg_Amt] decimal(18,3) NULL,
  [Bill_Packing_Amt] decimal(18,3) NULL,
  [Bill_Freight_Amt] decimal(18,3) NULL,
  [Bill_TCS_Amt] decimal(18,3) NULL,
  [Bill_Cess_Perc] decimal(18,3) NULL,
  [Bill_To_Branch_Code] bigint NULL,
  [Bill_Mast_Selling] decimal(18,3) NULL,
  [Bill_Taxable_Selling] decimal(18,3) NULL,
  [Bill_Cust_Offer] varchar(250) NULL,
  [Bill_OthCess_Perc] decimal(18,3) NULL,
  [Bill_OthCess_Amt] decimal(18,3) NULL,
  [Bill_Pl_Code] bigint NULL,
  [Bill_Conv_Code] bigint NULL,
  [Bill_Conv_Qty] decimal(18,3) NULL,
  [Bill_Price_DiffAmt] decimal(18,3) NULL,
  [Bill_Offer_Code] bigint NULL,
  [Bill_Ord_No] bigint NULL,
  [Bill_Is_Void] int NULL,
  [Bill_is_Compliment] int NULL
)
GO
CREATE TABLE [dbo].[Tran_Sales_Dtl_Note] (
  [Bill_Sno] int NULL,
  [Bill_Note] varchar(max) NULL,
  [Bill_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_Sales_Head] (
  [Bill_Date] datetime NULL,
  [Bill_Table_No] bigint NULL,
  [Bill_Cash_Disc1_Perc] decimal(18,3) NULL,
  [Bill_SrvTax_Perc] decimal(18,3) NULL,
  [Bill_SrvChrg_Perc] decimal(18,3) NULL,
  [Bill_AccVouc_No] bigint NULL,
  [Bill_No] bigint NULL,
  [Bill_Cust_Code] bigint NULL,
  [Bill_Ref_No] bigint NULL,
  [Ctr_Code] varchar(250) NULL,
  [Bill_Split_Bno_Pk] bigint NULL,
  [Bill_Net_Amt] decimal(18,3) NULL,
  [Bill_Book_Type] int NULL,
  [Bill_Type] int NULL,
  [Bill_Order_Type] int NULL,
  [Bill_Time] datetime NULL,
  [Bill_Status] int NULL,
  [User_Id] varchar(100) NULL,
  [Bill_Paym_Type] varchar(250) NULL,
  [Bill_Outlet_Code] bigint NULL,
  [Bill_Cash_Amt] decimal(18,3) NULL,
  [Bill_Cheque_Amt] decimal(18,3) NULL,
  [Bill_Credit_Amt] decimal(18,3) NULL,
  [Bill_Card_Amt] decimal(18,3) NULL,
  [Bill_Coupon_Amt] decimal(18,3) NULL,
  [Bill_Due_Amt] decimal(18,3) NULL,
  [Bill_Basic_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc2_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc1_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc2_Amt] decimal(18,3) NULL,
  [Bill_Redeem_Dis_amt] decimal(18,3) NULL,
  [Bill_Exchange_amt] decimal(18,3) NULL,
  [Bill_Vat_Amt] decimal(18,3) NULL,
  [Bill_Round_Off_Amt] decimal(18,3) NULL,
  [Bill_Paym_SrvChrg_Amt] decimal(18,3) NULL,
  [Bill_Profit_Amt] decimal(18,3) NULL,
  [Bill_Total_Qty] decimal(18,3) NULL,
  [Bill_Prefix] varchar(10) NULL,
  [Bill_Cess_Amt] decimal(18,3) NULL,
  [Bill_AddlCess_Amt] decimal(18,3) NULL,
  [Bill_SrvTax_Amt] decimal(18,3) NULL,
  [Bill_SrvChrg_Amt] decimal(18,3) NULL,
  [Bill_Packing_Amt] decimal(18,3) NULL,
  [Bill_Freight_Amt] decimal(18,3) NULL,
  [Bill_TCS_Amt] decimal(18,3) NULL,
  [Bill_Price_DiffAmt] decimal(18,3) NULL,
  [Bill_Cust_Offer] varchar(250) NULL,
  [Bill_Conv_Code] bigint NULL,
  [Bill_Conv_Qty] decimal(18,3) NULL,
  [Bill_Invoice_Type] int NULL,
  [Bill_Offline_Status] int NULL,
  [Bill_Cust_Name] varchar(250) NULL,
  [Bill_Comp] int NULL,
  [Bill_Loca] int NULL,
  [Bill_Steward_Code] bigint NULL,
  [Bill_OthCess_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc2_Perc] decimal(18,3) NULL,
  [Bill_is_Compliment] int NULL,
  [Bill_is_Printed] int NULL,
  [Bill_Paym_Cash_Tender] decimal(18,3) NULL,
  [Bill_Paym_Cash_Return] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_Sales_Head_Agent] (
  [Bill_No] bigint NULL,
  [Bill_Agent_Code] bigint NULL,
  [Bill_Cash_Comm] decimal(18,3) NULL,
  [Bill_Other_Comm] decimal(18,3) NULL,
  [Bill_Comm_Amt] decimal(18,3) NULL,
  [Bill_AccVouc_No] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Sales_Head_Note] (
  [Bill_Note] varchar(max) NULL,
  [Bill_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_Sales_Head_ShipAdr] (
  [Bill_No] bigint NULL,
  [Bill_Ship_Code] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Tran_Sales_Head_Vehicle] (
  [Bill_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesDn_Dtl] (
  [SalDn_No] bigint NULL,
  [SalDn_Vat_Amt] decimal(18,3) NULL,
  [SalDn_Net_Amt] decimal(18,3) NULL,
  [SalDn_Item_Disc_Amt] decimal(18,3) NULL,
  [SalDn_item_Disc2_Perc] decimal(18,3) NULL,
  [SalDn_Item_Disc2_Amt] decimal(18,3) NULL,
  [SalDn_Cash_Disc1_Amt] varchar(250) NULL,
  [SalDn_Cash_Disc2_Amt] decimal(18,3) NULL,
  [SalDn_Batch_Code] bigint NULL,
  [SalDn_Sno] int NULL,
  [Saldn_ITem_code] bigint NULL,
  [SalDn_Qty] decimal(18,3) NULL,
  [SalDn_Meter] varchar(250) NULL,
  [SalDn_Free_Qty] decimal(18,3) NULL,
  [SalDn_Selling] decimal(18,3) NULL,
  [SalDn_Taxable_Selling] decimal(18,3) NULL,
  [SalDn_Taxable_PurcAmt] decimal(18,3) NULL,
  [SalDn_Mast_Selling] decimal(18,3) NULL,
  [SalDn_Mrp] decimal(18,3) NULL,
  [SalDn_Cust_Offer] varchar(250) NULL,
  [SalDn_Profit_Amt] decimal(18,3) NULL,
  [SalDn_Formula_Id] varchar(100) NULL,
  [SalDn_Basic_Amt] decimal(18,3) NULL,
  [SalDn_Item_Disc_Perc] decimal(18,3) NULL,
  [SalDn_Vat_Perc] decimal(18,3) NULL,
  [SalDn_sgst_amt] decimal(18,3) NULL,
  [SalDn_cgst_amt] decimal(18,3) NULL,
  [SalDn_Comp] int NULL,
  [SalDn_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesDn_Head] (
  [SalDn_No] bigint NULL,
  [SalDn_Cust_Code] bigint NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [SalDn_Date] datetime NULL,
  [SalDn_Ref_No] bigint NULL,
  [SalDn_Comp] int NULL,
  [SalDn_Prefix] int NULL,
  [SalDn_Book_Type] int NULL,
  [SalDn_Net_Amt] decimal(18,3) NULL,
  [SalDn_Basic_Amt] decimal(18,3) NULL,
  [SalDn_Item_Disc_Amt] decimal(18,3) NULL,
  [SalDn_Item_Disc2_Amt] decimal(18,3) NULL,
  [SalDn_Vat_Amt] decimal(18,3) NULL,
  [SalDn_Cash_Disc1_Perc] decimal(18,3) NULL,
  [SalDn_Cash_Disc1_Amt] varchar(250) NULL,
  [SalDn_Cash_Disc2_Perc] decimal(18,3) NULL,
  [SalDn_Cash_Disc2_Amt] decimal(18,3) NULL,
  [SalDn_Profit_Amt] decimal(18,3) NULL,
  [SalDn_Round_Off_Amt] decimal(18,3) NULL,
  [SalDn_Total_Qty] decimal(18,3) NULL,
  [SalDn_Time] datetime NULL,
  [SalDn_Status] int NULL,
  [SalDn_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesDn_Head_Note] (
  [SalDn_note] varchar(max) NULL,
  [SalDn_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesDn_Head_ShipAdr] (
  [SalDn_Ship_Code] bigint NULL,
  [SalDn_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_Salesest_Dtl] (
  [SalEst_Selling] decimal(18,3) NULL,
  [SalEst_Mrp] decimal(18,3) NULL,
  [SalEst_Basic_Amt] decimal(18,3) NULL,
  [SalEst_Qty] decimal(18,3) NULL,
  [SalEst_Net_Amt] decimal(18,3) NULL,
  [SalEst_Item_Disc_Perc] decimal(18,3) NULL,
  [SalEst_Item_Disc_Amt] decimal(18,3) NULL,
  [SalEst_Cash_Disc1_Amt] decimal(18,3) NULL,
  [SalEst_Vat_Perc] decimal(18,3) NULL,
  [SalEst_Batch_Code] bigint NULL,
  [SalEst_No] bigint NULL,
  [SalEst_Sno] int NULL,
  [SalEst_Item_Code] bigint NULL,
  [SalEst_Meter] varchar(250) NULL,
  [SalEst_Taxable_Selling] decimal(18,3) NULL,
  [SalEst_Taxable_PurcAmt] decimal(18,3) NULL,
  [SalEst_Mast_Selling] decimal(18,3) NULL,
  [SalEst_Cust_Offer] varchar(250) NULL,
  [SalEst_Formula_Id] varchar(100) NULL,
  [SalEst_Vat_Amt] decimal(18,3) NULL,
  [Salest_Sgst_Amt] decimal(18,3) NULL,
  [Salest_cgst_Amt] decimal(18,3) NULL,
  [SalEst_Comp] int NULL,
  [SalEst_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Salesest_Head] (
  [SalEst_No] bigint NULL,
  [SalEst_Ref_No] bigint NULL,
  [SalEst_Date] datetime NULL,
  [SalEst_Cust_Code] bigint NULL,
  [SalEst_Item_Disc_Amt] decimal(18,3) NULL,
  [SalEst_Cash_Disc1_Perc] decimal(18,3) NULL,
  [SalEst_Cash_Disc1_Amt] decimal(18,3) NULL,
  [SalEst_Round_Off_Amt] decimal(18,3) NULL,
  [SalEst_Net_Amt] decimal(18,3) NULL,
  [SalEst_Total_Qty] varchar(250) NULL,
  [SalEst_Time] datetime NULL,
  [SalEst_Token] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [SalEst_Comp] int NULL,
  [SalEst_Basic_Amt] decimal(18,3) NULL,
  [SalEst_Vat_Amt] decimal(18,3) NULL,
  [SalEst_Status] int NULL,
  [SalEst_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesMan_Dtl] (
  [SalesMan_Bill_No] bigint NULL,
  [Min_Bill_No] bigint NULL,
  [Max_Bill_No] bigint NULL,
  [SalesMan_Code] bigint NULL,
  [SalesMan_Bill_Sno] int NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesMan_Head] (
  [SalesMan_Bill_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesManEst_Dtl] (
  [SalesMan_Bill_No] bigint NULL,
  [SalesMan_Bill_Sno] int NULL,
  [SalesMan_Code] bigint NULL,
  [SalesMan_Commission] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesManOrd_Dtl] (
  [SalesMan_Bill_No] bigint NULL,
  [SalesMan_Bill_Sno] int NULL,
  [SalesMan_Code] bigint NULL,
  [SalesMan_Commission] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesManOrd_Head] (
  [SalesMan_Bill_No] bigint NULL,
  [SalesMan_Code] bigint NULL,
  [SalesMan_Commission] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesOrd_Dtl] (
  [SalOrd_Batch_Code] bigint NULL,
  [SalOrd_No] varchar(250) NULL,
  [SalOrd_Sno] int NULL,
  [SalOrd_Item_Code] bigint NULL,
  [SalOrd_Qty] decimal(18,3) NULL,
  [SalOrd_Meter] varchar(250) NULL,
  [SalOrd_Selling] decimal(18,3) NULL,
  [SalOrd_Taxable_Selling] decimal(18,3) NULL,
  [SalOrd_Taxable_PurcAmt] decimal(18,3) NULL,
  [SalOrd_Mast_Selling] decimal(18,3) NULL,
  [SalOrd_MRP] decimal(18,3) NULL,
  [SalOrd_Cust_Offer] varchar(250) NULL,
  [SalOrd_Pl_Code] bigint NULL,
  [SalOrd_Formula_Id] bigint NULL,
  [SalOrd_Basic_Amt] decimal(18,3) NULL,
  [SalOrd_Item_Disc_Perc] decimal(18,3) NULL,
  [SalOrd_Item_Disc_Amt] decimal(18,3) NULL,
  [SalOrd_Vat_Perc] decimal(18,3) NULL,
  [SalOrd_Vat_Amt] decimal(18,3) NULL,
  [SalOrd_Sgst_Amt] decimal(18,3) NULL,
  [SalOrd_cgst_Amt] decimal(18,3) NULL,
  [SalOrd_Cash_Disc1_Amt] decimal(18,3) NULL,
  [SalOrd_Net_Amt] decimal(18,3) NULL,
  [SalOrd_Comp] int NULL,
  [SalOrd_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesOrd_Head] (
  [SalOrd_No] varchar(250) NULL,
  [SalOrd_Ref_No] bigint NULL,
  [SalOrd_Date] datetime NULL,
  [SalOrd_Cust_Code] bigint NULL,
  [SalOrd_Advance_Amt] decimal(18,3) NULL,
  [SalOrd_Net_Amt] decimal(18,3) NULL,
  [SalOrd_Basic_Amt] decimal(18,3) NULL,
  [SalOrd_Item_Disc_Amt] decimal(18,3) NULL,
  [SalOrd_Vat_Amt] decimal(18,3) NULL,
  [SalOrd_Cash_Disc1_Perc] decimal(18,3) NULL,
  [SalOrd_Cash_Disc1_Amt] decimal(18,3) NULL,
  [SalOrd_Paym_SrvChrg_Amt] varchar(250) NULL,
  [SalOrd_Round_Off_Amt] decimal(18,3) NULL,
  [SalOrd_Total_Qty] decimal(18,3) NULL,
  [SalOrd_Paym_Type] varchar(250) NULL,
  [SalOrd_Time] datetime NULL,
  [SalOrd_Status] int NULL,
  [SalOrd_AccVouc_No] bigint NULL,
  [SalOrd_Is_Online] int NULL,
  [SalOrd_Comp] int NULL,
  [SalOrd_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesOrd_Head_Note] (
  [SalOrd_No] varchar(250) NULL,
  [SalOrd_Note] varchar(max) NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesOrd_Head_ShipAdr] (
  [SalOrd_No] varchar(250) NULL,
  [SalOrd_Ship_Code] varchar(250) NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesRet_Dtl] (
  [SalRet_No] bigint NULL,
  [SalRet_Basic_Amt] decimal(18,3) NULL,
  [SalRet_Item_Disc_Amt] decimal(18,3) NULL,
  [SalRet_Cash_Disc1_Amt] decimal(18,3) NULL,
  [SalRet_Vat_Amt] decimal(18,3) NULL,
  [SalRet_Vat_Perc] decimal(18,3) NULL,
  [SalRet_Cess_Amt] decimal(18,3) NULL,
  [SalRet_Cess_Rate] decimal(18,3) NULL,
  [SalRet_Sno] int NULL,
  [SalRet_Profit_Amt] decimal(18,3) NULL,
  [SalRet_OthCess_Amt] decimal(18,3) NULL,
  [SalRet_Batch_Code] bigint NULL,
  [SalRet_split_bno_pk] varchar(250) NULL,
  [SalRet_Item_Code] bigint NULL,
  [SalRet_Qty] decimal(18,3) NULL,
  [SalRet_Meter] varchar(250) NULL,
  [SalRet_Selling] decimal(18,3) NULL,
  [SalRet_taxable_selling] decimal(18,3) NULL,
  [SalRet_Taxable_PurcAmt] decimal(18,3) NULL,
  [SalRet_Mast_Selling] decimal(18,3) NULL,
  [SalRet_MRP] decimal(18,3) NULL,
  [SalRet_Cust_Offer] varchar(250) NULL,
  [SalRet_Formula_Id] bigint NULL,
  [SalRet_Item_Disc_Perc] decimal(18,3) NULL,
  [SalRet_Item_Disc2_Perc] decimal(18,3) NULL,
  [SalRet_Item_Disc2_Amt] decimal(18,3) NULL,
  [SalRet_Sgst_Amt] decimal(18,3) NULL,
  [Salret_cgst_Amt] decimal(18,3) NULL,
  [SalRet_Levy_Amt] decimal(18,3) NULL,
  [SalRet_Cess_Perc] decimal(18,3) NULL,
  [SalRet_OthCess_Perc] decimal(18,3) NULL,
  [SalRet_Cash_Disc2_Amt] decimal(18,3) NULL,
  [SalRet_Net_Amt] decimal(18,3) NULL,
  [SalRet_Comp] varchar(250) NULL,
  [SalRet_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_SalesRet_Head] (
  [SalRet_AccVouc_No] bigint NULL,
  [SalRet_No] bigint NULL,
  [SalRet_Status] int NULL,
  [SalRet_Ref_No] bigint NULL,
  [SalRet_Date] datetime NULL,
  [SalRet_Cust_Code] bigint NULL,
  [Ctr_Code] varchar(250) NULL,
  [SalRet_Book_Type] int NULL,
  [SalRet_Prefix] int NULL,
  [SalRet_Bill_Type] int NULL,
  [SalRet_Net_Amt] decimal(18,3) NULL,
  [SalRet_Basic_Amt] decimal(18,3) NULL,
  [SalRet_Item_Disc_Amt] decimal(18,3) NULL,
  [SalRet_Item_Disc2_Amt] decimal(18,3) NULL,
  [SalRet_Vat_Amt] decimal(18,3) NULL,
  [SalRet_Cess_Amt] decimal(18,3) NULL,
  [SalRet_AddlCess_Amt] decimal(18,3) NULL,
  [SalRet_OthCess_Amt] decimal(18,3) NULL,
  [SalRet_Cash_Disc1_Perc] decimal(18,3) NULL,
  [SalRet_Cash_Disc1_Amt] decimal(18,3) NULL,
  [SalRet_Cash_Disc2_Perc] decimal(18,3) NULL,
  [SalRet_Cash_Disc2_Amt] decimal(18,3) NULL,
  [SalRet_Paym_SrvChrg_Amt] decimal(18,3) NULL,
  [SalRet_Round_Off_Amt] decimal(18,3) NULL,
  [SalRet_Profit_Amt] decimal(18,3) NULL,
  [SalRet_Total_Qty] decimal(18,3) NULL,
  [SalRet_split_bno_pk] varchar(250) NULL,
  [SalRet_Time] datetime NULL,
  [SalRet_Paym_Type] varchar(250) NULL,
  [SalRet_Comp] varchar(250) NULL,
  [SalRet_Loca] varchar(250) NULL,
  [SalRet_Type] int NULL,
  [User_Id] varchar(100) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Schedule_Item_Dtl] (
  [Sch_Tran_No] bigint NULL,
  [Sch_Item_Code] bigint NULL,
  [Sch_Dist_Code] bigint NULL,
  [Sch_Date] datetime NULL,
  [Sch_Qty] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_ScrapRet_Dtl] (
  [ScrRet_No] bigint NULL,
  [ScrRet_Vat_Amt] decimal(18,3) NULL,
  [ScrRet_Sno] int NULL,
  [ScrRet_Basic_Amt] decimal(18,3) NULL,
  [ScrRet_Item_Disc_Amt] decimal(18,3) NULL,
  [ScrRet_Cash_Disc1_Amt] decimal(18,3) NULL,
  [ScrRet_Profit_Amt] decimal(18,3) NULL,
  [ScrRet_Cess_Amt] decimal(18,3) NULL,
  [ScrRet_OthCess_Amt] decimal(18,3) NULL,
  [ScrRet_Batch_Code] bigint NULL,
  [ScrRet_split_bno_pk] varchar(250) NULL,
  [ScrRet_Item_Code] bigint NULL,
  [ScrRet_Qty] decimal(18,3) NULL,
  [ScrRet_Meter] varchar(250) NULL,
  [ScrRet_Selling] decimal(18,3) NULL,
  [ScrRet_Taxable_Selling] decimal(18,3) NULL,
  [ScrRet_Taxable_PurcAmt] decimal(18,3) NULL,
  [ScrRet_Mast_Selling] decimal(18,3) NULL,
  [ScrRet_MRP] decimal(18,3) NULL,
  [ScrRet_Cust_Offer] varchar(250) NULL,
  [ScrRet_formula_id] bigint NULL,
  [ScrRet_Item_Disc_Perc] decimal(18,3) NULL,
  [ScrRet_Item_Disc2_Perc] decimal(18,3) NULL,
  [ScrRet_Item_Disc2_Amt] decimal(18,3) NULL,
  [ScrRet_Vat_Perc] decimal(18,3) NULL,
  [ScrRet_Sgst_Amt] decimal(18,3) NULL,
  [Scrret_cgst_Amt] decimal(18,3) NULL,
  [ScrRet_Levy_Amt] decimal(18,3) NULL,
  [ScrRet_Cess_Perc] decimal(18,3) NULL,
  [ScrRet_Cess_Rate] decimal(18,3) NULL,
  [ScrRet_OthCess_Perc] decimal(18,3) NULL,
  [ScrRet_Cash_Disc2_Amt] decimal(18,3) NULL,
  [ScrRet_Net_Amt] decimal(18,3) NULL,
  [ScrRet_Comp] varchar(250) NULL,
  [ScrRet_Loca] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_ScrapRet_Head] (
  [ScrRet_No] bigint NULL,
  [ScrRet_Date] datetime NULL,
  [Ctr_Code] varchar(250) NULL,
  [ScrRet_Ref_No] bigint NULL,
  [ScrRet_Book_Type] int NULL,
  [ScrRet_Bill_Type] int NULL,
  [ScrRet_Cust_Code] bigint NULL,
  [ScrRet_Net_Amt] decimal(18,3) NULL,
  [ScrRet_Basic_Amt] decimal(18,3) NULL,
  [ScrRet_Item_Disc_Amt] decimal(18,3) NULL,
  [ScrRet_Item_Disc2_Amt] decimal(18,3) NULL,
  [ScrRet_Vat_Amt] decimal(18,3) NULL,
  [ScrRet_Cess_Amt] decimal(18,3) NULL,
  [ScrRet_OthCess_Amt] decimal(18,3) NULL,
  [ScrRet_Cash_Disc1_Perc] decimal(18,3) NULL,
  [ScrRet_Cash_Disc1_Amt] decimal(18,3) NULL,
  [ScrRet_Cash_Disc2_Perc] decimal(18,3) NULL,
  [ScrRet_Cash_Disc2_Amt] decimal(18,3) NULL,
  [ScrRet_Paym_SrvChrg_Amt] decimal(18,3) NULL,
  [ScrRet_Round_Off_Amt] decimal(18,3) NULL,
  [ScrRet_Profit_Amt] decimal(18,3) NULL,
  [ScrRet_Total_Qty] decimal(18,3) NULL,
  [ScrRet_split_bno_pk] varchar(250) NULL,
  [ScrRet_Time] datetime NULL,
  [ScrRet_Status] int NULL,
  [ScrRet_Paym_Type] varchar(250) NULL,
  [ScrRet_Comp] varchar(250) NULL,
  [ScrRet_Loca] varchar(250) NULL,
  [ScrRet_AccVouc_No] bigint NULL,
  [ScrRet_Type] int NULL,
  [User_Id] varchar(100) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Serial_dtl] (
  [Ser_Tran_type] varchar(50) NULL,
  [Ser_Tran_No] bigint NULL,
  [Ser_Tran_Sno] int NULL,
  [Ser_Item_code] bigint NULL,
  [Ser_Ser_No] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Sess_Denom_Dtl] (
  [SesDen_Sess_Code] bigint NULL,
  [SesDen_Tender_Type] int NULL,
  [SesDen_Tender_Code] bigint NULL,
  [SesDen_Denom] varchar(250) NULL,
  [SesDen_Count] decimal(18,3) NULL,
  [SesDen_Amount] decimal(18,3) NULL,
  [SesDen_Ref] varchar(250) NULL,
  [SesDen_comp_code] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_Session_Dtl] (
  [Sess_Code] bigint NULL,
  [Sess_Dif_Amount] decimal(18,3) NULL,
  [Sess_Tender_Code] bigint NULL,
  [Sess_Tender_Type] int NULL,
  [Sess_Amount] decimal(18,3) NULL,
  [Sess_Collection_Amount] decimal(18,3) NULL
)
GO
CREATE TABLE [dbo].[Tran_Session_Head] (
  [Sess_Status] int NULL,
  [Sess_Date] datetime NULL,
  [Sess_Ctr_Code] varchar(250) NULL,
  [Sess_User_Id] varchar(100) NULL,
  [Sess_Code] bigint NULL,
  [Sess_Handover_Time] datetime NULL,
  [Sess_Dif_Amount] decimal(18,3) NULL,
  [Sess_Dif_Tender] decimal(18,3) NULL,
  [Sess_Closing_Time] datetime NULL,
  [Sess_Start_Time] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Split_dtl] (
  [Split_BatchDtl_Code] bigint NULL,
  [Split_No] bigint NULL,
  [Split_Sno] int NULL,
  [Split_Item_code] bigint NULL,
  [Split_Qty] decimal(18,3) NULL,
  [Split_Cost] decimal(18,3) NULL,
  [Split_Taxable_Cost] decimal(18,3) NULL,
  [Split_Vat_Perc] decimal(18,3) NULL,
  [Split_Vat_Amt] decimal(18,3) NULL,
  [Split_Comp] int NULL,
  [Split_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Split_Head] (
  [Split_No] bigint NULL,
  [Split_Ref_No] bigint NULL,
  [Split_Date] datetime NULL,
  [Split_Comp] int NULL,
  [Split_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Sti_Dtl] (
  [Sti_No] bigint NULL,
  [Sti_Sno] int NULL,
  [Sti_Item_Code] bigint NULL,
  [Sti_Qty] decimal(18,3) NULL,
  [Sti_Cost] decimal(18,3) NULL,
  [Sti_Taxable_Cost] decimal(18,3) NULL,
  [Sti_Net_Amt] decimal(18,3) NULL,
  [Sti_BatchDtl_Code] bigint NULL,
  [Sti_Prev_BatchDtl_Code] bigint NULL,
  [Sti_Basic_Amt] decimal(18,3) NULL,
  [Sti_Vat_Perc] decimal(18,3) NULL,
  [Sti_Vat_Amt] decimal(18,3) NULL,
  [Sti_Comp] int NULL,
  [Sti_Loca] int NULL,
  [Sti_Ws_Price1] decimal(18,3) NULL,
  [Sti_Ws_Price2] decimal(18,3) NULL,
  [Sti_Ws_Price3] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Sti_Head] (
  [Sti_No] bigint NULL,
  [Sti_Ref_No] bigint NULL,
  [Sti_Book_Type] int NULL,
  [Sti_Date] datetime NULL,
  [Sti_Branch_Code] bigint NULL,
  [STI_Sto_Dt] datetime NULL,
  [STI_Sto_no] bigint NULL,
  [STI_Sto_Amt] decimal(18,3) NULL,
  [Sti_Net_Amt] decimal(18,3) NULL,
  [Sti_Basic_Amt] decimal(18,3) NULL,
  [Sti_Vat_Amt] decimal(18,3) NULL,
  [Sti_Status] int NULL,
  [Sti_Comp] int NULL,
  [Sti_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Stkjob_Dtl] (
  [StkJob_Sno] varchar(250) NULL,
  [StkJob_No] bigint NULL,
  [StkJob_Batch_Code] varchar(250) NULL,
  [StkJob_Item_Code] bigint NULL,
  [StkJob_Phy_Stock] decimal(18,3) NULL,
  [StkJob_Cur_Stock] decimal(18,3) NULL,
  [StkJob_Aud_Stock] decimal(18,3) NULL,
  [StkJob_Device_Code] bigint NULL,
  [StkJob_User_Code] bigint NULL,
  [StkJob_Aud_Date] datetime NULL,
  [StkJob_Aud_Count] int NULL,
  [StkJob_UnAud_Count] int NULL,
  [StkJob_Status] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Stkjob_Filter] (
  [Stkjob_No] bigint NULL,
  [Stkjob_Filter_Type] int NULL,
  [Stkjob_Filter_code] bigint NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Stkjob_Head] (
  [StkUpdt_No] varchar(250) NULL,
  [StkJob_No] bigint NULL,
  [StkJob_Date] datetime NULL,
  [StkJob_Name] varchar(250) NULL,
  [Stkjob_comp] int NULL,
  [Stkjob_loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Sto_dtl] (
  [Sto_No] bigint NULL,
  [Sto_Sno] int NULL,
  [Sto_Item_Code] bigint NULL,
  [Sto_Qty] decimal(18,3) NULL,
  [Sto_Cost] decimal(18,3) NULL,
  [Sto_Taxable_Cost] decimal(18,3) NULL,
  [Sto_Net_Amt] decimal(18,3) NULL,
  [Sto_Batch_Code] bigint NULL,
  [Sto_Basic_Amt] decimal(18,3) NULL,
  [Sto_Vat_Perc] decimal(18,3) NULL,
  [Sto_Vat_Amt] decimal(18,3) NULL,
  [Sto_Comp] int NULL,
  [Sto_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_STO_Head] (
  [Sto_No] bigint NULL,
  [Sto_Branch_Code] bigint NULL,
  [Sto_Ref_No] bigint NULL,
  [Sto_Date] datetime NULL,
  [Sto_Net_Amt] decimal(18,3) NULL,
  [Sto_Book_Type] int NULL,
  [Sto_Basic_Amt] decimal(18,3) NULL,
  [Sto_Vat_Amt] decimal(18,3) NULL,
  [Sto_Status] int NULL,
  [Sto_Comp] int NULL,
  [Sto_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Sto_Transport_Dtl] (
  [Trans_No] bigint NULL,
  [Trans_Date] datetime NULL,
  [Trans_Sto_No] bigint NULL,
  [Trans_Veichle_No] varchar(100) NULL,
  [Trans_Driver_Id] bigint NULL,
  [Trans_Box] decimal(18,3) NULL,
  [Trans_Bag] decimal(18,3) NULL,
  [Trans_Bundle] decimal(18,3) NULL,
  [Trans_Tray] decimal(18,3) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Stock_Allocation_Dtl] (
  [StkAlo_No] bigint NULL,
  [StkAlo_Sno] int NULL,
  [StkAlo_IndNo] varchar(250) NULL,
  [StkAlo_IndSno] varchar(250) NULL,
  [StkAlo_IndQty] decimal(18,3) NULL,
  [StkAlo_Item_Code] bigint NULL,
  [StkAlo_Qty] decimal(18,3) NULL,
  [StkAlo_Selling] decimal(18,3) NULL,
  [StkAlo_MRP] decimal(18,3) NULL,
  [StkAlo_Batch_Code] bigint NULL,
  [StkAlo_BatchDtl_Code] bigint NULL,
  [StkAlo_Comp] int NULL,
  [StkAlo_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Stock_Allocation_Head] (
  [StkAlo_No] bigint NULL,
  [StkAlo_Ref_No] bigint NULL,
  [StkAlo_Date] datetime NULL,
  [StkAlo_Branch_Code] bigint NULL,
  [StkAlo_Pick_No] bigint NULL,
  [StkAlo_Flow_Code] bigint NULL,
  [StkAlo_Comp] int NULL,
  [StkAlo_Loca] int NULL,
  [StkAlo_Status] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Stock_Ledger] (
  [Stkled_Tran_Dt] datetime NULL,
  [Stkled_Item_code] bigint NULL,
  [StkLed_BatchDtl_Code] bigint NULL,
  [StkLed_Tran_Type] int NULL,
  [Stkled_Qty] decimal(18,3) NULL,
  [Stkled_Comp] int NULL,
  [Stkled_Loca] int NULL,
  [StkLed_Tran_No] bigint NULL,
  [StkLed_Tran_Slno] varchar(250) NULL,
  [Stkled_AutoId] bigint IDENTITY(1,1) NOT NULL
)
GO
CREATE TABLE [dbo].[Tran_Ticket_Dtl] (
  [Bill_Is_Void] int NULL,
  [Bill_No] bigint NULL,
  [Bill_Batch_Code] bigint NULL,
  [Bill_Ord_No] bigint NULL,
  [Bill_Sno] int NULL,
  [Bill_Item_Code] bigint NULL,
  [Bill_Qty] decimal(18,3) NULL,
  [Bill_Void_Qty] decimal(18,3) NULL,
  [Bill_Free_Qty] decimal(18,3) NULL,
  [Bill_Selling] decimal(18,3) NULL,
  [Bill_Taxable_Selling] decimal(18,3) NULL,
  [Bill_Taxable_PurcAmt] decimal(18,3) NULL,
  [Bill_Mast_Selling] decimal(18,3) NULL,
  [Bill_Mrp] decimal(18,3) NULL,
  [Bill_Formula_Id] bigint NULL,
  [Bill_Basic_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc_Perc] decimal(18,3) NULL,
  [Bill_Item_Disc_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc2_Perc] decimal(18,3) NULL,
  [Bill_Item_Disc2_Amt] decimal(18,3) NULL,
  [Bill_Vat_Perc] decimal(18,3) NULL,
  [Bill_Vat_Amt] decimal(18,3) NULL,
  [Bill_Sgst_Amt] decimal(18,3) NULL,
  [Bill_cgst_Amt] decimal(18,3) NULL,
  [Bill_Levy_Amt] decimal(18,3) NULL,
  [Bill_Cess_Perc] decimal(18,3) NULL,
  [Bill_Cess_Rate] decimal(18,3) NULL,
  [Bill_Cess_Amt] decimal(18,3) NULL,
  [Bill_OthCess_Perc] decimal(18,3) NULL,
  [Bill_OthCess_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc1_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc2_Amt] decimal(18,3) NULL,
  [Bill_SrvTax_Amt] decimal(18,3) NULL,
  [Bill_SrvChrg_Amt] decimal(18,3) NULL,
  [Bill_Packing_Amt] decimal(18,3) NULL,
  [Bill_Freight_Amt] decimal(18,3) NULL,
  [Bill_Net_Amt] decimal(18,3) NULL,
  [Bill_Item_Name] varchar(250) NULL,
  [Bill_Ord_Time] datetime NULL,
  [Bill_is_Compliment] int NULL,
  [Bill_Comp] int NULL,
  [Bill_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Ticket_Dtl_Note] (
  [Bill_No] bigint NULL,
  [Bill_Ord_No] bigint NULL,
  [Bill_Sno] int NULL,
  [Bill_Note] varchar(max) NULL
)
GO
CREATE TABLE [dbo].[Tran_Ticket_Head] (
  [Bill_No] bigint NULL,
  [Bill_Table_No] bigint NULL,
  [Bill_Time] datetime NULL,
  [Bill_is_Printed] int NULL,
  [Bill_Status] int NULL,
  [Bill_Steward_Code] bigint NULL,
  [Bill_Order_Type] int NULL,
  [Bill_Ref_No] bigint NULL,
  [Bill_Prefix] varchar(10) NULL,
  [Bill_Date] datetime NULL,
  [Bill_Cust_Code] bigint NULL,
  [Bill_Net_Amt] decimal(18,3) NULL,
  [Bill_Basic_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc_Amt] decimal(18,3) NULL,
  [Bill_Item_Disc2_Amt] decimal(18,3) NULL,
  [Bill_Vat_Amt] decimal(18,3) NULL,
  [Bill_Cess_Amt] decimal(18,3) NULL,
  [Bill_AddlCess_Amt] decimal(18,3) NULL,
  [Bill_OthCess_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc1_Perc] decimal(18,3) NULL,
  [Bill_Cash_Disc1_Amt] decimal(18,3) NULL,
  [Bill_Cash_Disc2_Perc] decimal(18,3) NULL,
  [Bill_Cash_Disc2_Amt] decimal(18,3) NULL,
  [Bill_SrvTax_Perc] decimal(18,3) NULL,
  [Bill_SrvTax_Amt] decimal(18,3) NULL,
  [Bill_SrvChrg_Perc] decimal(18,3) NULL,
  [Bill_SrvChrg_Amt] decimal(18,3) NULL,
  [Bill_Round_Off_Amt] decimal(18,3) NULL,
  [Bill_Redeem_Dis_amt] decimal(18,3) NULL,
  [Bill_Redeem_Code] bigint NULL,
  [Bill_Redeem_Value] decimal(18,3) NULL,
  [Bill_Redeem_Cust] varchar(250) NULL,
  [Bill_Packing_Amt] decimal(18,3) NULL,
  [Bill_Freight_Amt] decimal(18,3) NULL,
  [Bill_Total_Qty] decimal(18,3) NULL,
  [Bill_is_Compliment] int NULL,
  [Bill_Comp] int NULL,
  [Bill_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [Bill_Item_Disc_Perc] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Ticket_Head_Note] (
  [Bill_No] bigint NULL,
  [Bill_Note] varchar(max) NULL
)
GO
CREATE TABLE [dbo].[Tran_Track_Transaction] (
  [Source_Tran_Sno] int NULL,
  [Target_Tran_Qty] decimal(18,3) NULL,
  [Source_Type] varchar(250) NULL,
  [Source_Tran_No] bigint NULL,
  [Target_Type] varchar(250) NULL,
  [Target_Tran_No] bigint NULL,
  [Target_Tran_Sno] int NULL,
  [PurOrd_No] bigint NULL,
  [SalOrd_No] varchar(250) NULL,
  [SalDn_No] bigint NULL,
  [SalEst_No] bigint NULL
)
GO
CREATE TABLE [dbo].[Tran_Voucher] (
  [Vouch_AccVouc_No] bigint NULL,
  [Vouch_No] bigint NULL,
  [Vouch_Ledger_Code] bigint NULL,
  [Vouch_Tran_Type] int NULL,
  [Vouch_Date] datetime NULL,
  [Vouch_Ref_No] varchar(250) NULL,
  [Vouch_Amt] decimal(18,3) NULL,
  [Vouch_Remarks] varchar(max) NULL,
  [Vouch_Paym_Type] int NULL,
  [Vouch_Paym_Ref_No] bigint NULL,
  [Vouch_Paym_Ref_Dt] datetime NULL,
  [Vouch_Paym_Ref_Name] varchar(250) NULL,
  [Vouch_Book_Type] int NULL,
  [Vouch_Comp] varchar(250) NULL,
  [Vouch_Loca] varchar(250) NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Voucher_Gst_Dtl] (
  [Ledger_Code] bigint NULL,
  [Voucher_No] bigint NULL,
  [Voucher_Date] datetime NULL,
  [Voucher_Amt] decimal(18,3) NULL,
  [Ledger_Gst_Number] varchar(250) NULL,
  [Ledger_Gst_Perc] decimal(18,3) NULL,
  [Ledger_Sgst_Amt] decimal(18,3) NULL,
  [Ledger_Cgst_Amt] decimal(18,3) NULL,
  [Ledger_Igst_Amt] decimal(18,3) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Voucher_Outstanding] (
  [Ledger_Code] bigint NULL,
  [Vouch_No] bigint NULL,
  [Vouch_Ref_No] varchar(250) NULL,
  [Vouch_Date] datetime NULL,
  [Vouch_Inv_No] bigint NULL,
  [Vouch_Inv_Date] datetime NULL,
  [Vouch_Amt] decimal(18,3) NULL,
  [Vouch_Comp] varchar(250) NULL,
  [Vouch_Loca] varchar(250) NULL,
  [Vouch_Ctr_Code] bigint NULL,
  [Vouch_User_Id] varchar(100) NULL,
  [Vouch_Remarks] varchar(max) NULL,
  [Vouch_Book_Type] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Wastage_Dtl] (
  [Wast_Batch_Code] bigint NULL,
  [Wast_No] bigint NULL,
  [Wast_Sno] int NULL,
  [Wast_Item_Code] bigint NULL,
  [Wast_Qty] decimal(18,3) NULL,
  [Wast_Taxable_Amt] decimal(18,3) NULL,
  [Wast_Net_Amt] decimal(18,3) NULL,
  [Wast_Remarks] int NULL,
  [Wast_Comp] int NULL,
  [Wast_Loca] int NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[Tran_Wastage_Head] (
  [Wast_No] bigint NULL,
  [Wast_Ref_No] bigint NULL,
  [Wast_Book_Type] int NULL,
  [Wast_Date] datetime NULL,
  [Wast_Remarks] int NULL,
  [Wast_Comp] int NULL,
  [Wast_Loca] int NULL,
  [User_Id] varchar(100) NULL,
  [Ctr_Code] varchar(250) NULL,
  [TS] datetime NULL
)
GO
CREATE TABLE [dbo].[WebService_Notify] (
  [Notify_Tran_No] bigint NULL,
  [Notify_Tran_Type] varchar(250) NULL,
  [Notify_Status] varchar(250) NULL,
  [Notify_No] int IDENTITY(1,1) NOT NULL,
  [TS] datetime NULL
)
GO
