' Loads the master and open-ticket tables a touch till works from into the Con data set, each
' under a fixed table name. Every routine follows the same order: Con.Remove_DataTable drops any
' earlier table of that name, then Con.Fill_DataSet or Con.Fill_DataSet_Sp fills it again. A
' repeated call therefore replaces the rows rather than adding to them. The query-based routines
' each build their SQL afresh in the shared Sql string, so none depends on an earlier call and
' they can run in any order. The two customer routines call stored procedures instead.
Partial Module Mod_WebService

#Region "Touch till tables"
    ''' <summary>
    ''' The tables a touch till (ConfigVar.ini Touch_Pos) keeps in Con_DataSet, filled at the start
    ''' by ModConnect.main and refreshed by the touch screens: the same tables, under the same
    ''' names, that the offline download writes for an offline till.
    ''' </summary>
    Public Sub CreateItemTable()
        ' Builds one row per loaded item with its major category, latest batch prices, sales tax
        ' figures and counts of price slabs and units, all as a single SQL string run once by
        ' Fill_DataSet.
        Sql = "Select Item_Code, Item_Id, Item_Alias, Item_Name, Item_Short_Name, Item_LngShort_Name"
        ' Category and item order values of 0 or less become 999, so unordered entries sort after
        ' ordered ones: a Maj_order of 4 stays 4, and a Maj_order of 0 becomes 999.
        Sql &= ", Case when c.Maj_order > 0 then c.Maj_order else 999 end Maj_Order"
        Sql &= ", Case when item_order > 0 then item_order else 999 end Item_Order"
        Sql &= ", c.Maj_Code, c.Maj_Name"
        Sql &= ", Batch_Code, Item_WS_1, Item_WS_2, Item_WS_3"
        Sql &= ", Item_Basic_Cost, Item_Selling, Item_Net_Cost, Item_Mrp, Item_Disc_Perc, Item_Disc_Type"
        Sql &= ", Item_Tax_Excempted, Item_Tax_IE, Item_Pur_TaxCode, Item_Sal_TaxCode"
        Sql &= ", Item_Weight, Item_Decimal, Item_Uom"
        Sql &= ", Item_Batch_Conf, Item_Pkd_Conf, Item_Exp_Conf, Item_Meter_Conf"
        Sql &= ", Item_Is_Remind, Item_Remind_Qty"
        Sql &= ", Item_Allow_Neg, Item_Allow_EditRate, Item_Allow_Discount, Item_Is_Weighable"
        Sql &= ", Item_Type"
        Sql &= ", Item_Levy, Item_Addl_Cess_Rate"
        Sql &= ", Item_Allow_Loyalty, Item_id_Proof"
        Sql &= ", Item_Status, Ts"
        Sql &= ", Tax_Perc as Sal_Tax_Perc, Tax_Sc as Sal_Tax_Sc, Tax_Cess_Others as Sal_Tax_Cess_Others"
        Sql &= ", Tax_Cess_Perc as Sal_Tax_Cess_Perc, Tax_Slab_Code"
        Sql &= ", isnull(Pl_Slab, 0) as Pl_Slab"
        Sql &= ", Isnull(sld_inv_status, 0) as sld_inv_status"
        Sql &= ", Uom_Count"
        Sql &= " from Mast_Item with (nolock)"
        ' The inner join drops any item whose major category is missing or has a Maj_Status other
        ' than 1, so such items never reach the till.
        Sql &= " inner join (Select Maj_code, Maj_Name, Maj_Order, Maj_Status from Mast_Category_Major with (nolock)) c on c.Maj_code = Item_Cat_Major and c.Maj_Status = 1"
        Sql &= " left outer join ("
        ' Wholesale prices and Batch_Code come from the batch row whose code equals a per-item
        ' maximum Batch_Code. Through the left join, an item with no batch still appears, with
        ' these columns null.
        Sql &= " Select Batch_Item_Code, Batch_Code, Batch_WS_Price1 as Item_WS_1, Batch_WS_Price2 as Item_WS_2, Batch_WS_Price3 as Item_WS_3"
        Sql &= " from mast_item_batch with (nolock)"
        Sql &= "    inner join ("
        Sql &= "    Select Max(Batch_Code) MaxBatch_Code"
        Sql &= "    from mast_item_batch with (nolock)"
        Sql &= "    group by Batch_Item_Code"
        Sql &= "    ) maxbatch on MaxBatch_Code = Batch_Code"
        Sql &= " ) batch on Batch_Item_Code = Item_Code"
        ' Sales tax figures are looked up by Item_Sal_TaxCode and renamed with a Sal_ prefix; an
        ' unmatched tax code leaves them null.
        Sql &= " left outer join (Select Tax_Code, Tax_Perc, Tax_Sc, Tax_Cess_Others, Tax_Cess_Perc, Tax_Slab_Code from view_tax with (nolock)) S_Tax on Tax_Code = Item_Sal_TaxCode"
        ' Pl_Slab counts the price-level slab rows per item; the isnull in the select turns an
        ' item without slabs into 0.
        Sql &= " left outer join (select Pl_Item_Code, COUNT(*) Pl_Slab from Mast_Price_Level_Slab with (nolock) group by Pl_Item_Code) Pl on Pl_Item_Code = Item_Code"
        Sql &= " left outer join ("
        ' Uom_Count counts only unit links whose unit exists in Mast_Uom, and it stays null rather
        ' than 0 for an item without any.
        Sql &= " Select Item_Code as Uom_Item_Code, Count(Item_Uom_Code) as Uom_Count"
        Sql &= " from Mast_Item_Uom"
        Sql &= " inner join Mast_Uom on Uom_Code = Item_Uom_Code"
        Sql &= " group by Item_Code"
        Sql &= " ) Uom on Uom_Item_Code = Item_Code"
        Sql &= " left outer join ("
        ' The serial subquery keeps the highest sld_inv_status per serial master; the isnull in
        ' the select makes it 0 when no master matches.
        Sql &= " Select sl_mast_code, max(sld_inv_status) sld_inv_status"
        Sql &= " from Mast_Serialized_head"
        Sql &= " inner join Mast_Serialized_dtl on sld_mast_code = sl_mast_code"
        Sql &= " group by sl_mast_code"
        Sql &= " ) Serial on sl_mast_code = item_serial_type"
        ' Only items with item_serial_type 0 are loaded, so the serial join can only match a
        ' master whose code is 0.
        Sql &= " where item_serial_type = 0"
        Con.Remove_DataTable("Item_Master", False)
        Con.Fill_DataSet(Sql, "Item_Master", False)
    End Sub

    Public Sub CreateDenomTable()
        ' Order by 1 sorts on the first column of Mast_Denomination, whichever column that is.
        Sql = "Select * from Mast_Denomination Order by 1"
        Con.Remove_DataTable("Mast_Denomination", False)
        Con.Fill_DataSet(Sql, "Mast_Denomination", False)
    End Sub

    Public Sub CreateTenderTable()
        ' Tenders flagged Hide are left out, and the rest arrive in Displayorder sequence.
        Sql = "select * from mast_tender with (nolock) where Hide = 0 order by Displayorder"
        Con.Remove_DataTable("Mast_Tender", False)
        Con.Fill_DataSet(Sql, "Mast_Tender", False)
    End Sub

    Public Sub CreateTableOrderType()
        ' Only order types with Order_Type_status 1 are loaded.
        Sql = "select * from Mast_Order_Type with (nolock) where Order_Type_status = 1"
        Con.Remove_DataTable("Mast_Order_Type", False)
        Con.Fill_DataSet(Sql, "Mast_Order_Type", False)
    End Sub

    ''' <summary>
    ''' The tables with their open dine-in tickets (count, first time, status), and the plain
    ''' list for the table search.
    ''' </summary>
    Public Sub CreateTableTable()
        ' Table_OrderBy follows the same rule of 0 or less becoming 999. Apart from Bill_Count and
        ' Bill_No, the ticket columns after it are fixed values: Bill_Status 1, no steward, no
        ' customer and a fixed placeholder time.
        Sql = "select Case when MT.Table_OrderBy > 0 then MT.Table_OrderBy else 999 end Table_OrderBy"
        Sql &= ", isnull(T.Bill_Count, 0) as Bill_Count"
        Sql &= ", '1900/01/01' as Bill_Time"
        ' Bill_No is the lowest open ticket number on the table, or 0 for a free table.
        Sql &= ", isnull(T.MinBill_No, 0) as Bill_No"
        Sql &= ", 0 as Bill_Ref_No "
        Sql &= ", 1 as Bill_Status"
        Sql &= ", 0 as Bill_Steward_Code"
        Sql &= ", 0 as Bill_Cust_Code"
        Sql &= ", '' as Bill_Cust_Name"
        Sql &= ", MT.* from Mast_Table MT"
        Sql &= " Left Outer Join ("
        Sql &= " Select Bill_Table_No"
        ' The ticket subquery counts, per table, the tickets with Bill_Status 1 and
        ' Bill_Order_Type 1. The outer left join keeps tables without such tickets, with
        ' Bill_Count 0.
        Sql &= ", COUNT(Bill_No) as Bill_Count"
        Sql &= ", MIN(Bill_Time) as Bill_Time "
        Sql &= ", MIN(Bill_No) as MinBill_No"
        Sql &= ", min(case when Bill_is_Printed = 1 then 3 when Bill_Status = 1 then 2 else 1 end) as Bill_Status"
        Sql &= ", min(Bill_Steward_Code) as Bill_Steward_Code"
        Sql &= " from Tran_Ticket_Head with (nolock)"
        Sql &= " where Bill_Table_No = Bill_Table_No"
        Sql &= " and Bill_Status = 1"
        Sql &= " and Bill_Order_Type = 1"
        Sql &= " Group by Bill_Table_No"
        Sql &= ") T on Bill_Table_No = Table_No"
        Sql &= " where Table_No = Table_No"
        ' Only tables with Table_Status 1 appear. They are ordered by the stored MT.Table_OrderBy,
        ' so a table with order 0 comes before one with order 3.
        Sql &= " and Table_Status = 1"
        Sql &= " Order by MT.Table_OrderBy"
        Con.Remove_DataTable("Mast_Table", False)
        Con.Fill_DataSet(Sql, "Mast_Table", False)
        ' Select_TableLOV holds only the number, id and order of the same active tables, with
        ' Bill_Count fixed at 0 and no ticket data.
        Sql = "select Table_No, Table_Id, 0 as Bill_Count, Case when MT.Table_OrderBy > 0 then MT.Table_OrderBy else 999 end Table_OrderBy"
        Sql &= " from Mast_Table MT where Table_Status = 1 Order by MT.Table_OrderBy"
        Con.Remove_DataTable("Select_TableLOV", False)
        Con.Fill_DataSet(Sql, "Select_TableLOV", False)
    End Sub

    Public Sub CreateKitchenNotesTable()
        Sql = "Select * from Mast_Kitchen_Notes where Kn_status = 1"
        Con.Remove_DataTable("Mast_Kitchen_Notes", False)
        Con.Fill_DataSet(Sql, "Mast_Kitchen_Notes", False)
    End Sub

    Public Sub CreateTranRefMasterTable()
        ' The whole Tran_ref_number table is copied without any filter.
        Sql = "select * from Tran_ref_number with (nolock)"
        Con.Remove_DataTable("Tran_ref_number", False)
        Con.Fill_DataSet(Sql, "Tran_ref_number", False)
    End Sub

    ''' <summary>
    ''' The till's own menu: the allowed items under menu 12, and Exit (9) last.
    ''' </summary>
    Public Sub CreateSubMenuTable()
        Sql = "Select Menu_Id, Menu_Name"
        ' Ampersands are stripped from captions, so a caption '&Void' is shown as 'Void'.
        Sql &= ", Replace(Menu_Caption,'&','') Menu_Caption"
        Sql &= ", Menu_Parent_Level, Menu_ShortKey_Disp, Menu_ShortKey_Value, isnull(Parent_Menu, '') Parent_Menu"
        Sql &= ", Menu_Parent_Id"
        ' Menu_Id 9 gets 9999999 in place of its Menu_Order, which puts it last when the menu is
        ' sorted by Menu_Order.
        Sql &= ", Case when Menu_Id = 9 then 9999999 else Menu_Order end as Menu_Order"
        Sql &= ", Menu_Image, Menu_Password"
        ' A menu without a rights row defaults to Rights_Allow 1, Rights_Admin_Approval 1 and role
        ' 0.
        Sql &= ", isnull(Rights_Allow, 1) as Rights_Allow"
        Sql &= ", isnull(Rights_Admin_Approval, 1) as Rights_Admin_Approval"
        Sql &= ", isnull(Rights_Role_Code, 0) as Rights_Role_Code"
        Sql &= " from mast_menu"
        Sql &= " left outer join Mast_Role_rights on Rights_Menu_Id = Menu_Id"
        Sql &= " left outer join ("
        ' Parent_Menu carries the parent's Menu_Id, because both aliases in the subquery come from
        ' Menu_Id.
        Sql &= " Select Menu_Id Parent_ID, Menu_Id Parent_Menu from Mast_Menu"
        Sql &= " ) Parent on Parent_ID = Menu_Parent_Id"
        Sql &= " where ("
        ' A row is kept when it is a level-1 child of menu 12, its rights allow it (a missing
        ' rights row counts as allowed) and its id is not in the excluded list. Menu_Id 9 is kept
        ' whatever its rights or parent.
        Sql &= " Menu_Parent_Level = 1"
        Sql &= " and isnull(Rights_Allow, 1) = 1"
        Sql &= " and Menu_Parent_Id = 12"
        Sql &= " and isnull(Rights_Allow, 1) <> 0"
        Sql &= " and not Menu_Id in (10002, 10010, 10011, 10003, 10004, 10009, 10007, 10008, 10005)"
        Sql &= " )"
        Sql &= " or (Menu_Id = 9)"
        Con.Remove_DataTable("Mast_SubMenu", False)
        Con.Fill_DataSet(Sql, "Mast_SubMenu", False)
    End Sub

    ''' <summary>
    ''' The open delivery and take-away tickets by customer (all customers for code 0).
    ''' </summary>
    Public Sub CreateDelvieryTable(ByVal Cust_Code As Integer, ByVal Cust_Name As String)
        ' Parameter names, types and values are passed as comma-separated lists. Commas in
        ' Cust_Name therefore become spaces, which keeps the value list at two items: 'A,B' is
        ' sent as 'A B'.
        Con.Remove_DataTable("Delivery_Bills_Cust", False)
        Con.Fill_DataSet_Sp("sp_DeliveryOrder_status", "Delivery_Bills_Cust", "@Cust_Code,@Cust_Name", "int,Varchar", Cust_Code & "," & Replace(Cust_Name, ",", " "), False)
    End Sub

    Public Sub CreateTakeAwayTable(ByVal Cust_Code As Integer, ByVal Cust_Name As String)
        Con.Remove_DataTable("TakeAway_Bills_Cust", False)
        ' Uses the same call pattern as CreateDelvieryTable, against the take-away procedure and
        ' table.
        Con.Fill_DataSet_Sp("sp_TakeAwayOrder_status", "TakeAway_Bills_Cust", "@Cust_Code,@Cust_Name", "int,Varchar", Cust_Code & "," & Replace(Cust_Name, ",", " "), False)
    End Sub
#End Region

End Module
