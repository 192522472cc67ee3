' Builds SQL text and matching grid column sets for four sales summaries drawn from a
' caller-supplied temporary table: per major group and item, per rack, per shelf, and per rack per
' calendar month. Each Get_..._Query function writes a Select into the non-local Sql variable,
' appends the optional drill-down, book-type and default filters, groups the rows and returns the
' text. The paired Set_..._Columns routine then registers one MyRep column for each selected
' alias. The restaurant-type tests and the Order_List and Order_Columns arguments must agree
' between the two halves, so that the grid fields line up with the result set.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Newtonsoft

Partial Module Mod_WebService

    ''' <summary>
    ''' Sums Bill_Qty per major group and item. Maj_Code, Maj_Id, Maj_Name, Item_Id and Item_Name
    ''' appear in both the select list and the Group by, so each output row is one item within one
    ''' major group. The function has no As clause, so with Option Strict Off it returns the string
    ''' as Object.
    ''' </summary>
    Function Get_Report_Sales_ItemWise_OrdMajGrpSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String, Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' Order_List is spliced in as raw select-list text, so it has to be one or more complete
        ' comma-separated expressions. Any of them that is not an aggregate would also have to be
        ' listed in the Group by below.
        Sql += " , " & Order_List
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += " from " + TmpSqlTable
        ' Sql_Where holds the joiner for the next condition: it starts as where and switches to
        ' and once a condition has been written, so whichever filters are present join into one
        ' clause. Example: no drill-down, book type 2 and Def_Filter X = 1 yield where
        ' Bill_Book_Type = 2 and X = 1.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " + Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' Only a positive book type filters; zero or a negative value adds nothing. The integer is
        ' concatenated as digits, so it needs no quoting.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where + " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        ' Def_Filter is appended verbatim, so it must be a complete condition without a leading
        ' where or and.
        If Def_Filter <> "" Then
            Sql += Sql_Where + Def_Filter
        End If
        Sql += " Group by "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Get_Report_Sales_ItemWise_OrdMajGrpSum_Query = Sql
    End Function

    ''' <summary>
    ''' Registers the five grouping columns in select-list order, then one column per Order_Columns
    ''' entry, then the Bill_Qty total. The column set mirrors the query above when Order_Columns
    ''' names the aliases produced by Order_List.
    ''' </summary>
    Sub Set_Report_Sales_ItemWise_OrdMajGrpSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String)
        MyRep.Add("Maj_Code", "MajorCode", 0, True, , , "L")
        MyRep.Add("Maj_Id", "Major Id", 80, True, , , "L")
        MyRep.Add("Maj_Name", "Major Name", 250, False, , , "L", True, , , , True)
        MyRep.Add("Item_Id", "Item Code", 80, False, , , "L")
        MyRep.Add("Item_Name", "Item Name", 140, False, , , "L")

        For i = 0 To Order_Columns.Length - 1
            Dim Fdy As String = ""
            ' The header is the column name with every Qty_ removed: Qty_DineIn becomes DineIn,
            ' and a name without Qty_ is used unchanged.
            Fdy = Order_Columns(i).Replace("Qty_", "")
            MyRep.Add(Order_Columns(i), Fdy, 100, , "#,##,##,###.00", "Sum", "R", )
        Next

        MyRep.Add("Bill_Qty", "Total Qty", 100, , "#0", "Sum", "R", )

        'Set Last Selected Grid into Json String
        If Json <> "" Then
            ' The column layout is exported only when the caller passed a non-empty Json. An empty
            ' string comes back unchanged, and any non-empty value is replaced rather than merged.
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Totals quantities, amounts, discounts, taxes, voids and profit per Item_Rack. Because only
    ''' Item_Rack is grouped, all rows with a null rack fall into one group, since SQL grouping
    ''' treats nulls as equal.
    ''' </summary>
    Function Get_Report_Sales_RackSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, Def_Filter As String, ByVal Sql_Where As String, _
                                            ByVal Order_List As String, Profit_Report_Query As String) As Object
        Sql = "Select "
        Sql += " Item_Rack"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        ' Order_List is added only for the three restaurant-style business types.
        ' Set_Report_Sales_RackSum_Columns adds the Order_Columns entries under the same test, and
        ' the two conditions must stay identical or the grid would list columns the query does not
        ' return.
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql += " , " & Order_List
        End If
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' The product is taken per row before summing. Rows with 2 voided at 50 and 1 voided at 30
        ' give 130, not the product of the two sums.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit percentage is the summed profit times 100, divided by the sum of the
        ' Profit_Report_Query expression; that expression is spliced in twice and must be valid
        ' inside Sum. Example: a profit of 250 on a base of 1000 gives 25. When the base sums to 0
        ' the divisor becomes 1, so the same profit shows as 25000 instead of raising a
        ' division-by-zero error.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" + Profit_Report_Query + ") <> 0 then Sum(" + Profit_Report_Query + ") else 1 end as Bill_Profit_Perc"
        Sql += " from " + TmpSqlTable

        'Drill Down from "Total_Report Class" 
        Sql_Where = " where "
        ' When a drill-down condition from the total report is present, it opens the where clause
        ' itself, and later filters are then joined with and.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " + Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where + " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql += Sql_Where + Def_Filter
        End If

        Sql += " Group by "
        Sql += " Item_Rack"
        Get_Report_Sales_RackSum_Query = Sql
    End Function

    ''' <summary>
    ''' Registers the rack report columns in the same order, and under the same business-type test,
    ''' as Get_Report_Sales_RackSum_Query, so each registered name matches an alias in its select
    ''' list.
    ''' </summary>
    Sub Set_Report_Sales_RackSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String)
        MyRep.Add("Item_Rack", "Rack No", 100, False, , , "L")
        MyRep.Add("Bill_Qty", "Qty", 100, False, , "Sum")
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            For i = 0 To Order_Columns.Length - 1
                Dim Fdy As String = ""
                Fdy = Order_Columns(i).Replace("Qty_", "")
                MyRep.Add(Order_Columns(i), Fdy, 100, , "#,##,##,###.00", "Sum", "R", )
            Next
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, , "Sum")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum")

        ' The query always sums Bill_Exchange_amt, so the column is always registered. MetalShop
        ' installs get a 100-wide column with False, and every other type gets width 0 with True.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum")

        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, , "Sum")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum")

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum")

        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum")
        ' No Sum is passed for the percentage, because row percentages do not add up to an overall
        ' figure. For example, 10% on 100 and 50% on 300 is 40% overall, not 60%.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", )

        'Set Last Selected Grid into Json String
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Builds the same totals as the rack query but groups them by Item_Shelf, so the two reports
    ''' differ only in the grouping column. A change to one select list needs the same change in the
    ''' other and in both column routines.
    ''' </summary>
    Function Get_Report_Sales_ShelfSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, Def_Filter As String, ByVal Sql_Where As String, _
                                             ByVal Order_List As String, Profit_Report_Query As String) As Object
        Sql = "Select "
        Sql += " Item_Shelf"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        ' Must match the business-type test in Set_Report_Sales_ShelfSum_Columns, or the
        ' Order_Columns entries would not line up with the selected Order_List columns.
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql += " , " & Order_List
        End If
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" + Profit_Report_Query + ") <> 0 then Sum(" + Profit_Report_Query + ") else 1 end as Bill_Profit_Perc"
        Sql += " from " + TmpSqlTable

        'Drill Down from "Total_Report Class" 
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " + Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where + " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql += Sql_Where + Def_Filter
        End If

        Sql += " Group by "
        Sql += " Item_Shelf"
        Get_Report_Sales_ShelfSum_Query = Sql
    End Function

    ''' <summary>
    ''' Mirrors Set_Report_Sales_RackSum_Columns with Item_Shelf as the first column, matching
    ''' Get_Report_Sales_ShelfSum_Query alias for alias.
    ''' </summary>
    Sub Set_Report_Sales_ShelfSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String)
        MyRep.Add("Item_Shelf", "Shelf No", 100, False, , , "L")
        MyRep.Add("Bill_Qty", "Qty", 100, False, , "Sum")

        ' Same restaurant-type test as the shelf query, so Order_Columns are registered only when
        ' Order_List was selected.
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            For i = 0 To Order_Columns.Length - 1
                Dim Fdy As String = ""
                Fdy = Order_Columns(i).Replace("Qty_", "")
                MyRep.Add(Order_Columns(i), Fdy, 100, , "#,##,##,###.00", "Sum", "R", )
            Next
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, , "Sum")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum")

        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum")

        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, , "Sum")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum")

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum")

        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", )

        'Set Last Selected Grid into Json String
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Totals the rack figures per rack and calendar month: the month and year of bill_Date join
    ''' Item_Rack in the Group by, so a rack sold in three months yields three rows. The restaurant
    ''' branch here uses fixed DineInQty, DeliveryQty and TakeawayQty sums instead of Order_List.
    ''' </summary>
    Function Get_Report_Sales_RackMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, Def_Filter As String, ByVal Sql_Where As String, _
                                            ByVal Order_List As String, Profit_Report_Query As String) As Object
        Sql = "Select "
        Sql += " Item_Rack"
        Sql += ", Month(bill_Date) As Month_Bill_Date"
        Sql += ", Year(bill_Date) As Year_Bill_Date"
        ' Min(bill_Date) gives one real date per group, the earliest sale of that rack in that
        ' month. The grid formats this date as month and year, and the Order by sorts on it.
        Sql += ", Min(bill_Date) As Bill_Date"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            ' The TakeawayQty sum is aliased TakeAwayQty, which is the name
            ' Set_Report_Sales_RackMonSum_Columns registers.
            Sql += " , Sum(DineInQty) As DineInQty,Sum(DeliveryQty) as DeliveryQty ,Sum(TakeawayQty) As TakeAwayQty"
        End If
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" + Profit_Report_Query + ") <> 0 then Sum(" + Profit_Report_Query + ") else 1 end as Bill_Profit_Perc"
        Sql += " from " + TmpSqlTable

        'Drill Down from "Total_Report Class" 
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " + Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where + " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql += Sql_Where + Def_Filter
        End If

        Sql += " Group by "
        Sql += " Item_Rack"
        ' Grouping by month and year together keeps the same month of different years in separate
        ' rows.
        Sql += ",month(bill_date),year(bill_date)"
        ' Bill_Date here is the Min alias, so the newest months come first. Rows from different
        ' racks that share a month have no further ordering.
        Sql += " Order by Bill_Date desc"
        Get_Report_Sales_RackMonSum_Query = Sql
    End Function

    ''' <summary>
    ''' Takes no Order_Columns because the monthly query selects fixed restaurant quantity columns.
    ''' The three names added under the business-type test match its aliases.
    ''' </summary>
    Sub Set_Report_Sales_RackMonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Rack", "Rack No", 100, False, , , "L")
        ' The numeric month and year columns are registered at width 0 with True, while the
        ' readable month comes from Bill_Date with the MMMM yyyy format.
        MyRep.Add("Month_Bill_Date", "Month", 0, True, , , "L", True)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, , , "L", True)
        MyRep.Add("Bill_Date", "Month", 110, False, "MMMM yyyy", , "L", True)
        MyRep.Add("Bill_Qty", "Qty", 100, False, , "Sum")
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            MyRep.Add("DineInQty", "DineInQty", 100, False, , "Sum")
            MyRep.Add("DeliveryQty", "DeliveryQty", 100, False, , "Sum")
            MyRep.Add("TakeAwayQty", "TakeAwayQty", 100, False, , "Sum")
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, , "Sum")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum")

        ' As in the rack and shelf routines, Bill_Exchange_amt is registered for every business
        ' type because the monthly query always sums it.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum")


        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, , "Sum")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum")

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum")

        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", )

        'Set Last Selected Grid into Json String
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

End Module
