' Builds the SQL and the grid column layouts for salesman sales reports read from a temporary
' table that the caller names: a daily summary, a per-bill summary and a per-item summary. Each
' query function sums the temp-table rows in an inner subquery. It then left-joins two things to
' derive the commission columns: a special-commission total worked out from the same table, and a
' commission slab from Mast_Sales_Man_Comm. The column setters add fields to the caller's
' Bp_Report under the same aliases the queries return, and can export that layout as JSON. The
' query functions build their text in the Sql variable, which is not local, so each call
' overwrites the last query text.
Partial Module Mod_WebService

#Region "Sales Man Item Daily Sum"

    ''' <summary>
    ''' Sets the column layout for the daily summary, one row per salesman and date. Both parameters
    ''' are ByRef: MyRep receives the columns, and Json is replaced only when the caller passes a
    ''' non-empty value.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_SalesManItemDailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalesMan_Code", "SMan_Code", 0, True, "", "", "L", True)
        MyRep.Add("SalesMan_Name", "Sales Man", 200, False, "", "", "L", True)
        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
        MyRep.Add("CommiAmt", "Special Commission", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Comm_Perc", "Comisn %", 60, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Comm_Amt", "Comisn Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' Outside metal shops the exchange column is still added, so the field stays in the
        ' layout, but it gets width 0 and the same True flag used for the hidden code column.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' This is the only money column with no "Sum" aggregate, because adding per-row
        ' percentages together would not give a total percentage.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R")

        ' Json works as a request flag: an empty string leaves it empty, and any other value is
        ' replaced by the exported column definition.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

#End Region

#Region "Sales Man Item Sum"

     
    ''' <summary>
    ''' Returns the per-bill query: one row per salesman, bill number, reference number and date,
    ''' with totals and commission. No As clause is given, so the return type is Object. The table
    ''' name and drill-down text are pasted into the SQL as they are, so they must already be valid
    ''' SQL.
    ''' </summary>
    Public Function Get_Report_Sales_itemWise_SalesManItemSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer)
        Sql = "Select Distinct "
        Sql = Sql & " SalesMan_Code, SalesMan_Name, Bill_No, Bill_Ref_No, Bill_Date,isnull(CommiAmt,0) As CommiAmt"
        ' Comm_Perc shows the slab percentage only when Cfg_Commission_Slab is 0. Comm_Amt treats
        ' the slab value as a percentage of net when the config is 0 or the slab's
        ' Salesman_Comm_Type is 0, and otherwise as a flat amount; CommiAmt is added in both
        ' cases. For example, net 800, slab 5 and CommiAmt 10 gives 50, while the flat case with
        ' slab 25 gives 35. When no slab matches, both branches come down to CommiAmt alone.
        Sql = Sql & ", case when 0 = " & Cfg_Commission_Slab & " then isnull(SalesMan_Comm_Perc, 0) else 0 end Comm_Perc, case when 0 = " & Cfg_Commission_Slab & " or Salesman_Comm_Type=0 then Bill_Net_Amt * (isnull(SalesMan_Comm_Perc, 0)/100)+isnull(CommiAmt,0) else isnull(SalesMan_Comm_Perc, 0)+isnull(CommiAmt,0) end Comm_Amt"
        Sql = Sql & ", Bill_Qty"
        Sql = Sql & ", Bill_Free_Qty"
        Sql = Sql & ", Bill_Net_Amt"
        Sql = Sql & ", Bill_Basic_Amt"
        Sql = Sql & ", Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt"
        Sql = Sql & ", Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Amt"
        Sql = Sql & ", Bill_Exchange_amt"
        Sql = Sql & ", GST"
        Sql = Sql & ", SGST"
        Sql = Sql & ", CGST"
        Sql = Sql & ", IGST"
        Sql = Sql & ", Bill_Void_Qty"
        Sql = Sql & ", Void_Amt"
        Sql = Sql & ", Bill_Cess_Amt,Bill_AddlCess_Amt As Bill_AddlCess_Amt"
        Sql = Sql & ", Bill_Taxable_Selling"
        Sql = Sql & ", Bill_Taxable_PurcAmt"
        Sql = Sql & ", Bill_Profit_Amt"
        Sql = Sql & ", Bill_Profit_Perc"
        Sql = Sql & " from ("
        ' The inner subquery Main sums the line-level rows for each bill, so the commission joins
        ' below compare slabs against a bill's total net amount, not against single lines.
        Sql = Sql & " Select"
        Sql = Sql & " SalesMan_Code, SalesMan_Name, Bill_No, Bill_Ref_No, Bill_Date"
        Sql = Sql & ", Sum(Bill_Qty) as Bill_Qty"
        Sql = Sql & ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql = Sql & ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql = Sql & ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql = Sql & ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql = Sql & ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql = Sql & ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql = Sql & ", Sum(GST) As GST"
        Sql = Sql & ", Sum(SGST) As SGST"
        Sql = Sql & ", Sum(CGST) As CGST"
        Sql = Sql & ", Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' The void amount is worked out per row as voided quantity times the selling price, then
        ' summed, so lines with different prices are weighted correctly.
        Sql = Sql & ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql = Sql & ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        ' Bill_AddlCess_Amt is filled from the sum of Bill_Cess_Rate, not from an amount column.
        Sql = Sql & ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql = Sql & ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql = Sql & ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql = Sql & ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit percent is profit over net minus VAT. For example, profit 150, net 1200 and VAT
        ' 200 gives 150*100/1000 = 15. If that denominator is 0, it is replaced by 1, which gives
        ' the bare profit times 100 and avoids a division-by-zero error.
        Sql = Sql & ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
        Sql = Sql & " from " & TmpSqlTable
        ' Rows with salesman code 0 are left out, so sales with no salesman never appear.
        Sql = Sql & " where SalesMan_Code <> 0"

        ' The drill-down text is added with AND exactly as passed, so it must be a complete
        ' predicate on the temp table's columns.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " and " & Drill_Down_Report_Query
        End If

        ' The book-type filter applies only to positive values; 0 or a negative value keeps every
        ' book type.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Sql = Sql & " Group by SalesMan_Code, SalesMan_Name, Bill_No, Bill_Ref_No, Bill_Date"
        Sql = Sql & " ) Main"
        ' Jon works out the special commission for each salesman and bill from the whole temp
        ' table, without the drill-down or book-type filters. Scom_Type 0 means a percentage of
        ' net and any other type means an amount per unit: net 500 at value 2 gives 10, and qty 4
        ' at value 3 gives 12. Because Scom_Type is part of the grouping, a bill with lines of
        ' more than one type yields one Jon row per type.
        Sql = Sql & " left outer join (  Select salesMan_code As Code,Bill_No as Billno,Case when Scom_Type=0 then sum((Bill_Net_Amt*Scom_Value)/100) else sum(Bill_Qty*Scom_Value) End "
        Sql = Sql & " CommiAmt  from " & TmpSqlTable & " where salesman_code>0 Group by salesMan_code,Bill_No,Scom_Type) Jon on code=salesMan_code and "
        Sql = Sql & " Billno=Bill_No "
        ' The slab is chosen from Mast_Sales_Man_Comm by salesman and by where the bill's total
        ' net falls between SalesMan_Start_Amt and SalesMan_End_Amt.
        Sql = Sql & " left outer join (Select SalesMan_Code Com_SalesMan_Code, SalesMan_Start_Amt, SalesMan_End_Amt, SalesMan_Comm_Perc,Salesman_Comm_Type from Mast_Sales_Man_Comm) com on Com_SalesMan_Code = SalesMan_Code"
        ' A null or zero bound is replaced by the bill's own net, so that side of the range is
        ' open. For example, start 0 and end 1000 matches a net of 800 but not 1200. Where slabs
        ' overlap, each one gives its own row, and the outer Distinct removes only rows that match
        ' in every column.
        Sql = Sql & " and Bill_Net_Amt >= Case when isnull(SalesMan_Start_Amt, 0) <> 0 then isnull(SalesMan_Start_Amt, 0) else Bill_Net_Amt end"
        Sql = Sql & " and Bill_Net_Amt <= Case when isnull(SalesMan_End_Amt, 0) <> 0 then isnull(SalesMan_End_Amt, 0) else Bill_Net_Amt end"

        Return Sql

    End Function
    ''' <summary>
    ''' Sets the columns for the per-bill query above; every field name here is an alias that query
    ''' returns.
    ''' </summary>
    Public Sub Set_Report_Sales_itemWise_SalesManItemSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalesMan_Code", "SMan_Code", 0, True, "", "", "L", True)
        MyRep.Add("SalesMan_Name", "Sales Man", 200, False, "", "", "L", True)
        ' Bill_No is kept as a hidden zero-width column next to the visible reference number.
        MyRep.Add("Bill_No", "Bill Number", 0, True, "", "", "", False)
        MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L", False)
        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
        MyRep.Add("CommiAmt", "Special Commission", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Comm_Perc", "Comisn %", 60, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Comm_Amt", "Comisn Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' The exchange column follows the same metal-shop rule as in the daily layout: it is shown
        ' only for metal shops and otherwise kept at width 0.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' Profit % again has no aggregate, so totals never add percentages together.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R")

        ' The JSON export happens only after every column is added, so the exported text covers
        ' the complete layout.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

#End Region

#Region "Sales Man Item Item Sum"


    ''' <summary>
    ''' Returns the per-item query: the same structure as the per-bill query, but grouped by
    ''' salesman and item, so commission slabs are matched against each item's total net for that
    ''' salesman.
    ''' </summary>
    Public Function Get_Report_Sales_itemWise_SalesManItem_ItemSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer)
        Sql = "Select Distinct "
        Sql = Sql & " SalesMan_Code, SalesMan_Name, Bill_Item_code, Item_Id, Item_Name,isnull(CommiAmt,0) As CommiAmt"
        ' The commission rules match the per-bill query: the percentage is shown only with slab
        ' config 0, and the slab value is a flat amount when the config is non-zero and
        ' Salesman_Comm_Type is not 0.
        Sql = Sql & ", case when 0 = " & Cfg_Commission_Slab & " then isnull(SalesMan_Comm_Perc, 0) else 0 end Comm_Perc, case when 0 = " & Cfg_Commission_Slab & " or Salesman_Comm_Type=0  then Bill_Net_Amt * (isnull(SalesMan_Comm_Perc, 0)/100)+isnull(CommiAmt,0) else isnull(SalesMan_Comm_Perc, 0)+isnull(CommiAmt,0) end Comm_Amt"
        Sql = Sql & ", Bill_Qty"
        Sql = Sql & ", Bill_Free_Qty"
        Sql = Sql & ", Bill_Net_Amt"
        Sql = Sql & ", Bill_Basic_Amt"
        Sql = Sql & ", Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt"
        Sql = Sql & ", Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Amt"
        Sql = Sql & ", Bill_Exchange_amt"
        Sql = Sql & ", GST"
        Sql = Sql & ", SGST"
        Sql = Sql & ", CGST"
        Sql = Sql & ", IGST"
        Sql = Sql & ", Bill_Void_Qty"
        Sql = Sql & ", Void_Amt"
        Sql = Sql & ", Bill_Cess_Amt,Bill_AddlCess_Amt As Bill_AddlCess_Amt"
        Sql = Sql & ", Bill_Taxable_Selling"
        Sql = Sql & ", Bill_Taxable_PurcAmt"
        Sql = Sql & ", Bill_Profit_Amt"
        Sql = Sql & ", Bill_Profit_Perc"
        Sql = Sql & " from ("
        Sql = Sql & " Select"
        Sql = Sql & " SalesMan_Code, SalesMan_Name, Bill_Item_code, Item_Id, Item_Name"
        Sql = Sql & ", Sum(Bill_Qty) as Bill_Qty"
        Sql = Sql & ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql = Sql & ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql = Sql & ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql = Sql & ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql = Sql & ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql = Sql & ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql = Sql & ", Sum(GST) As GST"
        Sql = Sql & ", Sum(SGST) As SGST"
        Sql = Sql & ", Sum(CGST) As CGST"
        Sql = Sql & ", Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql = Sql & ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql = Sql & ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql = Sql & ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql = Sql & ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql = Sql & ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql = Sql & ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql = Sql & ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
        Sql = Sql & " from " & TmpSqlTable
        ' The filters below are added before GROUP BY, so they limit which lines are summed, not
        ' which groups are returned.
        Sql = Sql & " where SalesMan_Code <> 0"

        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " and " & Drill_Down_Report_Query
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ' Item_Id and Item_Name are part of the grouping, so the item code is not the only
        ' grouping key.
        Sql = Sql & " Group by SalesMan_Code, SalesMan_Name, Bill_Item_code, Item_Id, Item_Name"
        Sql = Sql & " ) Main"
        ' Here Jon groups by item code under the alias Billno, so the special commission is per
        ' salesman and item, still split by Scom_Type.
        Sql = Sql & " left outer join (  Select salesMan_code As Code,Bill_Item_code as Billno,Case when Scom_Type=0 then sum((Bill_Net_Amt*Scom_Value)/100) else sum(Bill_Qty*Scom_Value) End "
        Sql = Sql & " CommiAmt  from " & TmpSqlTable & " where salesman_code>0 Group by salesMan_code,Bill_Item_code,Scom_Type) Jon on code=salesMan_code and "
        Sql = Sql & " Billno=Bill_Item_code"
        ' The slab range is checked against each item's total net for the salesman, so an item can
        ' fall into a different slab from the bill it came from.
        Sql = Sql & " left outer join (Select SalesMan_Code Com_SalesMan_Code, SalesMan_Start_Amt, SalesMan_End_Amt, SalesMan_Comm_Perc,Salesman_Comm_Type from Mast_Sales_Man_Comm) com on Com_SalesMan_Code = SalesMan_Code"
        Sql = Sql & " and Bill_Net_Amt >= Case when isnull(SalesMan_Start_Amt, 0) <> 0 then isnull(SalesMan_Start_Amt, 0) else Bill_Net_Amt end"
        Sql = Sql & " and Bill_Net_Amt <= Case when isnull(SalesMan_End_Amt, 0) <> 0 then isnull(SalesMan_End_Amt, 0) else Bill_Net_Amt end"

        Return Sql

    End Function
    ''' <summary>
    ''' Sets the columns for the per-item query above; the item code is hidden, and the item id and
    ''' name are shown.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_SalesManItem_ItemSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalesMan_Code", "SMan_Code", 0, True, "", "", "L", True)
        MyRep.Add("SalesMan_Name", "Sales Man", 200, False, "", "", "L", True)
        MyRep.Add("Bill_Item_code", "Item Code", 0, True, "", "", "", False)
        MyRep.Add("Item_Id", "Item Id", 70, False, "", "", "L", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", False)
        MyRep.Add("CommiAmt", "Special Commission", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Comm_Perc", "Comisn %", 60, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Comm_Amt", "Comisn Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' The exchange column is visible only for metal shops, as in the other two layouts.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R")

        ' As in the other setters, an empty Json means the caller only wants MyRep filled.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
#End Region

End Module
