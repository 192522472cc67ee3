-- RelaxUpdates: its tables, with the columns the programs read and write.
CREATE TABLE [dbo].[Rlx_Updates] (
  [Updt_ServicePack] varbinary(max) NULL
)
GO
CREATE TABLE [dbo].[RlxHQ_Updates] (
  [Updt_ServicePack] varbinary(max) NULL
)
GO
