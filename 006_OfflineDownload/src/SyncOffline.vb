' Downloads a fixed list of master and lookup tables from the server into the shared
' ModConnect.Con_DataSet and saves each one as an XML file with its schema under Download_Path, so
' the data can be read later without a connection. Start creates a thread-pool timer that calls
' Sync_with_Server at once and then every RefreshTime minutes. A sync runs only when the shared
' ModConnect.Sync_Process flag is clear; it sets the flag, opens Con_Sync, and passes each query
' and table name to Create_Local, which fills that table and writes its file. After the last
' table, the whole DataSet is written to a rotating pair of snapshot files and offer images are
' saved to disk. The flag is cleared and the DataSet emptied whether the run succeeds or fails.
Imports System.Threading
''' <summary>
''' Callers set Download_Path and, if needed, RefreshTime before calling Start. The timer's period
''' is fixed when Start builds the timer, and every file path is built from Download_Path at the
''' moment the file is written.
''' </summary>
Public Class SyncOffline
    Private Delegate Sub MyDelegate()

    ''' <summary>
    ''' One connection object serves every sync run of this instance: it is opened at the start of a
    ''' run and closed at its end. Fill_DataSet through it places result tables into
    ''' ModConnect.Con_DataSet, which is where Create_Local looks for them.
    ''' </summary>
    Private Con_Sync As New ClsConnection
    ''' <summary>
    ''' Folder that receives the XML files. Each path is formed as this value, a backslash and the
    ''' file name, so a value of Data gives Data\Mast_State.XML.
    ''' </summary>
    Private Con_Data_LocalPath As String
    ''' <summary>
    ''' Refresh period in minutes, defaulting to 1. Start multiplies it by 60000 to get the timer
    ''' period in milliseconds.
    ''' </summary>
    Private Prop_Refresh_Time As Integer = 1

    ''' <summary>
    ''' These evaluate to Tmp_Hs_15 and Tmp_Hd_15. The names are spliced straight into the
    ''' hold-table queries below.
    ''' </summary>
    Private Hold_TableName_Head As String = "Tmp_Hs_" & 15
    Private Hold_TableName_Dtl As String = "Tmp_Hd_" & 15


    ''' <summary>
    ''' Read at each file write rather than cached, so changing it between runs sends the next run's
    ''' files to the new folder.
    ''' </summary>
    Property Download_Path() As String
        Get
            Return Con_Data_LocalPath
        End Get
        Set(ByVal value As String)
            Con_Data_LocalPath = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by My.Settings rather than a field, so this property and any code reading
    ''' My.Settings.ServerConnection see the same value.
    ''' </summary>
    Property ServerConnection() As String
        Get
            Return My.Settings.ServerConnection
        End Get
        Set(ByVal value As String)
            My.Settings.ServerConnection = value
        End Set
    End Property
    ''' <summary>
    ''' Read only when Start builds the timer, so a new value takes effect on the next Start call. A
    ''' value of 5 gives a period of 300000 ms. Above 35791 the Integer product 60000 * value
    ''' overflows, and Start throws OverflowException. A value of 0 makes the timer fire only once.
    ''' </summary>
    Property RefreshTime() As Integer
        Get
            Return Prop_Refresh_Time
        End Get
        Set(ByVal value As Integer)
            Prop_Refresh_Time = value
        End Set
    End Property

    ''' <summary>
    ''' The timer is kept in a field so it stays referenced. A System.Threading.Timer with no live
    ''' reference can be garbage collected and stop firing.
    ''' </summary>
    Private ThreadTimerCallBack As TimerCallback
    Private ThreadTimer As Timer

    ''' <summary>
    ''' A due time of 0 runs the first sync immediately, then one sync per period. Each tick runs on
    ''' a thread-pool thread, so a tick can begin while an earlier one is still working. The flag
    ''' check in Sync_with_Server makes such a tick do nothing.
    ''' </summary>
    Public Sub Start()
        ' Sync_with_Server takes no parameter, but VB's relaxed delegate conversion still binds it
        ' to TimerCallback. The state object the timer passes (Nothing here) is simply dropped.
        ThreadTimerCallBack = AddressOf Sync_with_Server
        ThreadTimer = New Timer(ThreadTimerCallBack, Nothing, 0, 60000 * Prop_Refresh_Time)
    End Sub

    ''' <summary>
    ''' Returns the module-level flag. It is True while any sync is running, including one started
    ''' through another instance of this class, because the flag lives in ModConnect.
    ''' </summary>
    Public Function Sync_Status() As Boolean
        Return ModConnect.Sync_Process
    End Function

    ''' <summary>
    ''' Runs one full download. Each Create_Local call adds one table to ModConnect.Con_DataSet and
    ''' writes its XML file, in the order below. If any call throws, the remaining tables are
    ''' skipped, the snapshot and image steps do not run, and a message names the table last
    ''' assigned to TblName.
    ''' </summary>
    Public Sub Sync_with_Server()
        Dim Sql As String, TblName As String
        ' Records whether this call set the busy flag. The Finally block clears the shared DataSet
        ' only for a run this call started, never for one that a skipped tick found in progress.
        Dim Own_Sync As Boolean = False

        Try
            ' When the flag is already True, the whole body is skipped. Own_Sync then stays False,
            ' so the Finally block leaves the other run's data alone.
            If ModConnect.Sync_Process = False Then

                Dim bytImage As System.IO.MemoryStream
                Dim DvOffer As DataView, RowCount As Integer

                ' The flag is set before any work so that overlapping ticks see it. It is cleared
                ' again at the end of the run or in the Catch.
                ModConnect.Sync_Process = True
                Own_Sync = True
                ' The DataSet is emptied first so rows from a previous run are not mixed in. With
                ' EnforceConstraints turned off, loading rows into these tables does not raise
                ' constraint exceptions.
                ModConnect.Con_DataSet.Clear()
                ModConnect.Con_DataSet.EnforceConstraints = False
                Con_Sync.Open()

                ' TblName serves as both the target table name and the XML file name. Assigning it
                ' before each call also lets the Catch message report which load was under way.
                Sql = "Select State_Code, State_Name from Mast_State with (nolock)"
                TblName = "Mast_State"
                Create_Local(Sql, TblName, "", "", "", False)


                ' Select * copies every column, so this file's columns follow whatever columns the
                ' server table has at the time.
                Sql = "Select * from Mast_User with (nolock)"
                TblName = "User_Master"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Tran_Ref_Master with (nolock)"
                TblName = "Tran_Ref_Master"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Ver_Cur, Ver_New, Ver_Updates_path, Ver_RelNotes_Path from Info_Version with (nolock)"
                TblName = "Info_Version_Master"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Rights_Role_Code, Rights_Menu_Id, Rights_Screen_Code, Rights_Prg_Code, Rights_Allow, Rights_Admin_Approval"
                Sql &= " from Mast_Role_rights with (nolock)"
                TblName = "Mast_Role_Rights_Admin_Approval"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Menu_Id, Menu_Password"
                Sql &= " from Mast_Menu"
                TblName = "Mast_Menu_Rights_Password"
                Create_Local(Sql, TblName, "", "", "", False)

                ' The left join to the rights table with isnull(Rights_Allow, 1) = 1 keeps
                ' programs that have no rights row as well as those explicitly allowed. Only a
                ' rights row whose Rights_Allow is not 1 removes a program. Rights_Role_Code
                ' becomes 0 where no rights row matched.
                Sql = "select isnull(Rights_Role_Code, 0) as Rights_Role_Code, Fk_Shift_Value, Fk_Key_Value, Prg_Code, Prg_Name_Display, Prg_Desc"
                Sql &= " from mast_func_key_value Fk"
                Sql &= " inner join ("
                Sql &= " Select Rights_Role_Code, Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc "
                Sql &= " from mast_func_prog_value "
                Sql &= " left outer join "
                Sql &= " Mast_Role_rights on Rights_Screen_Code = Prg_Screen_code "
                Sql &= " and Rights_Prg_Code = Prg_Code "
                Sql &= " and Rights_Screen_Code = " & 15 & " "
                Sql &= " where Prg_Screen_code = " & 15
                Sql &= " and isnull(Rights_Allow, 1) = 1"
                Sql &= " ) Prg on Prg_Screen_code = Fk_Screen_Code and Prg_Code = Fk_Code"
                Sql &= " where Fk_Screen_code = " & 15
                Sql &= " Order by Fk_Key_Value"
                TblName = "Function_Key"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Rows are sorted by column position so they come out in layout order.
                Sql = "Select * from Mast_transaction_layout where Layout_Screen_Code = " & 15
                Sql &= " Order by Layout_Column_Position"
                TblName = "Transaction_Layout"
                Create_Local(Sql, TblName, "", "", "", False)

                ' The condition 1 = 2 matches no row, so this saves only the column structure as
                ' an empty table. Style 103 in convert formats the date as dd/mm/yyyy text.
                Sql = "select Hold_Ref_Name, convert(varchar(10),Hold_Dt, 103) as Hold_Dt, Hold_No, Hold_Amount from " & Hold_TableName_Head & " with (nolock) where 1 = 2"
                TblName = "Sales_HoldTran_Lov"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Only customers with status 1 appear in this sales list. The tender customer
                ' lists further down take all customers.
                Sql = "select Cust_Code, Cust_Id, Cust_Name, Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_City, Cust_Mobile, Cust_Phone_Res from Mast_Customer with (nolock) where Cust_Status = 1"
                TblName = "Sales_Cust_Lov"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "select Pl_Code, Pl_Name from Mast_Price_Level with (nolock) where Pl_Status = 1"
                TblName = "Sales_PriceLevel_Lov"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "select Pl_Item_Code, Pl_Qty, Pl_Rate, Pl_DiscType from Mast_Price_Level_Slab"
                TblName = "Pricelevel_Slab"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "select SalesMan_Code, SalesMan_Id, SalesMan_Name from Mast_Sales_Man where SalesMan_Status = 1"
                TblName = "Sales_SalesMan_Lov"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Cust_Code, Branch_Code, Cust_Id, Cust_Name, Cust_Type"
                Sql &= ", Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_City, Cust_PinCode, Cust_Mobile"
                Sql &= ", Cust_Gst_Number, Cust_Credit_Days, Cust_Credit_Allowed, Cust_Credit_Limit, Cust_DOB, Cust_MD"
                Sql &= ", Cust_Loyalty_Allowed, Cust_HomeDeliv_Allowed, Cust_Offer_Allowed, Cust_Discount_Allowed"
                Sql &= ", Cust_Price_Level, Cust_Sales_Type, Cust_Gst_Number, Cust_State_Code"
                Sql &= ", Cust_Status, Cust_Tcs_Perc, Ts"
                Sql &= " from View_Customer with (nolock)"
                TblName = "Fill_Cust_Hdr"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Only active, saleable items with serial type 0 are listed.
                Sql = "SELECT [Item_Code]"
                Sql &= ", [Item_Id]"
                Sql &= ", [Item_Name]"
                Sql &= ", [Item_lngshort_name]"
                Sql &= ", [Item_Alias]"
                Sql &= ", [Item_Basic_Cost]"
                Sql &= ", [Item_Selling]"
                Sql &= ", [Item_Net_Cost]"
                Sql &= ", [Item_Mrp]"
                Sql &= ", [Item_Tax_Excempted]"
                Sql &= ", [Item_Tax_IE]"
                Sql &= ", [Item_Pur_TaxCode]"
                Sql &= ", [Item_Sal_TaxCode]"
                Sql &= ", [Item_Weight]"
                Sql &= ", [Item_Decimal]"
                Sql &= ", [Item_Batch_Conf]"
                Sql &= ", [Item_Pkd_Conf]"
                Sql &= ", [Item_Exp_Conf]"
                Sql &= ", [Item_Meter_Conf]"
                Sql &= ", [Item_Is_Remind]"
                Sql &= ", [Item_Remind_Qty]"
                Sql &= ", [Item_Allow_Neg]"
                Sql &= ", [Item_Allow_EditRate]"
                Sql &= ", [Item_Is_Weighable]"
                Sql &= ", [Item_Gst_HSN]"
                Sql &= ", [Item_Comp]"
                Sql &= ", [Ts]"
                Sql &= ", [Item_Short_name]"
                Sql &= ", [Item_Type]"
                Sql &= ", [Item_UOM]"
                Sql &= ", [Item_Warranty_Month]"
                Sql &= " FROM [Mast_Item] with (nolock)"
                Sql &= " where [Item_Status] = 1"
                Sql &= " and [Item_Non_Sales] = 0"
                Sql &= " and item_serial_type = 0"
                TblName = "Sales_Item_Lov"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Grouping on every other column and taking max(calc_total) leaves one row per
                ' formula entry, even when the joins produce several rows for it.
                Sql = "select med_edcc_no, mfcd_display_caption_perc"
                Sql &= ", mfcd_display_caption_amt, calc_perc, calc_profitperc"
                Sql &= ", calc_bill_wise, max(calc_total) calc_total"
                Sql &= " From mast_formula_cat_dtl"
                Sql &= " inner join mast_calc_config on calc_no = med_edcc_no"
                Sql &= " inner join mast_calc_master on Mast_Calc_Code = Calc_Formula_no and Mast_calc_catcode = med_for_cat_id"
                Sql &= " Where med_for_cat_id = " & 2
                Sql &= " group by med_edcc_no, mfcd_display_caption_perc"
                Sql &= ", mfcd_display_caption_amt, calc_perc, calc_profitperc"
                Sql &= ", calc_bill_wise"
                TblName = "Formula_Dgv_Height"
                Create_Local(Sql, TblName, "", "", "", False)

                ' A zero or negative category order or item order becomes 999, so unordered
                ' entries sort after ordered ones: Maj_order 3 stays 3, while 0 becomes 999.
                ' Pl_Slab counts each item's price level slab rows and is 0 when the item has
                ' none.
                Sql = "Select Item_Code, Item_Id, Item_Alias, Item_Name, Item_Short_Name, Item_LngShort_Name"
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
                ' The inner join with Maj_Status = 1 drops items whose major category is inactive
                ' or missing.
                Sql &= " inner join (Select Maj_code, Maj_Name, Maj_Order, Maj_Status from Mast_Category_Major with (nolock)) c on c.Maj_code = Item_Cat_Major and c.Maj_Status = 1"
                ' This subquery takes the highest Batch_Code per item and joins back to that
                ' batch, so each item carries the wholesale prices of that batch. Items with no
                ' batch get nulls in these columns.
                Sql &= " left outer join ("
                Sql &= " Select Batch_Item_Code, Batch_Code, Batch_WS_Price1 as Item_WS_1, Batch_WS_Price2 as Item_WS_2, Batch_WS_Price3 as Item_WS_3"
                Sql &= " from mast_item_batch with (nolock)"
                Sql &= "    inner join ("
                Sql &= "    Select Max(Batch_Code) MaxBatch_Code"
                Sql &= "    from mast_item_batch with (nolock)"
                Sql &= "    group by Batch_Item_Code"
                Sql &= "    ) maxbatch on MaxBatch_Code = Batch_Code"
                Sql &= " ) batch on Batch_Item_Code = Item_Code"
                Sql &= " left outer join (Select Tax_Code, Tax_Perc, Tax_Sc, Tax_Cess_Others, Tax_Cess_Perc, Tax_Slab_Code from view_tax with (nolock)) S_Tax on Tax_Code = Item_Sal_TaxCode"
                Sql &= " left outer join (select Pl_Item_Code, COUNT(*) Pl_Slab from Mast_Price_Level_Slab with (nolock) group by Pl_Item_Code) Pl on Pl_Item_Code = Item_Code"
                Sql &= " left outer join ("
                Sql &= " Select Item_Code as Uom_Item_Code, Count(Item_Uom_Code) as Uom_Count"
                Sql &= " from Mast_Item_Uom"
                Sql &= " inner join Mast_Uom on Uom_Code = Item_Uom_Code"
                Sql &= " group by Item_Code"
                Sql &= " ) Uom on Uom_Item_Code = Item_Code"
                ' The serial summary is joined on item_serial_type. Because of the filter
                ' item_serial_type = 0, only a serialized head with code 0 can match; for every
                ' other item, sld_inv_status falls back to 0 through the isnull above.
                Sql &= " left outer join ("
                Sql &= " Select sl_mast_code, max(sld_inv_status) sld_inv_status"
                Sql &= " from Mast_Serialized_head"
                Sql &= " inner join Mast_Serialized_dtl on sld_mast_code = sl_mast_code"
                Sql &= " group by sl_mast_code"
                Sql &= " ) Serial on sl_mast_code = item_serial_type"
                Sql &= " where item_serial_type = 0"
                TblName = "Fill_Item_Hdr"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "select * from View_Item_Category_List"
                TblName = "MastItemCategory_Print"
                Create_Local(Sql, TblName, "", "", "", False)

                'Loyalty Program Master
                Sql = "Select LoyPrg_Code, LoyPrg_ID, LoyPrg_Name"
                Sql &= ", LoyPrg_Type, LoyPrg_From_Date, LoyPrg_To_Date"
                Sql &= ", LoyPrg_Rec_Period, LoyPrg_Status"
                Sql &= " from Mast_LoyaltyPrg with (nolock)"
                TblName = "Mast_LoyaltyPrg"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Limited to formula entries of category 2 and sorted by Calc_Order, so the
                ' calculation steps come out in sequence.
                Sql = "select Calc_Formula_No, Calc_No, Calc_Perc, Calc_Formula, Calc_Profitperc, Calc_AddSub, Calc_Order, Calc_PartOfRate, Calc_AddTax, Calc_Cat_precision, Calc_ExcludeTax, Calc_Bill_Wise, Calc_Total from Mast_Calc_Config inner join Mast_Formula_Cat_Dtl on med_edcc_no = Calc_No and med_for_cat_id = 2 Order by Calc_Order"
                TblName = "Formula_Calc_2"
                Create_Local(Sql, TblName, "", "", "", False)

                ' The condition 1=-1 is never true, so only the column structure is saved.
                Sql = "Select * from Mast_Tran_Process with (nolock) where 1=-1"
                TblName = "Sales_Tran_Process"
                Create_Local(Sql, TblName, "", "", "", False)

                ' The batch selects from the hold table only when it exists as a user table. When
                ' it does not, no result set comes back, and the Contains check in Create_Local
                ' skips writing a file if no table was added.
                Sql = "if exists (Select 1 FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & Hold_TableName_Head & "') and [Type] = 'U') begin select * from " & Hold_TableName_Head & " end"
                TblName = "Lov_Hold_Head"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "if exists (Select 1 FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & Hold_TableName_Dtl & "') and [Type] = 'U') begin select * from " & Hold_TableName_Dtl & " end"
                TblName = "Lov_Hold_Dtl"
                Create_Local(Sql, TblName, "", "", "", False)

                ' isnull turns missing variant attributes into empty strings, so batches without a
                ' variant still get text values rather than nulls. Both dates are also given as
                ' dd/mm/yyyy text (style 103) beside the raw date columns.
                Sql = "Select Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off"
                Sql &= ", Batch_Batch_No, Batch_Pkd_Dt, Batch_Exp_Dt, Convert(Varchar(10), Batch_Pkd_Dt, 103) Batch_Pkd_DtFrmt, Convert(Varchar(10), Batch_Exp_Dt, 103) Batch_Exp_DtFrmt"
                Sql &= ", Batch_Cur_Stock"
                Sql &= ", Batch_Book_Type"
                Sql &= ", isnull(Var_Id, '') as Var_Tag_Nunber"
                Sql &= ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                Sql &= ", isnull(Var_Style_Name, '') as Var_Style_Name"
                Sql &= ", isnull(Var_Design_Code, '') as Var_Design_Code"
                Sql &= ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                Sql &= ", isnull(Var_Size_Name, '') as Var_Size_Name"
                Sql &= ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                Sql &= ", isnull(Var_Material_Name, '') as Var_Material_Name"
                Sql &= ", Batch_WS_Price1, Batch_WS_Price2, Batch_WS_Price3"
                Sql &= ", Batch_Addl_Price1, Batch_Addl_Price2"
                Sql &= ", Batch_Variant_Code"
                Sql &= ", Batch_Comp, Batch_Loca"
                Sql &= ", Batch_Status"
                Sql &= " from mast_item_batch with (nolock)"
                Sql &= " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl with (nolock)) Var on Var_Code = Batch_Variant_Code"
                TblName = "Fill_Item_Batch"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Current stock is selected twice, under its own name and as
                ' BatchDtl_Batch_Cur_Stock, so both columns start with the same value.
                Sql = "Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock, BatchDtl_Cur_Stock as BatchDtl_Batch_Cur_Stock"
                Sql &= " from Mast_Item_Batch_Dtl with (nolock)"
                TblName = "Stock_Update_Batch_Detail"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Pairs each type 6 item with the type 5 item named by its bulk code. Parent_Qty
                ' is the child weight divided by the parent weight, so a child weighing 0.5 under
                ' a parent weighing 25 gives 0.02. A null parent weight counts as 1. Children with
                ' no matching parent are dropped by the final where clause.
                Sql = "Select Child_Item_Code, isnull(Parent_Item_Code, 0) as Parent_Item_Code, (Child_Item_Weight / cast(isnull(Parent_Item_Weight, 1) as money)) as Parent_Qty"
                Sql &= " from ("
                Sql &= " Select Item_Code as Child_Item_Code, Item_Weight as Child_Item_Weight, Item_Bulk_Code as Child_Item_Bulk_Code"
                Sql &= " from Mast_Item with (nolock)"
                Sql &= " where Item_Type = 6"
                Sql &= " ) CI"
                Sql &= " left outer join ("
                Sql &= " Select Item_Code as Parent_Item_Code, Item_Name, Item_Allow_Neg, Item_Weight as Parent_Item_Weight"
                Sql &= " from Mast_Item with (nolock)"
                Sql &= " where Item_Type = 5"
                Sql &= " ) PI on Parent_Item_Code = isnull(Child_Item_Bulk_Code, 0)"
                Sql &= " where isnull(Parent_Item_Code, 0) <> 0"
                TblName = "Stock_Update_Parent_Child_Batch_Detail"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Each EAN row is joined to its item to add the item's status. Rows whose item is
                ' missing are dropped by the inner join.
                Sql = "Select Item_Code, Item_Eancode, Item_BatchCode, Item_Status"
                Sql &= " from mast_item_eancode b with (nolock)"
                Sql &= " inner join (Select Item_Code as I_Item_Code, Item_Comp, Item_Status from mast_item with (nolock)) a on a.I_Item_Code = b.item_code"

                TblName = "Item_EanCode"


                Create_Local(Sql, TblName, "", "", "", False)

                ' A single row with code 0 and a blank name comes ahead of all item units. Each
                ' real row's name is the unit name, then ' - ', then the unit quantity as text.
                Sql = "Select 0 as Item_Code, 0 as Code, '  ' as Name"
                Sql &= " union all "
                Sql &= " Select Item_Code, Item_Uom_Code as Code, Uom_Name + ' - ' + convert(varchar(10), Item_Uom_Qty) as Name from Mast_Item_Uom"
                Sql &= " inner join Mast_Uom on Uom_Code = Item_Uom_Code"
                TblName = "Lov_UOM_Mast"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Mast_Item_UOM_Batch"
                TblName = "Mast_Item_UOM_Batch"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Mast_Item_Variant_Head with (nolock)"
                TblName = "Variant_Conf_Head"
                Create_Local(Sql, TblName, "", "", "", False)

                ' One blank row with code 0 is produced for each variant type, followed by the
                ' real entries. Each type's list therefore offers an empty choice.
                Sql = "Select 0 as Code, '' as Name, VarType_Code as VarTypeDtl_Type_Code, 1 as VarTypeDtl_Status from Mast_Variant_Type with (nolock)"
                Sql &= " union all "
                Sql &= " Select vartyp.VarTypeDtl_Code as Code, VarTypeDtl_Name as Name, VarTypeDtl_Type_Code, VarTypeDtl_Status from Mast_Variant_Type_Dtl vartyp with (nolock)"
                TblName = "Lov_Variant_Mast_1"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select VarTypeDtl_Code, VarTypeDtl_Item_Code from Mast_Item_Variant_Type_Dtl with (nolock)"
                TblName = "Lov_Variant_Mast_2"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "select * from View_item_variant_Dtl"
                TblName = "Fill_Variant_Data_N_Grid"
                Create_Local(Sql, TblName, "", "", "", False)

                ' The inner joins keep only variants whose summary batch and item both exist. They
                ' add the batch's current stock and the item's status.
                Sql = "select Var_Item_Code, Var_Code, Var_Id"
                Sql &= ", Var_Brand_Code, Var_Style_Code, Var_Colour_Code, Var_Design_Code, Var_Size_Code"
                Sql &= ", Var_Gender_Code, Var_Material_Code"
                Sql &= ", Brand_Name, Style_Name, Colour_Name, Size_Name, Gender_Name, Material_Name"
                Sql &= ", Var_BatchSum_Code, Var_BatchDtl_Code "
                Sql &= ", Batch_Cur_Stock"
                Sql &= ", Item_Status"
                Sql &= " from View_item_variant_Dtl with (nolock)"
                Sql &= " inner join (Select Batch_Code, Batch_Cur_Stock from Mast_Item_Batch with (nolock)) Batch on Batch_Code = Var_BatchSum_Code"
                Sql &= " inner join (Select Item_Code as I_Item_Code, Item_Status from mast_item with (nolock)) a on I_Item_Code = Var_Item_Code"
                TblName = "Item_Batch_Variant_Dtl"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select ibar_barcode_value, ibar_Item_Code, ibar_Selling, ibar_Batch_Code, ibar_BatchDtl_code "
                Sql &= " from Mast_iBarCode with (nolock)"
                TblName = "Mast_iBarCode"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "select Coupon_Name, Coupon_Code, Coupon_Seq_No_Reg from Mast_Coupon with (nolock)"
                TblName = "Tender_Coupdenom"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Coup_Denom_Code, Coup_Denom_Amt from Mast_Coupon_Denom with (nolock)"
                TblName = "Tender_Coupon_Denom"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Unlike the coupon list just above, this one keeps only coupons with status 1 and
                ' adds the service charge.
                Sql = "Select Coupon_Name, Coupon_Code, Coupon_Srv_Chrg, Coupon_Seq_No_Reg from Mast_Coupon with (nolock) where Coupon_Status = 1"
                TblName = "Tender_coupon_Mast"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Only active banks flagged as card terminals are offered for card tender.
                Sql = "Select Bank_Name, Bank_Code, Bank_Card_Srv_Chrg from Mast_Bank with (nolock) where Bank_Is_CardTerminal = 1 and Bank_Status = 1"
                TblName = "Tender_CreditCard_Mast"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select cust_code, cust_id, cust_name, cust_mobile from Mast_Customer with (nolock)"
                TblName = "Tender_Cust"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Cust_Code, Cust_Name, Cust_Credit_Allowed, Cust_Credit_Limit, Cust_Credit_Days"
                Sql &= " from Mast_Customer with (nolock)"
                TblName = "Tender_Cust_Mast"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Wallet_Name, Wallet_Code"
                Sql &= " from Mast_Wallet with (nolock)"
                Sql &= " where Wallet_Status = 1"
                TblName = "Tender_Wallet_Mast"
                Create_Local(Sql, TblName, "", "", "", False)

                'NEFT
                Sql = "select Ledger_Code, Ledger_Name"
                ' Keeps active ledgers of type 1 whose parent path matches either pattern, sorted
                ' by name. The gift voucher list below uses the same shape with a single pattern.
                Sql &= " from Mast_Acc_Ledger with (nolock)"
                Sql &= " where Ledger_Status = 1 and Ledger_Type = 1"
                Sql &= " and (Ledger_Parent like '%.-17.%' or Ledger_Parent like '%.-18.%')"
                Sql &= " Order by Ledger_Name"
                TblName = "Tender_Neft_Mast"
                Create_Local(Sql, TblName, "", "", "", False)

                'Gift Voucher Master
                Sql = "select Ledger_Code, Ledger_Name"
                Sql &= " from Mast_Acc_Ledger with (nolock)"
                Sql &= " where Ledger_Status = 1 and Ledger_Type = 1"
                Sql &= " and (Ledger_Parent like '%.-8.%')"
                Sql &= " Order by Ledger_Name"
                TblName = "Tender_Gv_Mast"
                Create_Local(Sql, TblName, "", "", "", False)

                'Tender Master
                Sql = "select * from mast_tender with (nolock) where Hide = 0 order by Displayorder"
                TblName = "Mast_Tender"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "select * from Mast_Order_Type with (nolock) where Order_Type_status = 1"
                TblName = "Mast_Order_Type"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "select * from Tran_ref_number with (nolock)"
                TblName = "Tran_ref_number"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select DelBoy_Name, DelBoy_Code "
                Sql &= " from Mast_Delivery_Boy "
                Sql &= " where DelBoy_Status = 1 Order by DelBoy_Name"
                TblName = "Reprint_Delivery_Boy_Mast"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Uom_Code, Uom_Id from Mast_Uom"
                TblName = "Mast_Uom"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Crate_Code, Crate_Id, Crate_Name, Crate_Deliv_Bill_no, Crate_Status from Mast_Crate"
                TblName = "Mast_Crate"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Till_code from Mast_Till"
                TblName = "Reprint_Ctr"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Tender_Prefix, Description from mast_tender with (nolock) where Hide = 0"
                TblName = "Reprint_Tender_Mast"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Batch_Item_code, Batch_Selling, Batch_Mrp, Batch_Cur_Stock"
                Sql &= ", Batch_Comp, Batch_Loca"
                Sql &= " from mast_item_batch with (nolock)"
                TblName = "Batch_Stock_Dtl"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Stock is summed per item within each company and location. For example, two
                ' batches of one item holding 4 and 6 in the same location give one row of 10.
                Sql = "Select Batch_Item_code, Sum(Batch_Cur_Stock) as Batch_Cur_Stock"
                Sql &= ", Batch_Comp, Batch_Loca"
                Sql &= " from mast_item_batch"
                Sql &= " group by Batch_Item_code"
                Sql &= ", Batch_Comp, Batch_Loca"
                TblName = "Batch_Tot_Stock_Dtl"
                Create_Local(Sql, TblName, "", "", "", False)

                ' One total outstanding amount per customer code. The next query does the same for
                ' dues.
                Sql = "Select Out_Cust_Code, sum(Out_Amt) Out_Amt"
                Sql &= " from Out_Customer with (nolock)"
                Sql &= " group by Out_Cust_Code"
                TblName = "Tender_Cust_Out"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Due_Cust_Code, sum(Due_Amt) Due_Amt"
                Sql &= " from Due_Customer with (nolock)"
                Sql &= " group by Due_Cust_Code"
                TblName = "Tender_Cust_Due"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Points are taken only from loyalty programs whose status is 1.
                Sql = "Select LoyPrg_Cust_Code, LoyPrg_Points"
                Sql &= " from tran_loyaltyprg_head with (nolock)"
                Sql &= " where LoyPrg_Code in (select loyprg_code from mast_loyaltyprg with (nolock) where loyprg_status = 1)"
                TblName = "Cust_LoyPrg"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * "
                Sql &= " from mast_delivery_boy"
                TblName = "mast_delivery_boy"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * "
                Sql &= " from mast_sales_man"
                TblName = "mast_sales_man"
                Create_Local(Sql, TblName, "", "", "", False)

                ' One row for each active location of each active company.
                Sql = "Select Comp_Name, Comp_Code"
                Sql &= ", Loca_Name, Loca_Code"
                Sql &= " from Mast_Company "
                Sql &= " inner join Mast_Location on Loca_Comp_Code = Comp_Code and Loca_Status = 1"
                Sql &= " where Comp_Status = 1"
                TblName = "Select_Company_Master"
                Create_Local(Sql, TblName, "", "", "", False)

                ' A Tax_End_Amt of 0 is treated as open-ended and replaced by 9999999999. A slab
                ' starting at 1000 with end 0 therefore covers every amount from 1000 upward in a
                ' range check.
                Sql = "select Tax_Code, Tax_Start_Amt"
                Sql &= ", case when Tax_End_Amt = 0 then 9999999999 else Tax_End_Amt end as Tax_End_Amt"
                Sql &= ", Tax_Perc, Ts"
                Sql &= " from Mast_Tax_Slab"
                TblName = "Tax_Slab"
                Create_Local(Sql, TblName, "", "", "", False)

                ' The full company and location tables are saved beside the filtered list above.
                Sql = "Select * from Mast_Company"
                TblName = "Fill_Company_Details"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Mast_Location"
                TblName = "Fill_Location_Details"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Mast_Config with (nolock)"
                TblName = "Mast_Configure"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Mast_Config_User with (nolock)"
                TblName = "Mast_Config_User"
                Create_Local(Sql, TblName, "", "", "", False)

                'Offer
                Sql = "Select Mast_Offer_Bill.* from Mast_Offer_Bill with (nolock) inner join Mast_Offer_Head with (nolock) on Off_Head_Code = Off_Bill_Offer_Code and Off_Head_Status = 1"
                TblName = "Mast_Offer_Bill"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Mast_Offer_Family with (nolock)"
                TblName = "Mast_Offer_Family"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Mast_Offer_Image with (nolock)"
                TblName = "Mast_Offer_Image"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Mast_Offer_Head with (nolock) where Off_Head_Status = 1"
                TblName = "Mast_Offer_Head"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Mast_Offer_Issue.* from Mast_Offer_Issue with (nolock) inner join Mast_Offer_Head with (nolock) on Off_Head_Code = Off_Iss_Offer_Code and Off_Head_Status = 1"
                TblName = "Mast_Offer_Issue"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Mast_Offer_Product.* from Mast_Offer_Product with (nolock) inner join Mast_Offer_Head with (nolock) on Off_Head_Code = Off_Pro_Offer_Code and Off_Head_Status = 1"
                TblName = "Mast_Offer_Product"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Mast_Offer_Schedule_Days.* from Mast_Offer_Schedule_Days with (nolock) inner join Mast_Offer_Head with (nolock) on Off_Head_Code = Off_SD_Offer_Code and Off_Head_Status = 1"
                TblName = "Mast_Offer_Schedule_Days"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Mast_Offer_Schedule_Hours.* from Mast_Offer_Schedule_Hours with (nolock) inner join Mast_Offer_Head with (nolock) on Off_Head_Code = Off_SH_Offer_Code and Off_Head_Status = 1"
                TblName = "Mast_Offer_Schedule_Hours"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Mast_Offer_Schedule_NBill.* from Mast_Offer_Schedule_NBill with (nolock) inner join Mast_Offer_Head with (nolock) on Off_Head_Code = Off_SNB_Offer_Code and Off_Head_Status = 1"
                TblName = "Mast_Offer_Schedule_NBill"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Mast_Offer_Schedule_Type.* from Mast_Offer_Schedule_Type with (nolock) inner join Mast_Offer_Head with (nolock) on Off_Head_Code = Off_ST_Offer_Code and Off_Head_Status = 1"
                TblName = "Mast_Offer_Schedule_Type"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Mast_Offer_Sub_Issue.* from Mast_Offer_Sub_Issue with (nolock) inner join Mast_Offer_Head with (nolock) on Off_Head_Code = Off_SubIss_Offer_Code and Off_Head_Status = 1"
                TblName = "Mast_Offer_Sub_Issue"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select Mast_Offer_Sub_Product.* from Mast_Offer_Sub_Product with (nolock) inner join Mast_Offer_Head with (nolock) on Off_Head_Code = Off_SubPro_Offer_Code and Off_Head_Status = 1"
                TblName = "Mast_Offer_Sub_Product"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Agents and agent groups are limited to status 1.
                Sql = "select Agent_Code, Agent_Id, Agent_Name, Agent_Group, Agent_Group_Name, Agent_Mobile, Agent_Cash_Comm, Agent_Other_Comm from View_Agent where Agent_Status = 1"
                TblName = "Fill_Agent_Lov"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "select Agent_Code, Agent_Group, Agent_Group_Name, Agent_Id, Agent_Name, Agent_Mobile, Agent_Cash_Comm, Agent_Other_Comm from View_Agent_Group where Agent_Status = 1"
                TblName = "Fill_AgentGroup_Lov"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from View_Offer_Eligible"
                TblName = "View_Offer_Eligible"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from View_Offer_MonthlyRation"
                TblName = "View_Offer_MonthlyRation"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from View_Offer_Promotion_Type"
                TblName = "View_Offer_Promotion_Type"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from View_Offer_Mast_Item"
                TblName = "View_Offer_Mast_Item"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from View_Offer_Issue"
                TblName = "View_Offer_Issue"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from View_Offer_Product"
                TblName = "View_Offer_Product"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from View_Offer_Product_Exception"
                TblName = "View_Offer_Product_Exception"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Tables with no positive order get 999 and sort last. The selected bill columns
                ' are fixed starting values (no bills, status 1, time 1900/01/01), so every table
                ' row carries the same empty bill state into the file.
                Sql = "select Case when MT.Table_OrderBy > 0 then MT.Table_OrderBy else 999 end Table_OrderBy"
                Sql &= ", 0 as Bill_Count"
                Sql &= ", '1900/01/01' as Bill_Time"
                Sql &= ", 0 as Bill_No"
                Sql &= ", 0 as Bill_Ref_No "
                Sql &= ", 1 as Bill_Status"
                Sql &= ", 0 as Bill_Steward_Code"
                Sql &= ", 0 as Bill_Cust_Code"
                Sql &= ", '' as Bill_Cust_Name"
                Sql &= ", MT.* from Mast_Table MT"
                Sql &= " Left Outer Join ("
                Sql &= " Select Bill_Table_No"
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
                Sql &= " and Table_Status = 1"
                Sql &= " Order by MT.Table_OrderBy"
                TblName = "Mast_Table"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Uses the same ordering rule as the table list above, with only the id columns
                ' and a zero bill count.
                Sql = "select Table_No, Table_Id"
                Sql &= ", 0 as Bill_Count"
                Sql &= ", Case when MT.Table_OrderBy > 0 then MT.Table_OrderBy else 999 end Table_OrderBy"
                Sql &= " from Mast_Table MT"
                Sql &= " where Table_Status = 1"
                Sql &= " Order by MT.Table_OrderBy"
                TblName = "Select_TableLOV"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Order by 1 sorts by the table's first column.
                Sql = "Select * from Mast_Denomination Order by 1"
                TblName = "Mast_Denomination"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Mast_Steward where Stew_status = 1"
                TblName = "Mast_Steward"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from View_ItemKitchen"
                TblName = "MastItemKitchen_Print"
                Create_Local(Sql, TblName, "", "", "", False)

                Sql = "Select * from Mast_Kitchen_Notes where Kn_status = 1"
                TblName = "Mast_Kitchen_Notes"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Every & is removed from the captions, and menu 9 gets order 9999999 so it sorts
                ' after the rest. Menu 9 is always included through the or branch. Any other menu
                ' needs level 1, parent 12, allowed rights (no rights row counts as allowed) and
                ' an id outside the excluded list.
                Sql = "Select Menu_Id, Menu_Name"
                Sql &= ", Replace(Menu_Caption,'&','') Menu_Caption"
                Sql &= ", Menu_Parent_Level, Menu_ShortKey_Disp, Menu_ShortKey_Value, isnull(Parent_Menu, '') Parent_Menu"
                Sql &= ", Menu_Parent_Id"
                Sql &= ", Case when Menu_Id = 9 then 9999999 else Menu_Order end as Menu_Order"
                Sql &= ", Menu_Image, Menu_Password"
                Sql &= ", isnull(Rights_Allow, 1) as Rights_Allow"
                Sql &= ", isnull(Rights_Admin_Approval, 1) as Rights_Admin_Approval"
                Sql &= ", isnull(Rights_Role_Code, 0) as Rights_Role_Code"
                Sql &= " from mast_menu"
                Sql &= " left outer join Mast_Role_rights on Rights_Menu_Id = Menu_Id"
                Sql &= " left outer join ("
                Sql &= " Select Menu_Id Parent_ID, Menu_Id Parent_Menu from Mast_Menu"
                Sql &= " ) Parent on Parent_ID = Menu_Parent_Id"
                Sql &= " where ("
                Sql &= " Menu_Parent_Level = 1"
                Sql &= " and isnull(Rights_Allow, 1) = 1"
                Sql &= " and Menu_Parent_Id = 12"
                Sql &= " and isnull(Rights_Allow, 1) <> 0"
                Sql &= " and not Menu_Id in (10002, 10010, 10011, 10003, 10004, 10009, 10007, 10008, 10005)"
                Sql &= " )"
                Sql &= " or (Menu_Id = 9)"
                TblName = "Mast_SubMenu"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Cls_Action supplies the codes for the two fixed function rows. They are
                ' concatenated into the SQL as literals, so the query reads no table and returns
                ' exactly those two rows.
                Dim Act As New Cls_Action

                Sql = "Select Func_Code, Func_Name, Func_Order"
                Sql &= " from ("
                Sql &= "Select " & Act.QA_Select_Customer & " as Func_Code, 'Select Customer' as Func_Name, 0 as Func_Order"
                Sql &= " union all "
                Sql &= "Select " & Act.Add_Ticket & " as Func_Code, 'New Ticket' as Func_Name, 0 as Func_Order"
                Sql &= ") a"
                TblName = "Table_Function_Master"
                Create_Local(Sql, TblName, "", "", "", False)

                ' These are stored procedure calls whose parameter names, types and values are
                ' each comma-separated. The value string 0 & "," becomes "0,": a 0 followed by an
                ' empty entry, matching @Cust_Code and @Cust_Name in position.
                Sql = "sp_DeliveryOrder_status" : TblName = "Delivery_Bills_Cust"
                Create_Local(Sql, TblName, "@Cust_Code,@Cust_Name", "int,Varchar", 0 & ",", False)

                Sql = "sp_TakeAwayOrder_status" : TblName = "TakeAway_Bills_Cust"
                Create_Local(Sql, TblName, "@Cust_Code,@Cust_Name", "int,Varchar", 0 & ",", False)

                ' Programs with no rights row, or with Rights_Allow of 1, are kept, with their
                ' display order used as Func_Order.
                Sql = "Select Prg_Code as Func_Code, Prg_Name as Func_Name, Prg_Display_Order as Func_Order"
                Sql &= ", Rights_Screen_Code, Rights_Role_Code, Prg_Screen_Code"
                Sql &= " from mast_func_prog_value"
                Sql &= " left outer join "
                Sql &= " Mast_Role_rights on Rights_Screen_Code = Prg_Screen_code "
                Sql &= " and Rights_Prg_Code = Prg_Code "
                Sql &= " where isnull(Rights_Allow, 1) = 1"
                TblName = "Function_Master"
                Create_Local(Sql, TblName, "", "", "", False)

                ' Top 1 with Sess_Code descending keeps only the most recent session row. This is
                ' the last table loaded, and the check below relies on its name.
                Sql = "select Top 1 * from tran_session_head order by Sess_Code desc"
                TblName = "Check_Session_Exist_Tab"
                Create_Local(Sql, TblName, "", "", "", False)

                ' TblName still holds that last table name here. Any failing load jumps to the
                ' Catch, so reaching this line means every load ran; the check then confirms the
                ' final table exists before the snapshot is written.
                If ModConnect.Con_DataSet.Tables.Contains(TblName) = True Then
                    ' The whole DataSet, schema included, is written to Tmp_Data.XML first and
                    ' then renamed into the two-file rotation.
                    ModConnect.Con_DataSet.WriteXml(Con_Data_LocalPath & "\Tmp_Data.XML", XmlWriteMode.WriteSchema)

                    ' The rotation keeps up to two snapshots. The first run's file becomes
                    ' Tmp_Data_P and the second run's becomes Tmp_Data_L. From the third run on,
                    ' _P is deleted, the old _L becomes _P and the new file becomes _L, so _L is
                    ' always the newest and _P the one before it.
                    If System.IO.File.Exists(Con_Data_LocalPath & "\Tmp_Data_P.XML") = False Then
                        Rename(Con_Data_LocalPath & "\Tmp_Data.XML", Con_Data_LocalPath & "\Tmp_Data_P.XML")
                    ElseIf System.IO.File.Exists(Con_Data_LocalPath & "\Tmp_Data_L.XML") = False Then
                        Rename(Con_Data_LocalPath & "\Tmp_Data.XML", Con_Data_LocalPath & "\Tmp_Data_L.XML")
                    ElseIf System.IO.File.Exists(Con_Data_LocalPath & "\Tmp_Data_P.XML") = True And System.IO.File.Exists(Con_Data_LocalPath & "\Tmp_Data_L.XML") = True Then
                        ' This branch runs only when both files already exist, because the first
                        ' two branches handle a missing _P or _L. _P is deleted first because
                        ' Rename throws when the target name already exists.
                        System.IO.File.Delete(Con_Data_LocalPath & "\Tmp_Data_P.XML")
                        System.Threading.Thread.Sleep(1000)
                        Rename(Con_Data_LocalPath & "\Tmp_Data_L.XML", Con_Data_LocalPath & "\Tmp_Data_P.XML")
                        System.Threading.Thread.Sleep(1000)
                        Rename(Con_Data_LocalPath & "\Tmp_Data.XML", Con_Data_LocalPath & "\Tmp_Data_L.XML")
                    End If
                    ' Offer images are downloaded separately, after the snapshot, into a fresh
                    ' Offer_Image table. Remove_DataTable drops any earlier table of that name
                    ' before the fill.
                    DvOffer = New DataView
                    bytImage = New System.IO.MemoryStream
                    Sql = "Select * from Mast_Offer_Image with (nolock)"
                    Con_Sync.Remove_DataTable("Offer_Image")
                    Con_Sync.Fill_DataSet(Sql, "Offer_Image")
                    ' A DataView over the current rows, with no filter or sort, used only to walk
                    ' the offer image rows.
                    DvOffer = New DataView(ModConnect.Con_DataSet.Tables("Offer_Image"), "", "", DataViewRowState.CurrentRows)
                    ' The relative folder Images\Offer resolves against the process's current
                    ' directory, not against Download_Path.
                    If System.IO.Directory.Exists("Images\Offer") = False Then
                        System.IO.Directory.CreateDirectory("Images\Offer")
                    End If
                    For RowCount = 0 To DvOffer.Count - 1
                        ' Each image is fetched by offer code and serial number. Val turns the
                        ' serial into a number and gives 0 when it is not numeric.
                        Sql = "Select Off_Img_Image from Mast_Offer_Image where Off_Img_Offer_Code = " & DvOffer(RowCount).Item("Off_Img_Offer_Code") & " and Off_Img_Sno = " & Val(DvOffer(RowCount).Item("Off_Img_Sno"))
                        bytImage = Con_Sync.GetByte(Sql)
                        ' A NULL image gives an empty stream, and no file is written for it.
                        If bytImage.Length = 0 Then Continue For
                        ' The bytes are decoded into an image and saved in Images\Offer under the
                        ' file name stored in the row. The image and its stream are disposed once
                        ' saved.
                        Dim newImage As System.Drawing.Image = System.Drawing.Image.FromStream(bytImage)
                        newImage.Save("Images\Offer\" & DvOffer(RowCount).Item("Off_Img_FileName"))
                        newImage.Dispose()
                        bytImage.Dispose()
                    Next
                End If
                ' The flag is cleared only after the snapshot and images are written, so
                ' Sync_Status stays True for the whole run.
                Con_Sync.Close()
                ModConnect.Sync_Process = False
            End If

        Catch ex As Exception
            ' Clearing the flag here lets the next timer tick try the full download again from the
            ' start. The message shows the last table name assigned, which is the failing load
            ' unless the error happened after all tables had loaded.
            ModConnect.Sync_Process = False
            MsgBox("Table : " & TblName & vbLf & vbLf & ex.Message)
        Finally
            ' The cleanup runs after every tick that ran a sync, whether it succeeded or failed.
            If Own_Sync Then
                ' After this, the downloaded data exists only in the XML files, and the next run
                ' starts from an empty DataSet.
                ModConnect.Con_DataSet.Clear()
                ModConnect.Con_DataSet.Dispose()
                Con_Sync.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Loads one result into ModConnect.Con_DataSet under TblName and saves it as TblName.XML in
    ''' Download_Path. A blank or whitespace-only Sp_Param means Sql is a plain query. Otherwise Sql
    ''' is a stored procedure name, and the three parameter strings go to Fill_DataSet_Sp along with
    ''' With_Schema. If no table of that name exists after the fill, no file is written and no error
    ''' is raised here.
    ''' </summary>
    Public Sub Create_Local(ByVal Sql As String, ByVal TblName As String, ByVal Sp_Param As String, ByVal Sp_Param_Type As String, ByVal Sp_Param_Value As String, Optional ByVal With_Schema As Boolean = False)
        Dim DtTmp As New DataTable

        If Trim(Sp_Param) = "" Then
            Con_Sync.Fill_DataSet(Sql, TblName)
        Else
            Con_Sync.Fill_DataSet_Sp(Sql, TblName, Sp_Param, Sp_Param_Type, Sp_Param_Value, With_Schema)
        End If
        If ModConnect.Con_DataSet.Tables.Contains(TblName) = True Then
            ' DtTmp refers to the table inside Con_DataSet itself, not a separate copy.
            DtTmp = ModConnect.Con_DataSet.Tables(TblName)
            DtTmp.WriteXmlSchema(Con_Data_LocalPath & "\" & TblName & ".XML", True)
            ' WriteXml in WriteSchema mode puts the schema inline ahead of the rows in the same
            ' file, so a reader can restore the column types without the server.
            DtTmp.WriteXml(Con_Data_LocalPath & "\" & TblName & ".XML", XmlWriteMode.WriteSchema, False)
        End If

    End Sub

End Class
