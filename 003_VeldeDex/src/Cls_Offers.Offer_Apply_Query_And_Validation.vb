' Builds SQL text for the promotion engine and narrows a list of promotion codes down to the ones
' that can still be applied. Get_Query_Offer_Apply produces one of two query shapes. With
' Get_Offer_Qty set, it is a single-value query: how many times an offer fits the billed lines in
' Mast_Tran_Process, with a separate formula for each availability type. Otherwise it is a row
' query over the offer's issue rows. Validate_List_Of_Promotions collects candidate codes and
' keeps only those that pass Check_Offer_Eligible. It then runs them through three pruning steps
' in a fixed order, returning an empty string as soon as nothing is left.
Imports System.IO.Compression
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security

Partial Public Class Cls_Offers

#Region "Variables Decleration"

#End Region

#Region "Temp Variables"

#End Region

#Region "Properties"

#End Region

#Region "Functions and SP"


#Region "FUNCTIONS"

#Region "Offer Process Cls"

    ''' <summary>
    ''' Returns the query text only, and the caller runs it. In quantity mode an Offer_Avail_Type
    ''' that matches none of the branches leaves the result as an empty string. Offer_Filt_Code is
    ''' read only by the DIRECT branch.
    ''' </summary>
    Private Function Get_Query_Offer_Apply(Promotion_Code As Long, Get_Offer_Qty As Boolean, Optional Offer_Avail_Type As String = "", Optional Offer_Filt_Code As String = "") As String
        Dim strQuery As String = ""
        If Get_Offer_Qty = True Then
            If Offer_Avail_Type = "BILL" Then
                ' The "AMOUNT" expression from Get_Query_Offer_Promotion_Exception is the
                ' numerator. It is divided by the bill slab: the end amount if it is set, else the
                ' start amount, else 1. Example: end 0, start 500, numerator 1250 gives 1250 / 500
                ' = 2.5.
                strQuery = "Select " & Get_Query_Offer_Promotion_Exception("AMOUNT", Promotion_Code)
                strQuery = strQuery & "/ ("
                strQuery = strQuery & " case when Off_Bill_End_Amount <> 0 then Off_Bill_End_Amount else case when Off_Bill_start_amount <> 0 then Off_Bill_start_amount else 1 end end"
                strQuery = strQuery & " ) OfferQty"
                strQuery = strQuery & " From " & Mast_Offer_Bill
                strQuery = strQuery & " where Off_Bill_Offer_Code = " & Promotion_Code
            ElseIf Offer_Avail_Type = "ALL" Then
                ' For every product row of the offer, billed quantity (based_on 1) or billed
                ' amount (based_on 2) is divided by that row's slab. MIN keeps the smallest ratio,
                ' so the item with the least billed limits the whole offer. Because the
                ' transaction subquery is left-joined, a required item that was never billed
                ' contributes 0, and the result is 0.
                strQuery = "Select min(case when Off_Pro_offer_based_on = 1 then isnull(Tran_Proc_Qty,0) when Off_Pro_offer_based_on = 2 then isnull(Tran_Proc_Amt,0) end "
                strQuery = strQuery & "/ ("
                ' The end value becomes the divisor only when it is non-zero and the billed figure
                ' exceeds it. Otherwise the start value is used, or 0.001 when both are zero, so
                ' the division never hits zero. Example: start 2, end 4, billed 10 gives divisor
                ' 4. With billed 3 the divisor is 2.
                strQuery = strQuery & " case when Off_Pro_offer_end_value <> 0 and case when Off_Pro_offer_based_on = 1 then isnull(Tran_Proc_Qty,0) when Off_Pro_offer_based_on = 2 then isnull(Tran_Proc_Amt,0) end > Off_Pro_offer_end_value then Off_Pro_offer_end_value else case when Off_Pro_offer_start_value <> 0 then Off_Pro_offer_start_value else 0.001 end end"
                strQuery = strQuery & " + "
                ' Extra condition 3 adds the extra condition quantity to the divisor. Example:
                ' start 2, extra qty 1, billed 6 gives 6 / (2 + 1) = 2 applications.
                strQuery = strQuery & " case when Off_Iss_offer_extra_condition = 3 then isnull(Off_Iss_offer_extra_condition_qty,0) else 0 end"
                strQuery = strQuery & " )) OfferQty"
                strQuery = strQuery & " From " & View_Offer_Product
                strQuery = strQuery & " left outer join " & View_Offer_Issue & " on Off_Pro_offer_Code = Off_Iss_offer_Code and Off_Pro_item_code = Off_Iss_item_code"
                ' Transaction lines are summed per item code before the join, so an item billed on
                ' several lines counts once with its total.
                strQuery = strQuery & " left outer join (Select Tran_Proc_Code, sum(Tran_Proc_Qty) Tran_Proc_Qty, sum(Tran_Proc_Amt) Tran_Proc_Amt"
                strQuery = strQuery & " From " & Mast_Tran_Process
                ' Only item codes in the list returned for "ITEMCODE" are aggregated, and codes
                ' outside it count as unbilled.
                strQuery = strQuery & " where Tran_Proc_Code in " & Get_Query_Offer_Promotion_Exception("ITEMCODE", Promotion_Code)
                strQuery = strQuery & " group by Tran_Proc_Code) b on Tran_Proc_Code = Off_Pro_item_code"
                strQuery = strQuery & " where Off_Pro_offer_Code = " & Promotion_Code & " and View_Offer_Product.type = '" & Offer_Avail_Type & "'"
            ElseIf Offer_Avail_Type = "DIRECT" Then
                ' Same ratio and MIN as the ALL branch, but the issue join is inner. Product rows
                ' without a matching issue row therefore drop out of the minimum instead of being
                ' kept.
                strQuery = "Select min(case when View_Offer_Product.Off_Pro_offer_based_on = 1 then isnull(Tran_Proc_Qty,0) when View_Offer_Product.Off_Pro_offer_based_on = 2 then isnull(Tran_Proc_Amt,0) end "
                strQuery = strQuery & "/ ("
                strQuery = strQuery & "case when View_Offer_Product.Off_Pro_offer_end_value <> 0 and case when View_Offer_Product.Off_Pro_offer_based_on = 1 then isnull(Tran_Proc_Qty,0) when View_Offer_Product.Off_Pro_offer_based_on = 2 then isnull(Tran_Proc_Amt,0) end > View_Offer_Product.Off_Pro_offer_end_value then View_Offer_Product.Off_Pro_offer_end_value else case when View_Offer_Product.Off_Pro_offer_start_value <> 0 then View_Offer_Product.Off_Pro_offer_start_value else 0.001 end end "
                strQuery = strQuery & " + "
                strQuery = strQuery & "case when Off_Iss_offer_extra_condition = 3 then isnull(Off_Iss_offer_extra_condition_qty,0) else 0 end "
                strQuery = strQuery & " )) OfferQty"
                strQuery = strQuery & " From " & View_Offer_Product
                strQuery = strQuery & " inner join " & View_Offer_Issue & " on Off_Pro_offer_Code = Off_Iss_offer_Code and Off_Pro_item_code = Off_Iss_item_code"
                If Prop_Offline_Status = True Then
                    strQuery = strQuery & " inner join " & View_Offer_Direct_Avail_List
                Else
                    strQuery = strQuery & " inner join " & View_Offer_Direct_Avail_List
                End If
                ' The direct-avail list is matched on both offer code and item code. As a result,
                ' only items present in that list take part in the calculation.
                strQuery = strQuery & " on View_Offer_Direct_Avail_List.Off_Pro_offer_Code = Off_Iss_offer_Code and View_Offer_Direct_Avail_List.Tran_Proc_Code = Off_Iss_item_code"
                strQuery = strQuery & " left outer join (Select Tran_Proc_Code, sum(Tran_Proc_Qty) Tran_Proc_Qty, sum(Tran_Proc_Amt) Tran_Proc_Amt"
                strQuery = strQuery & " From " & Mast_Tran_Process
                strQuery = strQuery & " where Tran_Proc_Code in " & Get_Query_Offer_Promotion_Exception("ITEMCODE", Promotion_Code)
                strQuery = strQuery & " group by Tran_Proc_Code) b on b.Tran_Proc_Code = Off_Pro_item_code"
                strQuery = strQuery & " where View_Offer_Product.Off_Pro_offer_Code = " & Promotion_Code & " and View_Offer_Product.type = '" & Offer_Avail_Type & "'"
                ' A filter code that evaluates to a non-zero number restricts the result to that
                ' single item. An empty or non-numeric value leaves every item in.
                If Val(Offer_Filt_Code) <> 0 Then
                    strQuery = strQuery & " and Off_Pro_item_code = " & Val(Offer_Filt_Code)
                End If
            ElseIf Offer_Avail_Type = "THIS OR THAT" Or Offer_Avail_Type = "GROUP" Then
                ' Takes the smallest billed / OfferQty ratio across the slot groups produced by
                ' the inner query. Based_on 3 measures billed line count and 4 measures billed
                ' volume, in addition to quantity and amount.
                strQuery = "Select min(case when Off_Pro_offer_based_on = 1 then Billedqty when Off_Pro_offer_based_on = 2 then BilledAmount when Off_Pro_offer_based_on = 3 then BilledCount when Off_Pro_offer_based_on = 4 then Billedvolume end/OfferQty) from ("
                ' The inner query groups by Off_Pro_offer_sl_no. All items in one slot pool their
                ' quantity, amount, line count and volume, so any mix of them can satisfy that
                ' slot.
                strQuery = strQuery & " Select Off_Pro_offer_based_on, sum(isnull(Tran_Proc_Qty,0)) Billedqty, sum(isnull(Tran_Proc_Amt,0)) BilledAmount, sum(isnull(Tran_Proc_Count,0)) BilledCount, sum(isnull(Tran_Proc_Vol,0)) BilledVolume"
                strQuery = strQuery & ", ("
                ' The end-value test reads only based_on 1 and 2. For based_on 3 or 4 the inner
                ' CASE is NULL, the comparison is not true, and the divisor falls back to the
                ' start value, or 0.001.
                strQuery = strQuery & " case when View_Offer_Product.Off_Pro_offer_end_value <> 0 and case when View_Offer_Product.Off_Pro_offer_based_on = 1 then sum(isnull(Tran_Proc_Qty,0)) when View_Offer_Product.Off_Pro_offer_based_on = 2 then sum(isnull(Tran_Proc_Amt,0)) end > View_Offer_Product.Off_Pro_offer_end_value then View_Offer_Product.Off_Pro_offer_end_value else case when View_Offer_Product.Off_Pro_offer_start_value <> 0 then View_Offer_Product.Off_Pro_offer_start_value else 0.001 end end "
                strQuery = strQuery & " + "
                strQuery = strQuery & " case when Off_Iss_offer_extra_condition = 3 then isnull(Off_Iss_offer_extra_condition_qty,0) else 0 end "
                strQuery = strQuery & " ) OfferQty"
                strQuery = strQuery & " From " & View_Offer_Product
                strQuery = strQuery & " left outer join " & View_Offer_Issue & " on Off_Pro_offer_Code = Off_Iss_offer_Code and Off_Pro_item_code = Off_Iss_item_code"
                ' Count(Tran_Proc_Code) is the number of transaction lines per item. It feeds
                ' BilledCount for based_on 3.
                strQuery = strQuery & " left outer join (Select Tran_Proc_Code, sum(Tran_Proc_Qty) Tran_Proc_Qty, sum(Tran_Proc_Amt) Tran_Proc_Amt, count(Tran_Proc_Code) Tran_Proc_Count, sum(Tran_Proc_Vol) Tran_Proc_Vol"
                strQuery = strQuery & " From " & Mast_Tran_Process
                strQuery = strQuery & " where Tran_Proc_Code in " & Get_Query_Offer_Promotion_Exception("ITEMCODE", Promotion_Code)
                strQuery = strQuery & " group by Tran_Proc_Code) b on Tran_Proc_Code = Off_Pro_item_code"
                strQuery = strQuery & " where Off_Pro_offer_Code = " & Promotion_Code & " and View_Offer_Product.type = '" & Offer_Avail_Type & "'"
                ' The grouping columns are the slot number plus every non-aggregated column used
                ' in the select list and the OfferQty expression.
                strQuery = strQuery & " group by Off_Pro_offer_sl_no, Off_Pro_offer_end_value, Off_Pro_offer_start_value, Off_Iss_offer_extra_condition, Off_Iss_offer_extra_condition_qty, Off_Pro_offer_based_on"
                strQuery = strQuery & ") a"
                ' Only slots with a positive ratio whose billed measure reaches OfferQty survive.
                ' If no slot qualifies, MIN over no rows returns NULL rather than 0.
                strQuery = strQuery & " where (case when Off_Pro_offer_based_on = 1 then Billedqty when Off_Pro_offer_based_on = 2 then BilledAmount when Off_Pro_offer_based_on = 3 then BilledCount when Off_Pro_offer_based_on = 4 then Billedvolume end/OfferQty) > 0"
                strQuery = strQuery & " and (case when Off_Pro_offer_based_on = 1 then Billedqty when Off_Pro_offer_based_on = 2 then BilledAmount when Off_Pro_offer_based_on = 3 then BilledCount when Off_Pro_offer_based_on = 4 then Billedvolume end >= OfferQty)"
            ElseIf Offer_Avail_Type = "CATEGORY" Then
                ' Same slot-based structure as GROUP, but billed figures are pooled per category
                ' value instead of per item code.
                strQuery = "Select min(case when Off_Pro_offer_based_on = 1 then Billedqty when Off_Pro_offer_based_on = 2 then BilledAmount when Off_Pro_offer_based_on = 3 then BilledCount when Off_Pro_offer_based_on = 4 then Billedvolume end/OfferQty) from ("
                strQuery = strQuery & " Select Off_Pro_offer_based_on, sum(isnull(Tran_Proc_Qty,0)) Billedqty, sum(isnull(Tran_Proc_Amt,0)) BilledAmount, sum(isnull(Tran_Proc_Count,0)) BilledCount, sum(isnull(Tran_Proc_Vol,0)) BilledVolume"
                strQuery = strQuery & ", ("
                strQuery = strQuery & " case when View_Offer_Product.Off_Pro_offer_end_value <> 0 and case when View_Offer_Product.Off_Pro_offer_based_on = 1 then sum(isnull(Tran_Proc_Qty,0)) when View_Offer_Product.Off_Pro_offer_based_on = 2 then sum(isnull(Tran_Proc_Amt,0)) end > View_Offer_Product.Off_Pro_offer_end_value then View_Offer_Product.Off_Pro_offer_end_value else case when View_Offer_Product.Off_Pro_offer_start_value <> 0 then View_Offer_Product.Off_Pro_offer_start_value else 0.001 end end "
                strQuery = strQuery & " + "
                strQuery = strQuery & " case when Off_Iss_offer_extra_condition = 3 then isnull(Off_Iss_offer_extra_condition_qty,0) else 0 end "
                strQuery = strQuery & " ) OfferQty"
                strQuery = strQuery & " From " & View_Offer_Product
                strQuery = strQuery & " left outer join " & View_Offer_Issue & " on Off_Pro_offer_Code = Off_Iss_offer_Code and Off_Pro_item_code = Off_Iss_item_code"
                strQuery = strQuery & " left outer join ("
                ' Off_SubPro_category_id picks which item attribute acts as the key: 1 major, 2
                ' minor, 3 inter category, 4 Item_Mfr, 5 Item_Brand. The key is renamed
                ' Tran_Proc_Code so the outer join can match it against Off_Pro_item_code. Items
                ' with no value fall into key 0.
                strQuery = strQuery & "Select isnull(case when Off_SubPro_category_id = 1 then Item_Cat_Major when Off_SubPro_category_id = 2 then Item_Cat_Minor when Off_SubPro_category_id = 3 then Item_Cat_Inter when Off_SubPro_category_id = 4 then Item_Mfr when Off_SubPro_category_id = 5 then Item_Brand end, 0) Tran_Proc_Code"
                strQuery = strQuery & ", sum(Tran_Proc_Qty) Tran_Proc_Qty, sum(Tran_Proc_Amt) Tran_Proc_Amt, count(Tran_Proc_Code) Tran_Proc_Count, sum(Tran_Proc_Vol) Tran_Proc_Vol"
                strQuery = strQuery & " from " & Mast_Tran_Process
                strQuery = strQuery & " left outer join " & View_Offer_Mast_Item & " on Item_Code = Tran_Proc_Code"
                ' The product view is joined on the chosen category value, which ties each
                ' transaction line to the offer row for its category.
                strQuery = strQuery & " left outer join " & View_Offer_Product & " on Off_Pro_item_code = case when Off_SubPro_category_id = 1 then Item_Cat_Major when Off_SubPro_category_id = 2 then Item_Cat_Minor when Off_SubPro_category_id = 3 then Item_Cat_Inter when Off_SubPro_category_id = 4 then Item_Mfr when Off_SubPro_category_id = 5 then Item_Brand end"
                strQuery = strQuery & " where Off_Pro_offer_Code = " & Promotion_Code
                strQuery = strQuery & " and Tran_Proc_Code in " & Get_Query_Offer_Promotion_Exception("ITEMCODE", Promotion_Code)
                ' The group key repeats the isnull'd CASE exactly, so the aggregates line up with
                ' the selected key.
                strQuery = strQuery & " group by isnull(case when Off_SubPro_category_id = 1 then Item_Cat_Major when Off_SubPro_category_id = 2 then Item_Cat_Minor when Off_SubPro_category_id = 3 then Item_Cat_Inter when Off_SubPro_category_id = 4 then Item_Mfr when Off_SubPro_category_id = 5 then Item_Brand end,0)"
                ' The aggregated category totals are joined back to product rows whose item code
                ' holds a category value.
                strQuery = strQuery & ") b on Tran_Proc_Code = Off_Pro_item_code"
                strQuery = strQuery & " where Off_Pro_offer_Code = " & Promotion_Code & " and View_Offer_Product.type = '" & Offer_Avail_Type & "'"
                strQuery = strQuery & " group by Off_Pro_offer_sl_no, Off_Pro_offer_end_value, Off_Pro_offer_start_value, Off_Iss_offer_extra_condition, Off_Iss_offer_extra_condition_qty, Off_Pro_offer_based_on"
                strQuery = strQuery & ") a"
                strQuery = strQuery & " where (case when Off_Pro_offer_based_on = 1 then Billedqty when Off_Pro_offer_based_on = 2 then BilledAmount when Off_Pro_offer_based_on = 3 then BilledCount when Off_Pro_offer_based_on = 4 then Billedvolume end/OfferQty) > 0"
                strQuery = strQuery & " and (case when Off_Pro_offer_based_on = 1 then Billedqty when Off_Pro_offer_based_on = 2 then BilledAmount when Off_Pro_offer_based_on = 3 then BilledCount when Off_Pro_offer_based_on = 4 then Billedvolume end >= OfferQty)"
            ElseIf Offer_Avail_Type = "VARIANT" Then
                ' Same slot structure again, but billed figures are aggregated per
                ' Tran_Proc_Batch_Code instead of per item code.
                strQuery = "Select min(case when Off_Pro_offer_based_on = 1 then Billedqty when Off_Pro_offer_based_on = 2 then BilledAmount when Off_Pro_offer_based_on = 3 then BilledCount when Off_Pro_offer_based_on = 4 then Billedvolume end/OfferQty) from ("
                strQuery = strQuery & " Select Off_Pro_offer_based_on, sum(isnull(Tran_Proc_Qty,0)) Billedqty, sum(isnull(Tran_Proc_Amt,0)) BilledAmount, sum(isnull(Tran_Proc_Count,0)) BilledCount, sum(isnull(Tran_Proc_Vol,0)) BilledVolume"
                strQuery = strQuery & ", ("
                ' Unlike the other branches, a non-zero end value is always the divisor here,
                ' whatever was billed. Example: start 2, end 5 gives divisor 5 even when only 3
                ' were billed, so the ratio is 0.6. The outer filter then drops that slot because
                ' 3 < 5.
                strQuery = strQuery & " case when Off_Pro_offer_end_value <> 0 then Off_Pro_offer_end_value else case when Off_Pro_offer_start_value <> 0 then Off_Pro_offer_start_value else 0.001 end end"
                strQuery = strQuery & " + "
                strQuery = strQuery & " case when Off_Iss_offer_extra_condition = 3 then isnull(Off_Iss_offer_extra_condition_qty,0) else 0 end"
                strQuery = strQuery & " ) OfferQty"
                strQuery = strQuery & " From " & View_Offer_Product
                strQuery = strQuery & " left outer join " & View_Offer_Issue & " on Off_Pro_offer_Code = Off_Iss_offer_Code and Off_Pro_item_code = Off_Iss_item_code"
                ' The batch code is renamed Tran_Proc_Code so the shared join condition compares
                ' it with Off_Pro_item_code. It is filtered by the list returned for "VARIANT".
                strQuery = strQuery & " left outer join (Select Tran_Proc_Batch_Code as Tran_Proc_Code, sum(Tran_Proc_Qty) Tran_Proc_Qty, sum(Tran_Proc_Amt) Tran_Proc_Amt, count(Tran_Proc_Code) Tran_Proc_Count, sum(Tran_Proc_Vol) Tran_Proc_Vol"
                strQuery = strQuery & " From " & Mast_Tran_Process
                strQuery = strQuery & " where Tran_Proc_Batch_Code in " & Get_Query_Offer_Promotion_Exception("VARIANT", Promotion_Code)
                strQuery = strQuery & " group by Tran_Proc_Batch_Code) b on Tran_Proc_Code = Off_Pro_item_code"
                strQuery = strQuery & " where Off_Pro_offer_Code = " & Promotion_Code & " and View_Offer_Product.type = '" & Offer_Avail_Type & "'"
                strQuery = strQuery & " group by Off_Pro_offer_sl_no, Off_Pro_offer_end_value, Off_Pro_offer_start_value, Off_Iss_offer_extra_condition, Off_Iss_offer_extra_condition_qty, Off_Pro_offer_based_on"
                strQuery = strQuery & ") a"
                strQuery = strQuery & " where (case when Off_Pro_offer_based_on = 1 then Billedqty when Off_Pro_offer_based_on = 2 then BilledAmount when Off_Pro_offer_based_on = 3 then BilledCount when Off_Pro_offer_based_on = 4 then Billedvolume end/OfferQty) > 0"
                strQuery = strQuery & " and (case when Off_Pro_offer_based_on = 1 then Billedqty when Off_Pro_offer_based_on = 2 then BilledAmount when Off_Pro_offer_based_on = 3 then BilledCount when Off_Pro_offer_based_on = 4 then Billedvolume end >= OfferQty)"
            End If
        Else
            ' Row mode returns one row for each issue row of the offer, carrying the condition and
            ' benefit columns the caller needs to apply it.
            strQuery = "select Off_Iss_offer_Code"
            strQuery = strQuery & ", Off_Iss_item_code"
            strQuery = strQuery & ", Off_Iss_offer_on"
            strQuery = strQuery & ", Off_Iss_offer_satisfied"
            ' ConditionQty applies the same end, then start, then 0.001 fallback as the quantity
            ' branches, but without the exceeds-billed test.
            strQuery = strQuery & ", case when Off_Pro_offer_end_value <> 0 then Off_Pro_offer_end_value else case when Off_Pro_offer_start_value <> 0 then Off_Pro_offer_start_value else 0.001 end end ConditionQty"
            strQuery = strQuery & ", isnull(Off_Iss_offer_extra_condition_qty,0) OfferQty"
            strQuery = strQuery & ", Off_Iss_offer_type"
            strQuery = strQuery & ", Off_Iss_offer_value"
            strQuery = strQuery & ", Off_Iss_offer_extra_condition"
            strQuery = strQuery & ", Off_Pro_offer_based_on"
            strQuery = strQuery & ", Off_Pro_offer_condition"
            ' The scalar subquery takes the maximum exception flag across all product rows of the
            ' offer. Every returned row therefore carries the same value.
            strQuery = strQuery & ", (Select max(Off_Pro_offer_exception) from " & Mast_Offer_Product & " where Off_Pro_offer_Code = " & Promotion_Code & ") Off_Pro_offer_exception"
            strQuery = strQuery & " From " & Mast_Offer_Issue
            ' For DIRECT, the inner join keeps only issue rows whose item appears in the
            ' direct-avail list. A NULL transaction code is treated as 0. Other types left-join
            ' the product table, so issue rows without a product row are still returned.
            If Offer_Avail_Type = "DIRECT" Then
                strQuery = strQuery & " inner join " & View_Offer_Direct_Avail_List & " on Off_Pro_offer_Code = Off_Iss_offer_Code and isnull(Tran_Proc_Code,0) = Off_Iss_item_code"
            Else
                strQuery = strQuery & " left outer join " & Mast_Offer_Product & " on Off_Pro_offer_Code = Off_Iss_offer_Code and Off_Pro_item_code = Off_Iss_item_code"
            End If
            strQuery = strQuery & " where Off_Iss_offer_Code = " & Promotion_Code
        End If
        Get_Query_Offer_Apply = strQuery
    End Function

    ''' <summary>
    ''' Returns the eligible codes wrapped as &lt;&lt;code&gt;&gt; and concatenated, or an empty
    ''' string when none remain or any step throws.
    ''' </summary>
    Private Function Validate_List_Of_Promotions() As String
        Try
            ' Get_Promotion_List supplies the comma-separated candidates, and the monthly-ration
            ' step receives and returns that same list.
            Dim strList As String = Get_Promotion_List()
            strList = Get_MonthlyRation_Offer_List(strList)
            ' The notification runs before the empty check, so it also receives an empty list.
            Show_Notify_Offer(strList)
            If strList = "" Then
                Return ""
            End If
            ' The list changes format here. The comma-separated input is split, and the result is
            ' rebuilt in <<code>> form, which every later pruning step receives.
            Dim arrOffers As Object = Split(strList, ",")
            strList = ""
            Dim blnEligible As Boolean
            For i As Integer = 0 To UBound(arrOffers)
                ' Each code is converted with Val, so a non-numeric entry is checked as code 0.
                ' The False argument is passed through to Check_Offer_Eligible unchanged.
                blnEligible = Check_Offer_Eligible(CLng(Val(arrOffers(i))), False)
                If blnEligible = True Then
                    ' The delimiters keep the duplicate test exact. Example: with "<<120>>"
                    ' already present, the search for "<<12>>" does not match, so 12 is still
                    ' added. Input "12,15,12" with both eligible gives "<<12>><<15>>".
                    If Not strList.Contains("<<" & arrOffers(i) & ">>") Then
                        strList = strList & "<<" & arrOffers(i) & ">>"
                    End If
                End If
            Next
            If strList = "" Then
                Return ""
            End If
            ' The pruning order is confirmation offers, then duplicates, then Nth-bill offers. Any
            ' step that empties the list ends the function with an empty string.
            strList = Remove_Confirmation_Offer_List(strList)
            If strList = "" Then
                Return ""
            End If
            strList = Remove_Duplicate_Offer_List(strList)
            If strList = "" Then
                Return ""
            End If
            strList = Remove_Nth_Bill_Offer_List(strList)
            If strList = "" Then
                Return ""
            End If
            Return strList
        Catch ex As Exception
            ' A failure is shown to the user and reported as an empty list. Callers therefore see
            ' an error the same way as having no applicable offers.
            Mod_Message.Bp_Confirm(ex.Message, "Offers - Get Promotion List", MessageBoxIcon.Hand)
            Return ""
        End Try
    End Function

#End Region

#End Region

#Region "STORED PROCEDURE"

#Region ""

#Region "OFFER"


#End Region

#End Region

#End Region

#End Region


End Class
