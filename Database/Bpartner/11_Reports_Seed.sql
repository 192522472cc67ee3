-- Bpartner (the product database, Mibevan under its older name in 013): what 013 RelaxDBTool calls.
-- sp_reindex: Shrink Database runs Mibevan..sp_reindex '<database>' before DBCC SHRINKDATABASE; it
-- rebuilds the indexes of each user table of the named database.
CREATE PROCEDURE [dbo].[sp_reindex] @Db_Name varchar(128)
AS
BEGIN
  SET NOCOUNT ON
  DECLARE @Table varchar(256)
  EXEC('DECLARE Reindex_Tables CURSOR GLOBAL FOR SELECT name FROM [' + @Db_Name + ']..sysobjects WHERE xtype = ''U''')
  OPEN Reindex_Tables
  FETCH NEXT FROM Reindex_Tables INTO @Table
  WHILE @@FETCH_STATUS = 0
  BEGIN
    EXEC('DBCC DBREINDEX (''[' + @Db_Name + ']..[' + @Table + ']'')')
    FETCH NEXT FROM Reindex_Tables INTO @Table
  END
  CLOSE Reindex_Tables
  DEALLOCATE Reindex_Tables
END
GO
