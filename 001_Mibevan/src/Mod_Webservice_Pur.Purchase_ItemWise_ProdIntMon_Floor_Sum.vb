' Builds grouped SQL summaries of purchase lines from a table whose name the caller supplies, and
' registers the matching report columns on a ZendeNo.Bp_Report. Each Get_..._Query function
' returns SELECT text that sums quantities, discounts, taxes and charges for each intermediate
' group and month, for each floor, or for each floor and month. Each Set_..._Columns routine adds
' one column per alias that such a query yields, so the first argument of every Add has to equal a
' SELECT alias. Sql is assigned here without being declared, so its text lives outside any single
' call. When the caller passes a non-empty Json, the column routines also return their column list
' as JSON.
Partial Module Mod_Webservice_Pur

    '25-08-2021
    Public Sub Set_Report_Purchase_ItemWise_ProdMinMonsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' Month_Bill_Date and Year_Bill_Date carry each group's numeric month and year. Bill_Date
        ' carries one real date from that group, which the "MMMM yyyy" format shows as the month
        ' name and year.
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Date", "Month", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' The quantity columns pass no number format, while every amount column passes
        ' "#,##,##,###.00". Both kinds pass "Sum" as the sixth argument.
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Net_Amt", "Item Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The percentage columns leave out the "Sum" argument that the amount columns carry.
        ' Adding per-row percentages would not give the percentage of the summed values.
        MyRep.Add("Profit_Perc", "Profit %", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ROI_Perc", "R.O.I %", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        ' Columns are exported only when the caller signals this with a non-empty Json. The ByRef
        ' parameter then returns the exported text in place of what was passed in.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Returns the SELECT for the intermediate-group, month-wise summary that pairs with the column
    ''' set after it. Whatever Sql_Where holds on entry is replaced before use, because the routine
    ''' resets it to " where ".
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdIntMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, Optional ByVal Sql_Where As String = "")
        Sql = "Select "
        ' Month and Year are taken separately from Purc_Date and both appear in the GROUP BY.
        ' Purchases from the same month of different years therefore stay in separate rows.
        Sql = Sql & " Month(Purc_Date) As Month_Bill_Date"
        Sql = Sql & ", Year(Purc_Date) As Year_Bill_Date"
        ' Min picks the earliest purchase date in each month group. For example, lines dated the
        ' 3rd and the 17th of one month give the 3rd. Because the column is displayed as month and
        ' year, any date inside the group would show the same.
        Sql = Sql & ", Min(Purc_Date) As Bill_Date"
        Sql = Sql & ", Int_Code"
        Sql = Sql & ", Int_Id"
        Sql = Sql & ", Int_Name"
        Sql = Sql & ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql = Sql & ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql = Sql & ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql = Sql & ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql = Sql & ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql = Sql & ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql = Sql & ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql = Sql & ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        ' These aliases keep the source column names, so they match the GST, SGST, CGST and IGST
        ' column keys directly.
        Sql = Sql & ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        ' The source column Purc_Cess_Amt is renamed to Cess_Amt, and Purc_AddlCess_Amt on the
        ' next line to Addl_Cess_Amt. These renames make them match the keys the column set
        ' registers.
        Sql = Sql & ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql = Sql & ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql = Sql & ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql = Sql & ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql = Sql & ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        ' Profit is taken as a percentage of summed taxable sales. For example, a profit sum of 50
        ' on sales of 1000 gives 5000 / 1000 = 5. When the sales sum is zero, the CASE divides by
        ' 100 to avoid dividing by zero, so the result equals the plain profit sum: a profit of 30
        ' gives 3000 / 100 = 30.
        Sql = Sql & ", sum(profit_amt * 100) / case when sum(Taxable_Sales_Value) = 0 then 100 else sum(Taxable_Sales_Value) end as Profit_Perc"
        ' Uses the same formula with summed taxable purchase value as the divisor. A zero purchase
        ' sum likewise falls back to dividing by 100.
        Sql = Sql & ", sum(profit_amt * 100) / case when sum(Taxable_purc_Value) = 0 then 100 else sum(Taxable_purc_Value) end as ROI_Perc"
        Sql = Sql & " from " & TmpSqlTable
        ' Sql_Where holds the connector for the next condition. It starts as " where " and
        ' switches to " and " once any condition has been written, so conditions chain in whatever
        ' order they apply.
        Sql_Where = " where "

        ' The drill-down condition is written first and always opens the WHERE clause itself.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' A book type of zero or less adds no filter. A positive value is concatenated into the
        ' text as a number.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & "Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        ' The default filter comes last. For example, drill query "Int_Code = 5", book type 2 and
        ' filter "X" produce "from T where Int_Code = 5 and Purc_Book_Type = 2 and X". With only
        ' the filter, the result is "from T where X".
        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter
        ' Every non-aggregated SELECT field, namely code, id, name, month and year, is listed
        ' here. Adding a plain field to the SELECT without adding it here would make the query
        ' invalid.
        Sql = Sql & " Group by "
        Sql = Sql & " Int_Code"
        Sql = Sql & ", Int_Id"
        Sql = Sql & ", Int_Name,Month(Purc_Date),Year(Purc_Date)"
        Return Sql
    End Function
    ''' <summary>
    ''' Column set for the query above. Its first Add arguments match that query's aliases one for
    ''' one, including Bill_Date and the two percentage columns.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdIntMonsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Date", "Month", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' The key Int_Code and the header text are separate arguments, so the header can change
        ' without breaking the match to the query alias.
        MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Id", "Inter Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Name", "Inter Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Unlike the other amount columns, this one passes True as the ninth argument. The
        ' floor-only set passes False in the same place.
        MyRep.Add("Purc_Net_Amt", "Item Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Profit_Perc", "Profit %", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ROI_Perc", "R.O.I %", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        ' The result goes back through the ByRef Json only when the caller passed a non-empty
        ' value.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Returns one row per floor with no month split and no percentage columns.
    ''' Drill_Down_Report_Query is accepted but does not enter the text built here.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdfloorSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, Optional ByVal Sql_Where As String = "")
        Sql = "Select "
        Sql = Sql & " Floor_Code"
        Sql = Sql & ", Floor_Id"
        Sql = Sql & ", Floor_Name"
        Sql = Sql & ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql = Sql & ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql = Sql & ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql = Sql & ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql = Sql & ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql = Sql & ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql = Sql & ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql = Sql & ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql = Sql & ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql = Sql & ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql = Sql & ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql = Sql & ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql = Sql & ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        Sql = Sql & " from " & TmpSqlTable
        ' Here only the book type and Def_Filter can add conditions. Book type 3 with filter "X"
        ' gives " where Purc_Book_Type = 3 and X", and filter "X" alone gives " where X".
        Sql_Where = " where "

        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter
        ' The grouping uses only code, id and name, so all dates for a floor fall into a single
        ' row.
        Sql = Sql & " Group by "
        Sql = Sql & " Floor_Code"
        Sql = Sql & ", Floor_Id"
        Sql = Sql & ", Floor_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' Column set for the floor-only query. It registers no date or percentage columns because that
    ''' query selects none, and each key matches one of its aliases.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_Prodfloorsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Floor_Code", "FloorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Floor_Id", "Floor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Floor_Name", "Floor Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Net_Amt", "Item Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Follows the same Json rule as the other column sets.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Returns one row per floor per calendar month. The filters are built the same way as in the
    ''' floor-only query, and Drill_Down_Report_Query again does not enter the text.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdfloorMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, Optional ByVal Sql_Where As String = "")
        Sql = "Select "
        Sql = Sql & " Floor_Code"
        ' The aliases Month_Date and Year_Date are written without AS, which SQL accepts. They
        ' must match the keys in the floor-month column set.
        Sql = Sql & ", Month(Purc_Date)  Month_Date"
        Sql = Sql & ", Year(Purc_Date)  Year_Date"
        Sql = Sql & ", Floor_Id"
        Sql = Sql & ", Floor_Name"
        ' The earliest date of each floor-month is aliased back to Purc_Date, so the column set
        ' can format that same name as month and year.
        Sql = Sql & ", Min(Purc_Date) As Purc_Date"
        Sql = Sql & ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql = Sql & ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql = Sql & ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql = Sql & ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql = Sql & ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql = Sql & ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql = Sql & ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql = Sql & ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql = Sql & ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql = Sql & ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql = Sql & ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql = Sql & ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql = Sql & ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        Sql = Sql & " from " & TmpSqlTable
        Sql_Where = " where "

        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        ' Def_Filter joins with " and " when a book type was written, and opens the WHERE clause
        ' otherwise.
        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter
        Sql = Sql & " Group by "
        Sql = Sql & " Floor_Code"
        Sql = Sql & ", Floor_Id"
        Sql = Sql & ", Floor_Name"
        ' Grouping on both Month and Year keeps, for example, the same month of two different
        ' years apart for one floor.
        Sql = Sql & ", Month(Purc_Date)"
        Sql = Sql & ", Year(Purc_Date)"
        Return Sql
    End Function
    ''' <summary>
    ''' Column set for the floor-month query. Month_Date and Year_Date hold the numbers, and
    ''' Purc_Date holds the group's date shown as the month name and year.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdfloorMonsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Floor_Code", "FloorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Month_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Floor_Id", "Floor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Floor_Name", "Floor Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' This key is Purc_Date here, matching the alias in the floor-month query, whereas the
        ' intermediate set uses Bill_Date for the same role.
        MyRep.Add("Purc_Date", "Month", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Net_Amt", "Item Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Only a non-empty Json on entry produces exported columns.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
End Module
