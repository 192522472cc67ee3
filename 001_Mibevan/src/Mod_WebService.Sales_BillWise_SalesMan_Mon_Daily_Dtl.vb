' Builds the SQL and registers the report columns for salesman-wise sales reports at three levels:
' one row per bill, one row per salesman per day, and a month-level column set. Each query
' function reads bills from a temporary table named by the caller and drops rows whose salesman
' code is 0. It then applies the optional drill-down and book-type filters and left-joins the
' salesman commission table, so the matching amount slab supplies the commission figures. Each
' column sub registers the query's output aliases on the Bp_Report by name, so an alias renamed in
' a query must also be renamed in its column sub. The query functions write into the module's
' shared Sql variable and return that text.
Partial Module Mod_WebService

    ''' <summary>
    ''' Registers the month-level columns: the same amount columns as the daily set, plus
    ''' Month_Bill_Date, Year_Bill_Date and Bill_Paym_SrvChrg_Amt, with Bill_Date shown as month and
    ''' year.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_SalesManMonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalesMan_Code", "SMan_Code", 0, True)
        MyRep.Add("SalesMan_Name", "Sales Man", 200, False)
        MyRep.Add("Month_Bill_Date", "Month", 0, True)
        MyRep.Add("Year_Bill_Date", "Year", 0, True)
        ' The "MMMM yyyy" format shows any date in a month as the full month name and the
        ' four-digit year, so all days of one month print alike.
        MyRep.Add("Bill_Date", "Date", 110, False, "MMMM yyyy")
        ' The amount columns pass "Sum" and right alignment "R"; Bill_Net_Amt alone adds a
        ' trailing True here and in the daily set, but not in the detail set.
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True)
        MyRep.Add("Comm_Perc", "Comisn %", 60, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Comm_Amt", "Comisn Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("DueBill", "DueBill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Coupon_Excess", "Excess Coupon", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        ' Both branches register Bill_Redeem_Dis_amt, so the column set does not depend on the
        ' loyalty setting; only the width (100 against 0) and the flag (False against True)
        ' change.
        If Inst_Module_Loyalty = True Then
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        Else
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False)
        End If
        ' The exchange column follows the same pattern: width 100 and False for the MetalShop
        ' business type, otherwise width 0 and True.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False)
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        ' Profit % passes an empty aggregate where the amount columns pass "Sum".
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False)
        MyRep.Add("Total_Bills", "Total Bills", 80, False, "#,##,##,###.00", "Sum", "R", False)
        ' Json works as both a switch and an output: an empty string leaves it empty, and any
        ' other value is replaced by the exported column JSON.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Returns the per-salesman, per-day summary query: an inner grouped select sums each bill
    ''' figure, and an outer select adds the commission columns from the slab that matches the day's
    ''' total.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_SalesManDailySum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Cfg_Commission_Slab As Integer)

        Sql = "Select"
        Sql += " SalesMan_Code, SalesMan_Name, Bill_Date, Bill_Net_Amt"
        ' With Cfg_Commission_Slab 0, Comm_Perc is the matched percentage and Comm_Amt is net
        ' times percent over 100, e.g. net 20000 at 2 gives 400. With any other setting, Comm_Perc
        ' is 0, and Comm_Amt is the percentage formula only when Salesman_Comm_Type is 0;
        ' otherwise the stored value is taken as the amount itself, e.g. 500. A missing slab gives
        ' 0 for both.
        Sql += ", case when 0 = " & Cfg_Commission_Slab & " then isnull(SalesMan_Comm_Perc, 0) else 0 end Comm_Perc, case when 0 = " & Cfg_Commission_Slab & " or Salesman_Comm_Type=0 then Bill_Net_Amt * (isnull(SalesMan_Comm_Perc, 0)/100) else isnull(SalesMan_Comm_Perc, 0) end Comm_Amt"
        Sql += ", Cash, Cheque, Credit, CreditCard, Coupon, DueBill, CreditNote, Coupon_Excess"
        Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt, GST,SGST,CGST,IGST"
        Sql += ", Bill_Round_Off_Amt"
        Sql += ", Bill_Cess_Amt, Bill_AddlCess_Amt"
        Sql += ", Bill_Profit_Amt"
        Sql += ", Bill_Profit_Perc"
        Sql += ", Total_Bills"

        Sql += " from ("

        Sql += " Select"
        Sql += " SalesMan_Code, SalesMan_Name, Bill_Date, Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(Credit) as Credit, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon, Sum(DueBill) as DueBill, Sum(CreditNote) as CreditNote, Sum(Coupon_Excess) as Coupon_Excess"
        ' Bill_Vat_Amt is summed under the alias GST, which is the key the column subs register.
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt, Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt, Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt, Sum(Bill_Redeem_Dis_amt) as Bill_Redeem_Dis_amt, Sum(Bill_Exchange_amt) as Bill_Exchange_amt, Sum(Bill_Vat_Amt) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Round_Off_Amt) as Bill_Round_Off_Amt"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt,Sum(Bill_AddlCess_Amt) as Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' The profit percent is taken on net minus VAT, e.g. profit 150 on net 1180 with VAT 180
        ' gives 150*100/1000 = 15. A zero divisor is replaced by 1, so a day with no taxable value
        ' shows the raw profit times 100 instead of failing.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
        ' Count(Bill_No) counts the rows of the group that have a non-null Bill_No, one per bill
        ' row in the temporary table.
        Sql += ", Count(Bill_No) as Total_Bills"

        Sql += " from " & TmpSqlTable
        ' Bills with salesman code 0 are excluded before grouping, so they appear in no daily
        ' total.
        Sql += " where SalesMan_Code <> 0"
        ' The drill-down text is appended as a raw SQL condition after " and ", so it must be a
        ' complete predicate over the temporary table's columns.
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " & Drill_Down_Report_Query
        ' A book type of 0 or less adds no filter, so all book types are included.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type

        ' Grouping also includes SalesMan_Name, so one code listed under two names yields two rows
        ' for the same day.
        Sql += " Group by SalesMan_Code, SalesMan_Name, Bill_Date"

        Sql += ") Main"

        ' The join runs on the grouped rows, so the slab is chosen by the salesman's whole-day
        ' total, not by single bills. As a left join, it keeps days that match no slab, with a
        ' null percentage.
        Sql += " left outer join (Select SalesMan_Code Com_SalesMan_Code, SalesMan_Start_Amt, SalesMan_End_Amt, SalesMan_Comm_Perc ,SalesMan_comm_Type from Mast_Sales_Man_Comm) com on Com_SalesMan_Code = SalesMan_Code"
        ' A slab bound that is zero or null is replaced by Bill_Net_Amt itself, which makes that
        ' comparison always true. For example, start 10000 and end 0 matches any total of 10000 or
        ' more. Each matching commission row produces its own output row.
        Sql += " and Bill_Net_Amt >= Case when isnull(SalesMan_Start_Amt, 0) <> 0 then isnull(SalesMan_Start_Amt, 0) else Bill_Net_Amt end"
        Sql += " and Bill_Net_Amt <= Case when isnull(SalesMan_End_Amt, 0) <> 0 then isnull(SalesMan_End_Amt, 0) else Bill_Net_Amt end"

        ' The text also stays in the shared Sql variable after return.
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the daily columns, keyed to the aliases of the daily query.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_SalesManDailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalesMan_Code", "SMan_Code", 0, True)
        MyRep.Add("SalesMan_Name", "Sales Man", 200, False)
        ' The "dd/MM/yyyy" format shows each grouped day as a full date.
        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy")
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True)
        MyRep.Add("Comm_Perc", "Comisn %", 60, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Comm_Amt", "Comisn Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("DueBill", "DueBill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Coupon_Excess", "Excess Coupon", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        If Inst_Module_Loyalty = True Then
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        Else
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False)
        End If
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False)
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False)
        MyRep.Add("Total_Bills", "Total Bills", 80, False, "#,##,##,###.00", "Sum", "R", False)
        ' Json is exported only when the caller passes a non-empty string; an empty string stays
        ' empty.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Returns the per-bill query. It has no grouping, so each bill row of the temporary table is
    ''' matched to a commission slab on its own net amount.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_SalesManDtl_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Cfg_Commission_Slab As Integer)

        Sql = "Select"
        Sql += " SalesMan_Code, SalesMan_Name, Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt"
        ' These are the same commission rules as the daily query, applied per bill: with
        ' Cfg_Commission_Slab 0, a 5000 bill at 2 percent gives Comm_Amt 100.
        Sql += ", case when 0 = " & Cfg_Commission_Slab & " then isnull(SalesMan_Comm_Perc, 0) else 0 end Comm_Perc, case when 0 = " & Cfg_Commission_Slab & " or Salesman_Comm_Type=0 then Bill_Net_Amt * (isnull(SalesMan_Comm_Perc, 0)/100) else isnull(SalesMan_Comm_Perc, 0) end Comm_Amt"
        Sql += ", Bill_Cust_Code, Bill_Paym_Type"
        Sql += ", Cash, Cheque, Credit, CreditCard, Coupon, DueBill, CreditNote, Coupon_Excess"
        ' The per-bill VAT is exposed as GST, matching the key the column subs register. The tax
        ' parts keep their own names.
        Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt, Bill_Vat_Amt as GST,SGST As SGST,CGST As CGST,IGST As IGST"
        Sql += ", Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt"
        Sql += ", Bill_Cess_Amt,Bill_AddlCess_Amt As Bill_AddlCess_Amt"
        Sql += ", Cust_Id, Cust_Name"
        ' Bill_Profit_Perc is read as stored on the bill here, not recomputed as in the daily
        ' query.
        Sql += ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        Sql += ", Bill_Paym_Cash_Tender, Bill_Paym_Cash_Return, User_Id, Ctr_Code"

        Sql += " from " & TmpSqlTable
        ' The join sits before the where clause, so the slab test uses each bill's Bill_Net_Amt.
        ' Zero or null bounds are open, by the same CASE rule as the daily query.
        Sql += " left outer join (Select SalesMan_Code Com_SalesMan_Code, SalesMan_Start_Amt, SalesMan_End_Amt, SalesMan_Comm_Perc,SalesMan_comm_Type from Mast_Sales_Man_Comm) com on Com_SalesMan_Code = SalesMan_Code"
        Sql += " and Bill_Net_Amt >= Case when isnull(SalesMan_Start_Amt, 0) <> 0 then isnull(SalesMan_Start_Amt, 0) else Bill_Net_Amt end"
        Sql += " and Bill_Net_Amt <= Case when isnull(SalesMan_End_Amt, 0) <> 0 then isnull(SalesMan_End_Amt, 0) else Bill_Net_Amt end"
        ' As a left join, it keeps every bill of a non-zero salesman, whether or not a slab
        ' matches. The drill-down and book-type filters that follow apply to those bills.
        Sql += " where SalesMan_Code <> 0"
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " & Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the per-bill columns, which add bill numbers, customer, payment, time, tender and
    ''' user fields to the summary amounts.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_SalesManDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalesMan_Code", "SMan_Code", 0, True)
        MyRep.Add("SalesMan_Name", "Sales Man", 200, False)
        ' Bill_No is registered with width 0 and True, while Bill_Ref_No is given width 70 and
        ' left alignment.
        MyRep.Add("Bill_No", "Bill Number", 0, True, "", "", "", False)
        MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L", False)
        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy")
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Comm_Perc", "Comisn %", 60, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Comm_Amt", "Comisn Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        ' The payment type is text, so it passes no format and no aggregate, with alignment "C".
        MyRep.Add("Bill_Paym_Type", "Payment Type", 70, False, "", "", "C", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("DueBill", "DueBill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Coupon_Excess", "Excess Coupon", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        ' The cash discount and offer percentages use "#0.00" and no aggregate, while the amounts
        ' beside them pass "Sum".
        MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer%", 70, False, "#0.00", "", "R", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        If Inst_Module_Loyalty = True Then
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        Else
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False)
        End If
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False)
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False)
        MyRep.Add("Bill_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R", False)
        ' Bill_Time uses a full date-and-time format, so it shows the time of day that Bill_Date's
        ' format leaves out.
        MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False)
        ' The cash tendered and returned pass an empty aggregate, unlike the payment-mode amounts,
        ' which pass "Sum".
        MyRep.Add("Bill_Paym_Cash_Tender", "Cash Recd", 100, False, "#,##,##,###.00", "", "R", False)
        MyRep.Add("Bill_Paym_Cash_Return", "Balance Return", 100, False, "#,##,##,###.00", "", "R", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False)
        ' Bill_Cust_Code is selected early in the query but registered last, with width 0 and
        ' True, the same pairing used for SalesMan_Code and Bill_No.
        MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L", False)
        ' Json is exported only when the caller passes a non-empty string; otherwise it is left as
        ' passed.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

End Module
