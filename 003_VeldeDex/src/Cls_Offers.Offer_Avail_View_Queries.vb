' Builds SQL text for derived tables that decide which promotional offers the current transaction
' rows qualify for, with one pair of queries per offer scope (CATEGORY, VARIANT, GROUP, ALL,
' Direct) plus an exception filter. Each Avail query joins an offer's product definition to
' transaction totals from Mast_Tran_Process. It keeps only groups whose quantity, amount, item
' count or volume falls inside the offer's start/end range, and it carries how many product rows
' the offer defines. Each List query reads the name its Avail query is aliased as, works out how
' many times the offer applies, and keeps an offer only when its number of qualifying rows equals
' that defined count. Every function returns a parenthesised subquery ending in an alias for
' embedding in a larger FROM clause, with table and view names taken from other members in scope.
Partial Public Class Cls_Offers
#Region "View Name"

#End Region

#Region "View Query"
    ''' <summary>
    ''' Category offers expand each category on an offer to the items whose attribute matches it,
    ''' total those items' transactions, and return one row per offer and category id that meets the
    ''' threshold. Declared without a return type, so callers get the String as Object.
    ''' </summary>
    Private Function Get_Query_Offer_Category_Avail()
        Dim strGetimage As String = ""
        strGetimage &= "("
        strGetimage &= "Select Off_Pro_offer_Code"
        strGetimage &= ", Off_Pro_offer_on"

        ' isnull inside the sum makes a left-join row with no transaction add 0 instead of NULL.
        strGetimage &= ", sum(isnull(Tran_Proc_Qty,0)) billqty       "
        strGetimage &= ", sum(isnull(Tran_Proc_Amt,0)) billamount       "
        strGetimage &= ", sum(isnull(Tran_Proc_Vol,0.00)) billvolume      "
        ' count of an expression that is never NULL, so ItemCount is the number of joined rows in
        ' the group, not the number of distinct codes.
        strGetimage &= ", count(isnull(Tran_Proc_Code,0)) ItemCount      "
        strGetimage &= ", Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on      "
        ' max collapses Offer_Count, which is the same on every row of one offer code, into one
        ' value; isnull gives 0 when no count row joined.
        strGetimage &= ", isnull(max(Offer_Count),0) Offer_Count      "
        strGetimage &= " from       "
        ' distinct stops a repeated offer/item mapping from adding the same item's totals to the
        ' sums more than once.
        strGetimage &= " (select distinct Off_SubPro_category_id, Off_Pro_offer_Code, Item_Code Off_Pro_item_code, Off_Pro_offer_on, Off_Pro_offer_based_on, Off_Pro_offer_condition, Off_Pro_offer_start_value, Off_Pro_offer_end_value"
        strGetimage &= " from " & Mast_Offer_Product
        strGetimage &= " inner join " & Mast_Offer_Sub_Product & " on Off_SubPro_offer_Code = Off_Pro_offer_Code and Off_SubPro_sub_Code = Off_Pro_item_code      "
        ' The category id picks which item attribute the sub-item code is compared to: 1
        ' Item_Cat_Major, 2 Item_Cat_Minor, 3 Item_Cat_Inter, 4 Item_Mfr, 5 Item_Brand. Any other
        ' id gives NULL, matches nothing and leaves Item_Code NULL.
        strGetimage &= " left outer join " & View_Offer_Mast_Item & " on Off_SubPro_item_code = case when Off_SubPro_category_id = 1 then Item_Cat_Major when Off_SubPro_category_id = 2 then Item_Cat_Minor when Off_SubPro_category_id = 3 then Item_Cat_Inter when Off_SubPro_category_id = 4 then Item_Mfr when Off_SubPro_category_id = 5 then Item_Brand end      "
        strGetimage &= " where Off_Pro_offer_on = 'CATEGORY' and Off_Pro_offer_exception = 0) a       "
        ' Transactions are summed per item code before the join, and items listed in
        ' View_Offer_Product_Exception are left out so they never count toward a category
        ' threshold.
        strGetimage &= " left outer join (Select Tran_Proc_Code, sum(isnull(Tran_Proc_Qty,0)) Tran_Proc_Qty, sum(isnull(Tran_Proc_Amt,0)) Tran_Proc_Amt, sum(isnull(Tran_Proc_Vol,0)) Tran_Proc_Vol from " & Mast_Tran_Process & " where Tran_Proc_Code not in (Select Off_Pro_item_code "
        strGetimage &= " from " & View_Offer_Product_Exception & ")"
        ' Batch codes that are sub-items of any VARIANT offer are left out as well, so those sales
        ' feed the variant query rather than this one.
        strGetimage &= " and Tran_Proc_Batch_Code not in (select Off_SubPro_item_Code from " & Mast_Offer_Product
        strGetimage &= " inner join " & Mast_Offer_Sub_Product & " on Off_SubPro_offer_Code = Off_Pro_offer_Code and Off_SubPro_sub_Code = Off_Pro_item_code"
        strGetimage &= " where off_Pro_Offer_On = 'VARIANT') group by Tran_Proc_Code"
        strGetimage &= ") b on Tran_Proc_Code = Off_Pro_item_code"
        ' Offer_Count is the number of active product rows defined for the offer; the list query
        ' compares it with how many rows qualified here.
        strGetimage &= " left outer join (Select Off_Pro_offer_Code OfferId, count(Off_Pro_offer_Code) Offer_Count from " & Mast_Offer_Product & " where Off_Pro_offer_on = 'CATEGORY' and Off_Pro_offer_exception = 0 group by Off_Pro_offer_Code) c on OfferId = Off_Pro_offer_Code      "
        ' Requiring a non-zero Tran_Proc_Code makes the left join behave as an inner one, so offer
        ' items with no transactions drop out; offers with based_on 0 are skipped entirely.
        strGetimage &= " where Off_Pro_offer_on = 'CATEGORY' and isnull(Tran_Proc_Code,0) <> 0 and Off_Pro_offer_based_on <> 0      "
        strGetimage &= " group by Off_SubPro_category_id, Off_Pro_offer_on, Off_Pro_offer_Code, Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on"
        ' Each HAVING pair applies only when based_on selects its measure (1 quantity, 2 amount, 3
        ' item count, 4 volume); otherwise the CASE returns the sum itself and the test is always
        ' true. A start of 0 means no lower bound, and the upper bound applies only when end > 0
        ' and differs from start. Example: based_on 1, start 5, end 10 keeps qty 5..10; start 3,
        ' end 3 keeps any qty >= 3, with the multiple left to Availqty.
        strGetimage &= " having sum(isnull(Tran_Proc_Qty,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 1 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Qty,0)) end and sum(isnull(Tran_Proc_Qty,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 1 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Qty,0)) end      "
        strGetimage &= " and sum(isnull(Tran_Proc_Amt,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 2 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Amt,0)) end and sum(isnull(Tran_Proc_Amt,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 2 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Amt,0)) end      "
        strGetimage &= " and count(isnull(Tran_Proc_Code,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 3 then Off_Pro_offer_start_value else count(isnull(Tran_Proc_Code,0)) end and count(isnull(Tran_Proc_Code,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 3 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else count(isnull(Tran_Proc_Code,0)) end      "
        strGetimage &= " and sum(isnull(Tran_Proc_Vol,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 4 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Vol,0)) end and sum(isnull(Tran_Proc_Vol,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 4 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Vol,0)) end      "
        ' The alias is the same name that Get_Query_Offer_Category_Avail_List reads from.
        strGetimage &= ") View_Offer_Category_Avail"
        Return strGetimage
    End Function

    ''' <summary>
    ''' Produces one row per qualifying category row with its Availqty, keeping an offer only if its
    ''' row count in the source equals its Offer_Count.
    ''' </summary>
    Private Function Get_Query_Offer_Category_Avail_List()
        Dim strGetimage As String = ""
        strGetimage &= "("
        strGetimage &= "Select Off_Pro_offer_Code"
        ' When start equals a non-zero end, the offer repeats once per full multiple: billqty
        ' minus its integer remainder, divided by end. Example: billqty 10, end 3 gives (10 - 1) /
        ' 3 = 3. Otherwise Availqty is 1. The int casts truncate fractional values before the
        ' modulo.
        strGetimage &= ", case when Off_Pro_offer_end_value <> 0 and Off_Pro_offer_start_value = Off_Pro_offer_end_value then (isnull(billqty,0) - (cast(isnull(billqty,0) as int) % cast(Off_Pro_offer_end_value as int))) /Off_Pro_offer_end_value else 1 end Availqty     "
        strGetimage &= ", billqty    "
        strGetimage &= ", ItemCount    "
        strGetimage &= ", isnull(billamount,0) billamount     "
        strGetimage &= ", isnull(billvolume,0) billvolume    "
        strGetimage &= " from " & View_Offer_Category_Avail
        ' BillCount counts the rows this offer code has in the same source, computed through a
        ' self-join on that name.
        strGetimage &= " left outer join (Select Off_Pro_offer_Code Bill_Offer_Id, count(Off_Pro_offer_Code) BillCount from " & View_Offer_Category_Avail & " group by Off_Pro_offer_Code) a on Bill_Offer_Id = Off_Pro_offer_Code"
        ' Every source row already has offer_on CATEGORY, so this always compares Offer_Count with
        ' BillCount. An offer with 3 defined rows but only 2 qualifying rows is dropped.
        strGetimage &= " where Offer_Count = case when Off_Pro_offer_on = 'CATEGORY' then BillCount else Offer_Count end    "
        strGetimage &= ") View_Offer_Category_Avail_List"
        Return strGetimage
    End Function

    ''' <summary>
    ''' Variant offers match sub-item codes directly against transaction batch codes, using the same
    ''' threshold rules as the category query.
    ''' </summary>
    Private Function Get_Query_Offer_Variant_Avail()
        Dim strGetimage As String = ""
        strGetimage &= "("
        strGetimage &= "Select Off_Pro_offer_Code"
        strGetimage &= ", Off_Pro_offer_on"
        strGetimage &= ", sum(isnull(Tran_Proc_Qty,0)) billqty       "
        strGetimage &= ", sum(isnull(Tran_Proc_Amt,0)) billamount       "
        strGetimage &= ", sum(isnull(Tran_Proc_Vol,0.00)) billvolume      "
        strGetimage &= ", count(isnull(Tran_Proc_Code,0)) ItemCount      "
        strGetimage &= ", Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on"
        strGetimage &= ", isnull(max(Offer_Count),0) Offer_Count      "
        strGetimage &= " from       "
        ' The sub-item code is renamed Off_Pro_item_code so the join and filters below can use the
        ' same column name as the other scopes.
        strGetimage &= " (select distinct Off_SubPro_category_id, Off_Pro_offer_Code, Off_SubPro_item_code Off_Pro_item_code, Off_Pro_offer_on, Off_Pro_offer_based_on, Off_Pro_offer_condition, Off_Pro_offer_start_value, Off_Pro_offer_end_value"
        strGetimage &= " from " & Mast_Offer_Product
        strGetimage &= " inner join " & Mast_Offer_Sub_Product & " on Off_SubPro_offer_Code = Off_Pro_offer_Code and Off_SubPro_sub_Code = Off_Pro_item_code      "
        strGetimage &= " where Off_Pro_offer_on = 'VARIANT' and Off_Pro_offer_exception = 0) a       "
        ' Transactions are summed per batch code, and the batch code is exposed as Tran_Proc_Code,
        ' so the join and the non-zero test work on batches. Product exceptions are still filtered
        ' by item code.
        strGetimage &= " left outer join (Select Tran_Proc_Batch_Code as Tran_Proc_Code, sum(isnull(Tran_Proc_Qty,0)) Tran_Proc_Qty, sum(isnull(Tran_Proc_Amt,0)) Tran_Proc_Amt, sum(isnull(Tran_Proc_Vol,0)) Tran_Proc_Vol from " & Mast_Tran_Process & " where Tran_Proc_Code not in (Select Off_Pro_item_code "
        strGetimage &= " from " & View_Offer_Product_Exception & ") group by Tran_Proc_Batch_Code) b on Tran_Proc_Code = Off_Pro_item_code      "
        strGetimage &= " left outer join (Select Off_Pro_offer_Code OfferId, count(Off_Pro_offer_Code) Offer_Count from " & Mast_Offer_Product & " where Off_Pro_offer_on = 'VARIANT' and Off_Pro_offer_exception = 0 group by Off_Pro_offer_Code) c on OfferId = Off_Pro_offer_Code      "
        strGetimage &= " where Off_Pro_offer_on = 'VARIANT' and isnull(Tran_Proc_Code,0) <> 0 and Off_Pro_offer_based_on <> 0      "
        ' Grouping is by offer-level columns only, with no category id, unlike the category query.
        strGetimage &= " group by Off_Pro_offer_on, Off_Pro_offer_Code, Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on"
        strGetimage &= " having sum(isnull(Tran_Proc_Qty,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 1 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Qty,0)) end and sum(isnull(Tran_Proc_Qty,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 1 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Qty,0)) end      "
        strGetimage &= " and sum(isnull(Tran_Proc_Amt,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 2 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Amt,0)) end and sum(isnull(Tran_Proc_Amt,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 2 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Amt,0)) end      "
        strGetimage &= " and count(isnull(Tran_Proc_Code,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 3 then Off_Pro_offer_start_value else count(isnull(Tran_Proc_Code,0)) end and count(isnull(Tran_Proc_Code,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 3 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else count(isnull(Tran_Proc_Code,0)) end      "
        strGetimage &= " and sum(isnull(Tran_Proc_Vol,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 4 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Vol,0)) end and sum(isnull(Tran_Proc_Vol,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 4 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Vol,0)) end      "
        strGetimage &= ") View_Offer_Variant_Avail"
        Return strGetimage
    End Function

    ''' <summary>
    ''' List counterpart for variant offers, with the same Availqty formula and row-count filter as
    ''' the category list.
    ''' </summary>
    Private Function Get_Query_Offer_Variant_Avail_List()
        Dim strGetimage As String = ""
        strGetimage &= "("
        strGetimage &= "Select Off_Pro_offer_Code"
        strGetimage &= ", case when Off_Pro_offer_end_value <> 0 and Off_Pro_offer_start_value = Off_Pro_offer_end_value then (isnull(billqty,0) - (cast(isnull(billqty,0) as int) % cast(Off_Pro_offer_end_value as int))) /Off_Pro_offer_end_value else 1 end Availqty     "
        strGetimage &= ", billqty    "
        strGetimage &= ", ItemCount    "
        strGetimage &= ", isnull(billamount,0) billamount     "
        strGetimage &= ", isnull(billvolume,0) billvolume    "
        strGetimage &= " from " & View_Offer_Variant_Avail
        strGetimage &= " left outer join (Select Off_Pro_offer_Code Bill_Offer_Id, count(Off_Pro_offer_Code) BillCount from " & View_Offer_Variant_Avail & " group by Off_Pro_offer_Code) a on Bill_Offer_Id = Off_Pro_offer_Code"
        ' Drops a variant offer unless its qualifying row count equals Offer_Count.
        strGetimage &= " where Offer_Count = case when Off_Pro_offer_on = 'VARIANT' then BillCount else Offer_Count end    "
        strGetimage &= ") View_Offer_Variant_Avail_List"
        Return strGetimage
    End Function

    ''' <summary>
    ''' Group offers treat each product row as a group whose sub-items are pooled. Thresholds are
    ''' tested per group, so the list query can require every group of an offer to qualify.
    ''' </summary>
    Private Function Get_Query_Offer_Group_Avail()
        Dim strGetimage As String = ""
        strGetimage &= "("
        strGetimage &= "Select Off_Pro_offer_Code"
        strGetimage &= ", Off_Pro_offer_on    "
        strGetimage &= ", sum(isnull(Tran_Proc_Qty,0)) billqty     "
        strGetimage &= ", sum(isnull(Tran_Proc_Amt,0)) billamount     "
        strGetimage &= ", sum(isnull(Tran_Proc_Vol,0.00)) billvolume    "
        strGetimage &= ", count(isnull(Tran_Proc_Code,0)) ItemCount    "
        strGetimage &= ", Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on    "
        strGetimage &= ", isnull(max(Offer_Count),0) Offer_Count    "
        strGetimage &= " from     "
        ' The product row's item code becomes Off_Pro_group_id and the sub-item code becomes the
        ' item code. Transactions therefore join on sub-items but are grouped per parent row.
        strGetimage &= " (select distinct Off_Pro_offer_Code, Off_Pro_item_code Off_Pro_group_id, Off_SubPro_item_code Off_Pro_item_code, Off_Pro_offer_on, Off_Pro_offer_based_on, Off_Pro_offer_condition, Off_Pro_offer_start_value, Off_Pro_offer_end_value    "
        strGetimage &= " from " & Mast_Offer_Product
        strGetimage &= " inner join " & Mast_Offer_Sub_Product & " on Off_SubPro_offer_Code = Off_Pro_offer_Code and Off_SubPro_sub_Code = Off_Pro_item_code"
        strGetimage &= " where Off_Pro_offer_on = 'GROUP' and Off_Pro_offer_exception = 0) a     "
        ' Unlike the category and variant queries, transactions here are not filtered by
        ' View_Offer_Product_Exception; only variant-offer batch codes are excluded.
        strGetimage &= " left outer join (Select Tran_Proc_Code, sum(isnull(Tran_Proc_Qty,0)) Tran_Proc_Qty, sum(isnull(Tran_Proc_Amt,0)) Tran_Proc_Amt, sum(isnull(Tran_Proc_Vol,0)) Tran_Proc_Vol from " & Mast_Tran_Process
        strGetimage &= " where Tran_Proc_Batch_Code not in (select Off_SubPro_item_Code from " & Mast_Offer_Product
        strGetimage &= " inner join " & Mast_Offer_Sub_Product & " on Off_SubPro_offer_Code = Off_Pro_offer_Code and Off_SubPro_sub_Code = Off_Pro_item_code"
        strGetimage &= " where off_Pro_Offer_On = 'VARIANT') group by Tran_Proc_Code"
        strGetimage &= " ) b on Tran_Proc_Code = Off_Pro_item_code"
        strGetimage &= " left outer join (Select Off_Pro_offer_Code OfferId, count(Off_Pro_offer_Code) Offer_Count from " & Mast_Offer_Product & " where Off_Pro_offer_on = 'GROUP' and Off_Pro_offer_exception = 0 group by Off_Pro_offer_Code) c on OfferId = Off_Pro_offer_Code    "
        strGetimage &= " where Off_Pro_offer_on = 'GROUP' and isnull(Tran_Proc_Code,0) <> 0 and Off_Pro_offer_based_on <> 0    "
        ' Including Off_Pro_group_id gives one row per group. Example: an offer with groups A and
        ' B where only A meets the threshold yields one row, so BillCount 1 against Offer_Count 2
        ' drops it from the list.
        strGetimage &= " group by Off_Pro_offer_on, Off_Pro_offer_Code, Off_Pro_group_id, Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on"
        strGetimage &= " having sum(isnull(Tran_Proc_Qty,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 1 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Qty,0)) end and sum(isnull(Tran_Proc_Qty,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 1 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Qty,0)) end    "
        strGetimage &= " and sum(isnull(Tran_Proc_Amt,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 2 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Amt,0)) end and sum(isnull(Tran_Proc_Amt,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 2 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Amt,0)) end    "
        strGetimage &= " and count(isnull(Tran_Proc_Code,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 3 then Off_Pro_offer_start_value else count(isnull(Tran_Proc_Code,0)) end and count(isnull(Tran_Proc_Code,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 3 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else count(isnull(Tran_Proc_Code,0)) end    "
        strGetimage &= " and sum(isnull(Tran_Proc_Vol,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 4 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Vol,0)) end and sum(isnull(Tran_Proc_Vol,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 4 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Vol,0)) end    "
        strGetimage &= ") View_Offer_Group_Avail"
        Return strGetimage
    End Function

    ''' <summary>
    ''' List counterpart for group offers, with the same Availqty formula and row-count filter.
    ''' </summary>
    Private Function Get_Query_Offer_Group_Avail_List()
        Dim strGetimage As String = ""
        strGetimage &= "("
        strGetimage &= "Select Off_Pro_offer_Code"
        strGetimage &= ", case when Off_Pro_offer_end_value <> 0 and Off_Pro_offer_start_value = Off_Pro_offer_end_value then (isnull(billqty,0) - (cast(isnull(billqty,0) as int) % cast(Off_Pro_offer_end_value as int))) /Off_Pro_offer_end_value else 1 end Availqty     "
        strGetimage &= ", billqty    "
        strGetimage &= ", ItemCount    "
        strGetimage &= ", isnull(billamount,0) billamount     "
        strGetimage &= ", isnull(billvolume,0) billvolume    "
        strGetimage &= " from " & View_Offer_Group_Avail
        strGetimage &= " left outer join (Select Off_Pro_offer_Code Bill_Offer_Id, count(Off_Pro_offer_Code) BillCount from " & View_Offer_Group_Avail & " group by Off_Pro_offer_Code) a on Bill_Offer_Id = Off_Pro_offer_Code"
        strGetimage &= " where Offer_Count = case when Off_Pro_offer_on = 'GROUP' then BillCount else Offer_Count end    "
        strGetimage &= ") View_Offer_Group_Avail_List"
        Return strGetimage
    End Function

    ''' <summary>
    ''' ALL offers join the offer product row straight to raw transaction rows by item code, group
    ''' per transaction item, and test only quantity (based_on 1) and amount (based_on 2).
    ''' </summary>
    Private Function Get_Query_Offer_Avail()
        Dim strGetimage As String = ""
        strGetimage &= "("
        strGetimage &= "Select Off_Pro_offer_Code"
        strGetimage &= ", Off_Pro_offer_on    "
        strGetimage &= ", isnull(Tran_Proc_Code,0) Tran_Proc_Code    "
        strGetimage &= ", sum(isnull(Tran_Proc_Qty,0.00)) billqty     "
        strGetimage &= ", sum(isnull(Tran_Proc_Amt,0.00)) billamount     "
        strGetimage &= ", Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on    "
        strGetimage &= ", isnull(max(Offer_Count),0) Offer_Count    "
        strGetimage &= " from " & Mast_Offer_Product
        ' The rows are raw rather than pre-summed, so the sums total every transaction line for an
        ' item; variant-offer batch codes are excluded as in the other scopes.
        strGetimage &= " left outer join (Select * from " & Mast_Tran_Process
        strGetimage &= " where Tran_Proc_Batch_Code not in (select Off_SubPro_item_Code from " & Mast_Offer_Product
        strGetimage &= " inner join " & Mast_Offer_Sub_Product & " on Off_SubPro_offer_Code = Off_Pro_offer_Code and Off_SubPro_sub_Code = Off_Pro_item_code"
        strGetimage &= " where off_Pro_Offer_On = 'VARIANT')"
        strGetimage &= " ) Mtp on Tran_Proc_Code = Off_Pro_item_code"
        strGetimage &= " left outer join (Select Off_Pro_offer_Code OfferId, count(Off_Pro_offer_Code) Offer_Count from " & Mast_Offer_Product & " where Off_Pro_offer_on = 'ALL' and Off_Pro_offer_exception = 0 group by Off_Pro_offer_Code) a on OfferId = Off_Pro_offer_Code    "
        ' There is no non-zero Tran_Proc_Code test here. An offer row with no matching
        ' transactions survives as a NULL-code group reported as 0, and it passes the HAVING when
        ' start is 0 because both sums are 0.
        strGetimage &= " where Off_Pro_offer_on = 'ALL' and Off_Pro_offer_exception = 0    "
        ' Grouping by Tran_Proc_Code gives a separate row per transaction item, so BillCount in
        ' the list counts qualifying items per offer.
        strGetimage &= " group by Off_Pro_offer_on, Off_Pro_offer_Code, Tran_Proc_Code, Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on"
        strGetimage &= " having sum(isnull(Tran_Proc_Qty,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 1 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Qty,0)) end and sum(isnull(Tran_Proc_Qty,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 1 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Qty,0)) end    "
        strGetimage &= " and sum(isnull(Tran_Proc_Amt,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 2 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Amt,0)) end and sum(isnull(Tran_Proc_Amt,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 2 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Amt,0)) end    "
        strGetimage &= ") View_Offer_Avail"
        Return strGetimage
    End Function

    ''' <summary>
    ''' List for ALL offers. It also returns Tran_Proc_Code, BillCount and Offer_Count, so the
    ''' caller sees which item each row applies to along with both counts.
    ''' </summary>
    Private Function Get_Query_Offer_Avail_List()
        Dim strGetimage As String = ""
        strGetimage &= "("
        strGetimage &= "Select Off_Pro_offer_Code"
        strGetimage &= ", isnull(Tran_Proc_Code,0) Tran_Proc_Code    "
        strGetimage &= ", case when Off_Pro_offer_end_value <> 0 and Off_Pro_offer_start_value = Off_Pro_offer_end_value then (isnull(billqty,0) - (cast(isnull(billqty,0) as int) % cast(Off_Pro_offer_end_value as int))) /Off_Pro_offer_end_value else 1 end Availqty     "
        strGetimage &= ", billqty    "
        strGetimage &= ", isnull(billamount,0) billamount     "
        strGetimage &= ", Off_Pro_offer_on    "
        strGetimage &= ", BillCount    "
        strGetimage &= ", Offer_Count    "
        strGetimage &= " from " & View_Offer_Avail
        strGetimage &= " left outer join (Select Off_Pro_offer_Code Bill_Offer_Id, count(Off_Pro_offer_Code) BillCount from " & View_Offer_Avail & " group by Off_Pro_offer_Code) a on Bill_Offer_Id = Off_Pro_offer_Code"
        ' Keeps an ALL offer only when its qualifying item rows number exactly Offer_Count.
        strGetimage &= " where Offer_Count = case when Off_Pro_offer_on = 'ALL' then BillCount else Offer_Count end    "
        strGetimage &= ") View_Offer_Avail_List"
        Return strGetimage
    End Function

    ''' <summary>
    ''' Direct offers need an issue row in Mast_Offer_Issue for the offer and item, and they read
    ''' off_head_allow_extant from Mast_Offer_Head. Unlike the other scopes, thresholds and Availqty
    ''' are computed in one query.
    ''' </summary>
    Private Function Get_Query_Offer_Direct_Avail_List()
        Dim strGetimage As String = ""
        strGetimage &= "("
        strGetimage &= "Select Off_Pro_offer_Code"
        strGetimage &= ", Off_Pro_offer_on"
        strGetimage &= ", isnull(Tran_Proc_Code,0) Tran_Proc_Code"
        ' Uses the same multiple formula as the list queries, applied to the summed quantity
        ' directly because there is no intermediate view.
        strGetimage &= ", case when Off_Pro_offer_end_value <> 0 and Off_Pro_offer_start_value = Off_Pro_offer_end_value then (isnull(sum(isnull(Tran_Proc_Qty,0.00)),0) - (cast(isnull(sum(isnull(Tran_Proc_Qty,0.00)),0) as int) % cast(Off_Pro_offer_end_value as int))) /Off_Pro_offer_end_value else 1 end Availqty"
        strGetimage &= ", sum(isnull(Tran_Proc_Qty,0.00)) billqty     "
        strGetimage &= ", sum(isnull(Tran_Proc_Amt,0.00)) billamount     "
        strGetimage &= ", Off_Pro_offer_condition, Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on"
        strGetimage &= ", isnull(max(Offer_Count),0) Offer_Count"
        strGetimage &= " from " & Mast_Offer_Product
        ' Mast_Offer_Head is named literally rather than through a member; the inner join drops
        ' offers that have no head row.
        strGetimage &= " inner join (Select off_head_code, off_head_allow_extant from Mast_Offer_Head) h on off_head_code = Off_Pro_offer_Code"
        strGetimage &= " left outer join (Select * from " & Mast_Tran_Process
        strGetimage &= " where Tran_Proc_Batch_Code not in (select Off_SubPro_item_Code from " & Mast_Offer_Product
        strGetimage &= " inner join " & Mast_Offer_Sub_Product & " on Off_SubPro_offer_Code = Off_Pro_offer_Code and Off_SubPro_sub_Code = Off_Pro_item_code"
        strGetimage &= " where off_Pro_Offer_On = 'VARIANT')"
        strGetimage &= " ) Mtp on Tran_Proc_Code = Off_Pro_item_code"
        strGetimage &= " left outer join (Select Off_Pro_offer_Code OfferId, count(Off_Pro_offer_Code) Offer_Count from " & Mast_Offer_Product & " where Off_Pro_offer_on = 'Direct' and Off_Pro_offer_exception = 0 group by Off_Pro_offer_Code) a on OfferId = Off_Pro_offer_Code"
        ' Inner join, so an item counts only if an issue row ties it to this offer.
        strGetimage &= " inner join " & Mast_Offer_Issue & " on Off_Iss_Offer_Code = Off_Pro_offer_Code and Off_Iss_Item_Code = Off_Pro_item_code"
        strGetimage &= " where Off_Pro_offer_on = 'Direct' and isnull(Tran_Proc_Code,0) <> 0"
        ' off_head_allow_extant must be in the grouping because the HAVING reads it.
        strGetimage &= " group by isnull(Tran_Proc_Code,0), Off_Pro_offer_condition, Off_Pro_offer_on, Off_Pro_offer_Code, Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on, off_head_allow_extant"
        ' The extra branch here is unique to this scope: when start equals end and allow_extant is
        ' 0, end also caps the total, so only an exact total passes. Example: start 5, end 5, qty
        ' 7 fails with allow_extant 0, but passes with any other value and gets Availqty (7 - 2) /
        ' 5 = 1.
        strGetimage &= " having sum(isnull(Tran_Proc_Qty,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 1 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Qty,0)) end and sum(isnull(Tran_Proc_Qty,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 1 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 1 and Off_Pro_offer_start_value = Off_Pro_offer_end_value and off_head_allow_extant = 0 then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Qty,0)) end    "
        strGetimage &= " and sum(isnull(Tran_Proc_Amt,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 2 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Amt,0)) end and sum(isnull(Tran_Proc_Amt,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 2 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 2 and Off_Pro_offer_start_value = Off_Pro_offer_end_value and off_head_allow_extant = 0 then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Amt,0)) end    "
        strGetimage &= ") View_Offer_Direct_Avail_List"
        Return strGetimage
    End Function

    ''' <summary>
    ''' Builds a subquery that returns the chosen column for transaction rows not covered by any
    ''' exception row of a promotion.
    ''' </summary>
    Private Function Get_Query_Offer_Promotion_Exception(ByVal Exception_Type As String, ByVal Promotion_Code As Long)
        Dim strGetimage As String = ""
        ' The comparison is case-insensitive. ITEMCODE returns item codes, VARIANT returns batch
        ' codes, and AMOUNT returns one summed amount over the surviving rows.
        If Exception_Type.ToUpper = "ITEMCODE".ToUpper Then
            strGetimage = "(Select Tran_Proc_Code"
        ElseIf Exception_Type.ToUpper = "VARIANT".ToUpper Then
            strGetimage = "(Select Tran_Proc_Batch_Code"
        ElseIf Exception_Type.ToUpper = "AMOUNT".ToUpper Then
            strGetimage = "(Select Sum(Tran_Proc_Amt) Tran_Proc_Amt"
        End If
        strGetimage &= " From " & Mast_Tran_Process
        ' Item attributes are joined so exceptions defined by category can be matched against each
        ' transaction item.
        strGetimage &= " left outer join " & View_Offer_Mast_Item & " on Item_Code = Tran_Proc_Code"
        strGetimage &= " left outer join ("
        strGetimage &= " Select Off_Pro_cat_code"
        strGetimage &= ", Off_Pro_item_code"
        strGetimage &= ", Off_SubPro_category_id "
        strGetimage &= " from " & View_Offer_Product_Exception
        ' Zero means no fixed promotion; the filter then compares with an Off_Head_Code column
        ' instead of a literal.
        If Promotion_Code = 0 Then
            strGetimage &= " Where Off_Pro_offer_Code = Off_Head_Code"
        Else
            ' A non-zero code is concatenated into the SQL as a number; because it is a Long, the
            ' text is digits only.
            strGetimage &= " Where Off_Pro_offer_Code = " & Promotion_Code
        End If
        ' A non-zero exception category code must equal the item attribute picked by category id,
        ' using the same 1 to 5 mapping as the category query. A zero code compares with itself
        ' and so matches any item.
        strGetimage &= ") a on Off_Pro_cat_code = case when Off_Pro_cat_code <> 0 then case when Off_SubPro_category_id = 1 then Item_Cat_Major when Off_SubPro_category_id = 2 then Item_Cat_Minor when Off_SubPro_category_id = 3 then Item_Cat_Inter when Off_SubPro_category_id = 4 then Item_Mfr when Off_SubPro_category_id = 5 then Item_Brand end else Off_Pro_cat_code end"
        ' Likewise, a non-zero exception item code must equal the transaction item code, and zero
        ' matches any item.
        strGetimage &= " and Off_Pro_item_code = case when Off_Pro_item_code <> 0 then Tran_Proc_Code else Off_Pro_item_code end"
        ' Rows with no matching exception have NULL category id and item code, which isnull turns
        ' into 0, so they are kept. Example: an item whose brand is excluded picks up category id
        ' 5, so Item_Brand appears here and the row is dropped unless that brand code is 0.
        strGetimage &= " where isnull(case when Off_SubPro_category_id = 1 then Item_Cat_Major when Off_SubPro_category_id = 2 then Item_Cat_Minor when Off_SubPro_category_id = 3 then Item_Cat_Inter when Off_SubPro_category_id = 4 then Item_Mfr when Off_SubPro_category_id = 5 then Item_Brand end,0) = 0"
        strGetimage &= " and isnull(Off_Pro_item_code,0) = 0)"
        Return strGetimage
    End Function

#End Region

End Class
