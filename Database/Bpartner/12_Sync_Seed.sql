-- Bpartner: what 015 (LanvaZo) writes at a DC outlet when it pulls an HQ request (Process_Data): the
-- request's detail rows and the notification for the outlet it is meant for, as in Bpartner_Hq.
CREATE TABLE [dbo].[Oms_Tran_STO_Dtl] (
  [Sto_Source_Branch_Code] bigint NULL,
  [Sto_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Notify_Tran_No] bigint NULL,
  [Sto_Sno] int NULL,
  [Sto_Item_Code] bigint NULL,
  [Sto_Qty] decimal(18,3) NULL,
  [Sto_Cost] decimal(18,3) NULL,
  [Sto_Net_Amt] decimal(18,3) NULL,
  [Sto_Batch_Code] bigint NULL
)
GO
CREATE TABLE [dbo].[Oms_Notify_transaction] (
  [Notify_To_Outlet_Code] bigint NULL,
  [Notify_Action_Taken] int NULL,
  [Notify_Tran_Type] varchar(250) NULL,
  [Notify_Tran_No] bigint NULL,
  [Notify_Source_Outlet_Code] bigint NULL,
  [Notify_Status] varchar(250) NULL,
  [TS] datetime NULL
)
GO
