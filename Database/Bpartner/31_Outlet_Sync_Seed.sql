-- Bpartner: the master tables an outlet downloads from HQ (8007, FrmOutletSync's Download Master), from the
-- first sync point on.
INSERT INTO [dbo].[Sync_Master] (Sync_Table_Parent_Name, Sync_is_Hq, Sync_OrderBy, Sync_Table_Ts, Sync_Table_Name, Sync_Table_Pk_List, Sync_Table_Exc_FieldList, Sync_is_Parent, Sync_Table_DispName) VALUES
  ('', 0, '1', '1900-01-01', 'Mast_Item', 'Item_Code', '', 0, 'Item Master')
GO
