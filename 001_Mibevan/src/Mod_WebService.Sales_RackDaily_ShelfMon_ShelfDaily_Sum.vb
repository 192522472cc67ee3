' Builds the SQL text and matching report column layouts for three sales summaries over a prepared
' temporary table: per rack per day, per shelf per month, and per shelf per day. It also builds a
' serial-number detail query that reads the base sales and serial tables directly. Each summary
' pairs a Get_..._Query function with a Set_..._Columns routine: the function's SELECT aliases are
' the field names, and the routine registers those same names on a Bp_Report, so the two must
' change together. Every query is built in the module-level Sql variable and returned from it.
' Both halves of each pair read the module-level Installed_Business_Type to add or size columns.
Imports ZendeNo

Partial Module Mod_WebService

    ''' <summary>
    ''' Returns one row per rack per bill date from TmpSqlTable, with summed quantities, discounts,
    ''' taxes, voids and profit. The WHERE text comes from Drill_Down_Report_Query,
    ''' Drill_Down_Report_Book_Type and Def_Filter. Sql_Where arrives ByVal and is reassigned below
    ''' before it is read, so it serves only as a local connector.
    ''' </summary>
    Public Function Get_Report_Sales_RackDailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                        ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String,
                                                        ByVal Profit_Report_Query As String)

        ' Sql is the module's shared variable. This assignment discards any earlier text, and the
        ' statement stays in that variable until Return hands it back.
        Sql = "Select "
        Sql += " Item_Rack"
        Sql += ", Month(bill_Date) As Month_Bill_Date"
        Sql += ", Year(bill_Date) As Year_Bill_Date"
        Sql += ", Bill_Date As Bill_Date"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        ' Dine-in, delivery and takeaway totals are selected only for the three food-service
        ' business types. Set_Report_Sales_RackDailySum_Columns tests the same three types, and
        ' the two checks must stay identical, or the layout will name fields the result lacks.
        If (Installed_Business_Type = Relax_Business_Type.FoodCourt) Or (Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant) Or (Installed_Business_Type = Relax_Business_Type.Restaurant) Then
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
        ' The product is taken per source row before summing, so each row's voided quantity is
        ' priced at its own Bill_Selling: rows of 2 × 50 and 1 × 30 give 130.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' The percentage is computed from the group totals, not averaged over rows: profit 250
        ' over net 1100 less VAT 100 gives 250 × 100 / 1000 = 25. When the net-less-VAT total is
        ' 0, the CASE divides by 1 instead, so the column shows profit × 100 rather than failing
        ' with a divide-by-zero error.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
        Sql = Sql & " from " & TmpSqlTable

        ' Sql_Where holds the connector for the next condition: it starts as ' where ' and becomes
        ' ' and ' once any condition has been written. With no drill-down query, book type 3 and
        ' Def_Filter 'x = 1', the clause becomes ' where  Bill_Book_Type = 3 and x = 1'.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            ' The drill-down text is written directly as the first condition, so it must be a
            ' complete predicate with no leading WHERE or AND of its own.
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' A book type of zero or below adds no filter.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        ' Def_Filter is appended last, after whichever connector is current, and must also be a
        ' bare predicate; an empty string adds nothing.
        If Not Def_Filter = "" Then Sql = Sql & Sql_Where & Def_Filter

        ' Month and year are functions of Bill_Date, so grouping by them beside Bill_Date splits
        ' nothing further. The result has one row per rack and date, newest date first.
        Sql += " Group by "
        Sql += " Item_Rack"
        Sql += ", month(bill_date),year(bill_date),Bill_Date"
        Sql += " Order by Bill_Date desc"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the rack daily result's columns on MyRep in display order. Each first argument
    ''' must equal an alias produced by Get_Report_Sales_RackDailySum_Query.
    ''' </summary>
    Public Sub Set_Report_Sales_RackDailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Item_Rack", "Rack No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' Month and year get width 0 and True after the width, the same pattern the Hide Fields
        ' comments mark. Bill_Date carries the visible date in dd/MM/yyyy form.
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If (Installed_Business_Type = Relax_Business_Type.FoodCourt) Or (Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant) Or (Installed_Business_Type = Relax_Business_Type.Restaurant) Then
            MyRep.Add("DineInQty", "DineInQty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("DeliveryQty", "DeliveryQty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("TakeAwayQty", "TakeAwayQty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The exchange amount is selected and registered for every business type. Only its width
        ' and the flag after it change: width 100 and False for MetalShop installs, width 0 and
        ' True otherwise.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Profit % is the only numeric column without 'Sum' as its sixth argument. Adding per-row
        ' percentages would not give the overall figure, which is total profit over total net less
        ' VAT.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

        ' Json acts as an in/out flag: the layout is exported only when the caller passes a
        ' non-empty string, and the string passed in is replaced, not appended to.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub

    ''' <summary>
    ''' Returns one row per shelf per calendar month. Grouping is by shelf, month and year only, so
    ''' Bill_Date cannot be selected bare and is reduced to Min(bill_Date), the earliest sale date
    ''' in the group: sales on the 3rd and the 17th of a month give the 3rd.
    ''' </summary>
    Public Function Get_Report_Sales_ShelfMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                           ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String,
                                                           ByVal Profit_Report_Query As String)

        Sql = "Select "
        Sql += " Item_Shelf"
        Sql += ", Month(bill_Date) As Month_Bill_Date"
        Sql += ", Year(bill_Date) As Year_Bill_Date"
        Sql += ", Min(bill_Date) As Bill_Date"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        If (Installed_Business_Type = Relax_Business_Type.FoodCourt) Or (Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant) Or (Installed_Business_Type = Relax_Business_Type.Restaurant) Then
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
        ' The divisor rule matches the rack query: a net-less-VAT total of 0 is replaced by 1.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"

        Sql = Sql & " from " & TmpSqlTable
        ' The connector logic matches the rack query, and the WHERE clause is complete before
        ' GROUP BY is appended.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Not Def_Filter = "" Then Sql = Sql & Sql_Where & Def_Filter

        Sql += " Group by "
        Sql += " Item_Shelf"
        Sql += ",month(bill_date),year(bill_date)"
        ' ORDER BY uses the Bill_Date alias, so months sort newest first by their earliest sale
        ' date.
        Sql += " Order by Bill_Date desc"

        Return Sql

    End Function

    ''' <summary>
    ''' Mirrors the rack daily layout except for the shelf key and the month-style date column.
    ''' </summary>
    Public Sub Set_Report_Sales_ShelfMonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Item_Shelf", "Shelf No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' Bill_Date holds the month's earliest sale date, so the 'MMMM yyyy' format shows only
        ' month and year and hides the day that Min picked.
        MyRep.Add("Bill_Date", "Month", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If (Installed_Business_Type = Relax_Business_Type.FoodCourt) Or (Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant) Or (Installed_Business_Type = Relax_Business_Type.Restaurant) Then
            MyRep.Add("DineInQty", "DineInQty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("DeliveryQty", "DeliveryQty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("TakeAwayQty", "TakeAwayQty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If

        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub

    ''' <summary>
    ''' Returns one row per shelf per date, like the rack daily query, with two differences the
    ''' column layout depends on. The GST total is aliased Bill_vat_Amt, and the profit percentage
    ''' divisor is built from Profit_Report_Query.
    ''' </summary>
    Public Function Get_Report_Sales_ShelfDailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                           ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String,
                                                           ByVal Profit_Report_Query As String)

        Sql = "Select "
        Sql += " Item_Shelf"
        Sql += ", Month(bill_Date) As Month_Bill_Date"
        Sql += ", Year(bill_Date) As Year_Bill_Date"
        Sql += ", Bill_Date As Bill_Date"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        If (Installed_Business_Type = Relax_Business_Type.FoodCourt) Or (Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant) Or (Installed_Business_Type = Relax_Business_Type.Restaurant) Then
            Sql += " , Sum(DineInQty) As DineInQty,Sum(DeliveryQty) as DeliveryQty ,Sum(TakeawayQty) As TakeAwayQty"
        End If
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        ' The alias here is Bill_vat_Amt, not GST. Set_Report_Sales_ShelfDailySum_Columns
        ' registers that same name, so renaming one side requires renaming the other.
        Sql += ", Sum(GST) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit_Report_Query is placed inside Sum(...) twice, so it must be one column expression
        ' valid against TmpSqlTable. If the expression totals 1000 and profit is 250, the result
        ' is 25. If it totals 0, the divisor becomes 1, as in the other summaries.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql = Sql & " from " & TmpSqlTable
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Not Def_Filter = "" Then Sql = Sql & Sql_Where & Def_Filter

        Sql += " Group by "
        Sql += " Item_Shelf"
        Sql += ", month(bill_date),year(bill_date),Bill_Date"

        Sql += " Order by Bill_Date desc"
        Return Sql
    End Function

    Public Sub Set_Report_Sales_ShelfDailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Item_Shelf", "Shelf No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If (Installed_Business_Type = Relax_Business_Type.FoodCourt) Or (Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant) Or (Installed_Business_Type = Relax_Business_Type.Restaurant) Then
            MyRep.Add("DineInQty", "DineInQty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("DeliveryQty", "DeliveryQty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("TakeAwayQty", "TakeAwayQty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If

        ' Registered under Bill_vat_Amt to match the query alias, though its heading reads GST
        ' Amount.
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub

    ''' <summary>
    ''' Lists each serial-tracked item sold between the two dates, with its bill and its serial,
    ''' IMEI, battery and charger numbers. It reads the base tables directly rather than
    ''' TmpSqlTable.
    ''' </summary>
    Public Function Get_Report_Sales_SerialDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                         ByVal FromDt_Value As Date, ByVal ToDt_Value As Date)

        Sql = "Select"
        Sql += " head.Bill_No, Bill_Ref_No, Bill_Date, Item_Code,Item_id,Item_Name,Ser_ser_No, "
        Sql += " Ser_Serial_no,Ser_IMEI_No,Ser_Battery_No,Ser_Charger_No"
        ' with (nolock) reads without taking shared locks, so rows from uncommitted transactions
        ' can appear in the result.
        Sql += " From Mast_Item with (nolock)"

        Sql += " inner join Tran_Sales_dtl dtl with(nolock)  on Bill_item_code=item_code"
        Sql += " inner join Tran_Sales_head head with(nolock)  on head.Bill_no=dtl.Bill_no"

        Sql += " inner join Mast_item_serial Mser with(nolock)  on item_code=Mser.ser_item_code"
        ' A serial row matches only when its item, line number, serial number and transaction
        ' number all agree with the sales line, which ties each serial to the exact bill line it
        ' was sold on. A sold line with no serial record drops out of the inner join.
        Sql += " Inner join Tran_serial_dtl Tser with(nolock)  on Tser.ser_Item_code=Mser.ser_Item_code and Bill_sno=ser_tran_sno and ser_ser_no=ser_No"
        Sql += " and Head.Bill_No=Ser_Tran_No"

        ' BETWEEN includes both end dates. The values pass through Sql_Date_Text and are quoted as
        ' literals.
        Sql = Sql & " Where Bill_Date Between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"

        If Drill_Down_Report_Query <> String.Empty Then
            ' A WHERE clause is already present, so the drill-down predicate is always joined with
            ' ' and '.
            Sql = Sql & " and " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            ' The book type column is qualified with the head alias here.
            Sql = Sql & " and head.Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return Sql
    End Function


End Module
