' Builds SQL summary queries over a temporary sales table, each paired with a report column
' layout. There are three pairs: per brand per day, per major category, and per major category per
' month. Each query is built in the module-level Sql variable and returned. Its aliases are the
' field names that the paired Set_ routine registers with MyRep, so a renamed alias must be
' renamed on both sides. For FoodCourt, Bar_N_Restaurant and Restaurant installs, both sides add
' order quantity columns, so Order_List and Order_Columns must describe the same columns in the
' same order. Layouts are exported to Json only when Json arrives non-empty.
Partial Module Mod_WebService
    ''' <summary>
    ''' Returns one row per brand and bill date with summed quantities, amounts and taxes plus a
    ''' profit percentage. Profit_Report_Query comes before Order_List in this signature, the
    ''' reverse of the major-category functions below, so callers must match the order here.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_BrandDailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_List As String)
        Sql = "Select "
        ' Month and year are derived from bill_Date, which is in the grouping, so each row carries
        ' the month and year of its own day for the zero-width layout columns.
        Sql += " Month(bill_Date) As Month_Bill_Date"
        Sql += ", Year(bill_Date) As Year_Bill_Date"
        Sql += ", Bill_Date"
        Sql += ", Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        ' Order_List goes into the select list right after Bill_Qty, and only for these three
        ' business types. It must hold aggregate expressions because none of its columns appear in
        ' the Group by. For any other type it is not read and may be empty.
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql = Sql & " , " & Order_List
        End If
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        ' GST is summed under the alias Bill_vat_Amt because the layout binds its GST Amount
        ' column to that name.
        Sql += ", Sum(GST) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        ' The summed Bill_Cess_Rate is returned under the alias Bill_AddlCess_Amt, which is the
        ' field the layout's AddlCess Amt column reads.
        Sql += ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' Each row multiplies its void quantity by its own selling price before the sum. For
        ' example, 2 voids at 50 plus 1 at 30 gives 130.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit_Report_Query is inserted twice as a column expression and supplies the base for
        ' the percentage. When that base sums to zero the case divides by 1, so the query cannot
        ' fail on division by zero. For example, profit 250 on a base of 1000 gives 25.
        Sql = Sql + ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql + " from " + TmpSqlTable
        ' The incoming Sql_Where is overwritten. It starts as " where " so that whichever
        ' condition comes first opens the clause, and each condition then switches it to " and ".
        ' With no drill-down and book type 2, the clause becomes " where Bill_Book_Type = 2".
        Sql_Where = " where "
        ' The drill-down condition is always first when present, so it writes " where " itself.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' A book type of zero or below adds no filter.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        ' Def_Filter is appended unchanged after whichever connector the earlier steps left, so it
        ' must be a complete condition with no leading where or and.
        If Def_Filter <> "" Then
            Sql = Sql & Sql_Where & Def_Filter
        End If
        ' Grouping by Bill_Date as well as the brand gives one row per brand per day. Brand id and
        ' name must stay in the grouping because they are selected without an aggregate.
        Sql += " Group by "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name,Bill_Date"

        Get_Report_Sales_ItemWise_BrandDailySum_Query = Sql
    End Function
    ''' <summary>
    ''' Registers the brand daily layout in the same order as the query's select list. Order_columns
    ''' is read only for the three order-column business types and must not be Nothing there.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_BrandDailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Cfg_Brand_Breakup As Integer, ByVal Order_columns() As String)
        ' Month and year get width 0 and the fourth-argument flag, like the other zero-width key
        ' columns such as Brand_Code.
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' The query returns one row per day, so the date is shown with a day-level format.
        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Brand_Id", "Brand Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Brand_Name", "Brand Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            ' Each order column becomes a two-decimal Sum column headed by its name with "Qty_"
            ' removed, so "Qty_Half" is headed "Half". An empty array adds no columns.
            For j As Integer = 0 To Order_columns.Length - 1
                Dim Col_Header As String = ""
                Col_Header = Order_columns(j).Replace("Qty_", "")
                MyRep.Add(Order_columns(j), Col_Header, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Next
        End If

        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)


        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The exchange column is always registered, so the column set stays fixed. Only MetalShop
        ' gets a visible width.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        ' The field name Bill_vat_Amt matches the alias given to Sum(GST) in the query.
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Selling and purchase totals are still fetched by the query, but they are registered with
        ' the fourth-argument flag set, as the zero-width columns are.
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Profit % has no footer aggregate here. Each row is already a ratio of sums.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        ' Json is both the request flag and the output. A non-empty value on entry is replaced
        ' with the exported layout, and an empty one is returned unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Runs the same aggregation as the brand daily query but groups only by major category, so
    ''' each row covers the whole filtered period. Order_List comes before Profit_Report_Query in
    ''' this signature.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_MajorSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        ' As in the brand query, the order list sits right after Bill_Qty, and the layout adds its
        ' order columns at the same position.
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql = Sql & " , " & Order_List
        End If
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As Bill_Vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql = Sql + ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql + " from " + TmpSqlTable
        ' Uses the same connector chain as the brand query: the first condition present opens with
        ' where, and later ones join with and.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then
            Sql = Sql & Sql_Where & Def_Filter
        End If
        ' Only the three major columns are grouped, so Order_List entries and every other selected
        ' field must be aggregates.
        Sql += " Group by "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"

        Get_Report_Sales_ItemWise_MajorSum_Query = Sql
    End Function
    ''' <summary>
    ''' Builds the layout for the major-category summary. Its fields must match the aliases in
    ''' Get_Report_Sales_ItemWise_MajorSum_Query, including Bill_Vat_Amt.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_MajorSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String)
        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' Bill_Qty is placed before the order columns, matching the query's select order of
        ' Sum(Bill_Qty) followed by Order_List.
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            For j As Integer = 0 To Order_Columns.Length - 1
                Dim Col_Header As String = ""
                Col_Header = Order_Columns(j).Replace("Qty_", "")
                MyRep.Add(Order_Columns(j), Col_Header, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Next
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Item Amount and Basic Amt are widened to 125, and in this layout only Item Amount passes
        ' True as the ninth argument.
        MyRep.Add("Bill_Net_Amt", "Item Amount", 125, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 125, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If

        ' The name matches the Sum(GST) alias Bill_Vat_Amt in the major query.
        MyRep.Add("Bill_Vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Returns one row per major category per calendar month, with the same sums, optional order
    ''' columns and profit percentage as the other two queries.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_MajorMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Month(bill_Date) As Month_Bill_Date"
        Sql += ", Year(bill_Date) As Year_Bill_Date"
        ' Bill_Date is not grouped, so it must be aggregated. Min gives the earliest sale date
        ' within each month, which the layout formats as "MMMM yyyy". For example, sales on the
        ' 3rd and 17th of a month give the 3rd, shown as just that month and year.
        Sql += ", Min(bill_Date) As Bill_Date"
        Sql += ", Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql = Sql & " , " & Order_List
        End If
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' The profit percentage uses the same zero guard as the other queries, so a month whose
        ' base sums to zero divides by 1.
        Sql = Sql + ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql + " from " + TmpSqlTable
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then
            Sql = Sql & Sql_Where & Def_Filter
        End If
        Sql += " Group by "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        ' Grouping by the Month and Year expressions rather than by the date merges all days of a
        ' month into one row. Because the same expressions are grouped, they are allowed in the
        ' select list.
        Sql += ", Maj_Name,Month(bill_Date),Year(bill_Date)"

        Get_Report_Sales_ItemWise_MajorMonSum_Query = Sql
    End Function
    ''' <summary>
    ''' Builds the layout for the monthly major summary. The visible Bill_Date column identifies the
    ''' month, while Month_Bill_Date and Year_Bill_Date are carried at width 0.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_MajorMonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String)
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' The header is "Month" because the format drops the day, so only the month and year of
        ' Min(bill_Date) are shown.
        MyRep.Add("Bill_Date", "Month", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            For j As Integer = 0 To Order_Columns.Length - 1
                Dim Col_Header As String = ""
                Col_Header = Order_Columns(j).Replace("Qty_", "")
                ' Order columns are 120 wide here, against 100 in the other two layouts.
                MyRep.Add(Order_Columns(j), Col_Header, 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Next
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Item Amount again passes True as the ninth argument, matching the major summary layout.
        MyRep.Add("Bill_Net_Amt", "Item Amount", 125, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 125, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If

        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        ' Exports the layout only when Json arrives non-empty, as the other layouts do.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
End Module
