' Builds SQL SELECT text and report column layouts for purchase-stock statistics read from a
' caller-named table. Four query builders summarise rows by brand, major, minor and inter groups.
' A fifth lists rows per distributor, purchase document and item. All five share the same summed
' stock and value columns and the same filter chain: book type, then drill-down fragment, then
' default filter. The Set_..._Columns routines register columns on a Bp_Report under the aliases
' the queries emit, and export the layout as JSON only when the caller passes a non-empty Json
' string. The SQL is assembled in Sql and returned; nothing here executes it.
Imports Newtonsoft.Json
Imports ZendeNo

Partial Module Mod_Webservice_Pur


    ''' <summary>
    ''' Lays out the per-purchase distributor grid in this order: document numbers and dates,
    ''' distributor code, id and name, then quantity and value pairs, the sales percentage, closing
    ''' figures, Amount under the heading OutStanding, and Days. The names Purc_No through Dist_Name
    ''' and the stock and value aliases are the same ones Get_Report_Purchase_Stat_ProdDtl_Query
    ''' selects.
    ''' </summary>
    Public Sub Set_Report_Purchase_Stat_DistInvSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        ' Purc_No and Dist_code are added with width 0 and True as the fourth argument. The code
        ' columns of the brand, major, minor and inter layouts use the same pattern, while every
        ' labelled column passes a width and False.
        MyRep.Add("Purc_No", "Purc_No", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Ref_No", "Grn No", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Date", "Grn Date", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_No", "Invoice No", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Invoice_Date", "Invoice Date", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' Purchase_Stock is the only column here with True as the eighth argument; every column
        ' after it passes False in that slot.
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
        ' In each layout in this module, Purchase_Value is the only column with True as the ninth
        ' argument.
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Perc_Sales passes an empty sixth argument where the quantity and value columns pass
        ' "Sum". Adding percentages across rows would not give a percentage: rows at 25 and 50
        ' would show 75.
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Amount", "OutStanding", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Days", "Days", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' Json is ByRef and serves as a request flag. An empty string stays empty and no export
        ' happens. Any other incoming value is replaced by the text from Export_Columns_2_Json.
        ' The columns are registered on MyRep in both cases.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub

    ''' <summary>
    ''' Returns one row per Brand_code and Brand_Name pair, with every stock and value figure summed
    ''' over the matching rows of TmpSqlTable. The aliases it produces are the column names that
    ''' Set_Report_Purchase_Stat_BrandSum_Columns registers.
    ''' </summary>
    Public Function Get_Report_Purchase_Stat_BrandSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, _
ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)

        Sql = "Select"
        Sql = Sql & " Brand_code, Brand_Name"
        ' In SQL Server, Sum yields NULL for a group with no non-null values. Isnull turns that
        ' into 0, so every aggregate column reports a number.
        Sql = Sql & ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql & ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql & ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql & ", Isnull(Sum(sales_value),0) as Sales_Value"
        ' Perc_Sales divides the summed sales value by the summed purchase value and scales by
        ' 100. For example, a brand with sales value 250 and purchase value 1000 gives
        ' 250/1000*100 = 25.
        Sql = Sql & ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql = Sql & ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql & ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql & ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql & ", Isnull(Sum(Stkupdt_Value),0) as stock_Update_Value"
        Sql = Sql & ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql & ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql & ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        ' The source column is spelled closting_Stock_values in all five queries here, so a change
        ' to that column name has to be made in each of them.
        Sql = Sql & ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        ' TmpSqlTable is concatenated into the text as a bare table name. The caller supplies a
        ' name that SQL Server can resolve as written.
        Sql = Sql & " From " + TmpSqlTable
        Sql = Sql & " Where"
        ' Only a book type above 0 adds a condition. CStr of an Integer yields plain digits, so a
        ' value of 3 appends " Purc_Book_Type = 3".
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + " Purc_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
        End If
        ' The drill-down fragment is appended raw after " and ". It therefore extends whatever
        ' condition already follows Where and must itself be a valid SQL predicate.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql + " and " + Drill_Down_Report_Query
        End If

        ' The incoming sql_Where value is replaced by the joiner " and " before Def_Filter is
        ' appended. Def_Filter, like the drill-down fragment, is inserted as raw SQL text.
        If Def_Filter <> "" Then
            sql_Where = " and "
            Sql = Sql & sql_Where & Def_Filter
        End If

        ' Grouping on both code and name makes every non-aggregated select column part of the
        ' group key. A brand code stored under two different names therefore produces two rows.
        Sql = Sql + " Group by Brand_code,Brand_Name"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the brand summary columns in the same order as the query's select list, with
    ''' Brand_code first and added with width 0.
    ''' </summary>
    Public Sub Set_Report_Purchase_Stat_BrandSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Brand_code", "Brand_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Brand_Name", "Brand Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' Purchase_Stock passes "sum" in lower case, whereas the other summed columns pass "Sum".
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Follows the same Json request rule as the distributor layout: MyRep is always populated,
        ' and Json is overwritten only when it came in non-empty.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Same select list and filter chain as the brand summary, grouped on Maj_code and Maj_Name
    ''' instead. Any alias added here also needs a matching column in
    ''' Set_Report_Purchase_Stat_MajSum_Columns.
    ''' </summary>
    Public Function Get_Report_Purchase_Stat_MajSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, _
ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)

        Sql = "Select"
        Sql = Sql & " Maj_code, Maj_Name"
        Sql = Sql & ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql & ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql & ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql & ", Isnull(Sum(sales_value),0) as Sales_Value"
        ' For example, sales value 300 against purchase value 1200 gives 300/1200*100 = 25 for
        ' that major group.
        Sql = Sql & ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql = Sql & ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql & ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql & ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql & ", Isnull(Sum(Stkupdt_Value),0) as stock_Update_Value"
        Sql = Sql & ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql & ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql & ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql & ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql = Sql & " From " + TmpSqlTable
        ' The book-type condition, when present, is the first predicate after Where; the
        ' drill-down and default filters follow, each joined with " and ".
        Sql = Sql & " Where"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + " Purc_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
        End If
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql + " and " + Drill_Down_Report_Query
        End If

        If Def_Filter <> "" Then
            sql_Where = " and "
            Sql = Sql & sql_Where & Def_Filter
        End If

        ' Maj_Name is grouped alongside Maj_code, so it can appear in the select list without an
        ' aggregate.
        Sql = Sql + " Group by Maj_code,Maj_Name"
        Return Sql
    End Function

    ''' <summary>
    ''' Mirrors the brand layout with Maj_code and Maj_Name leading. In this layout
    ''' Others_Outward_Values is 100 wide, where the other summary layouts use 120.
    ''' </summary>
    Public Sub Set_Report_Purchase_Stat_MajSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Maj_code", "Maj_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json

        End If

    End Sub

    ''' <summary>
    ''' Same structure as the brand and major summaries, keyed on Min_code and Min_Name; its output
    ''' aliases match Set_Report_Purchase_Stat_MinSum_Columns.
    ''' </summary>
    Public Function Get_Report_Purchase_Stat_MinSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, _
ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)

        Sql = "Select"
        Sql = Sql & " Min_code, Min_Name"
        Sql = Sql & ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql & ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql & ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql & ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql = Sql & ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql = Sql & ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql & ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql & ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql & ", Isnull(Sum(Stkupdt_Value),0) as stock_Update_Value"
        Sql = Sql & ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql & ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql & ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql & ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        ' The table name is appended exactly as passed, and the Where keyword follows it directly.
        Sql = Sql & " From " + TmpSqlTable

        Sql = Sql & " Where"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + " Purc_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
        End If
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql + " and " + Drill_Down_Report_Query
        End If

        ' As in the other summaries, Def_Filter is appended only when non-empty, after any
        ' book-type and drill-down text.
        If Def_Filter <> "" Then
            sql_Where = " and "
            Sql = Sql & sql_Where & Def_Filter
        End If

        ' Rows are keyed by minor code and name; each summed figure covers every matching row in
        ' that minor group.
        Sql = Sql + " Group by Min_code,Min_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' Column order and aliases follow the minor summary query, with Min_code added at width 0 as
    ''' the leading code column.
    ''' </summary>
    Public Sub Set_Report_Purchase_Stat_MinSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Min_code", "Min_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json

        End If
    End Sub

    ''' <summary>
    ''' Same structure as the other summaries, keyed on Int_code and Int_Name, feeding
    ''' Set_Report_Purchase_Stat_IntSum_Columns.
    ''' </summary>
    Public Function Get_Report_Purchase_Stat_IntSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, _
ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)

        Sql = "Select"
        Sql = Sql & " Int_code, Int_Name"
        Sql = Sql & ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql & ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql & ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql & ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql = Sql & ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql = Sql & ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql & ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql & ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql & ", Isnull(Sum(Stkupdt_Value),0) as stock_Update_Value"
        Sql = Sql & ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql & ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql & ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql & ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql = Sql & " From " + TmpSqlTable
        Sql = Sql & " Where"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + " Purc_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
        End If
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql + " and " + Drill_Down_Report_Query
        End If

        If Def_Filter <> "" Then
            ' SQL keywords are case-insensitive, so the capitalised " And " joins Def_Filter
            ' exactly as " and " does in the other builders.
            sql_Where = " And "
            Sql = Sql & sql_Where & Def_Filter
        End If

        ' Grouping on Int_code and Int_Name yields one row per inter group.
        Sql = Sql + " Group by Int_code,Int_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' Lays out the inter summary columns under the aliases produced by
    ''' Get_Report_Purchase_Stat_IntSum_Query, with Int_Name headed "Inter Name".
    ''' </summary>
    Public Sub Set_Report_Purchase_Stat_IntSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Int_code", "Int_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Name", "Inter Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json

        End If
    End Sub

    ''' <summary>
    ''' Returns one row per distributor, purchase document and item, carrying brand, major, minor
    ''' and inter codes, the same summed figures, and optionally variant attributes and a
    ''' distributor name. Its column names line up with the distributor layout registered by
    ''' Set_Report_Purchase_Stat_DistInvSum_Columns.
    ''' </summary>
    Public Function Get_Report_Purchase_Stat_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, _
ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String, _
ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, _
ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean, ByVal Cfg_Dist_Name_Display_Type As Integer)

        Sql = "Select"
        Sql = Sql & " Purc_No"
        Sql = Sql & ", Purc_Ref_No"
        Sql = Sql & ", Purchase_Date"
        Sql = Sql & ", Purc_Inv_No"
        Sql = Sql & ", Invoice_Date"
        ' Brand, major, minor and inter codes are selected bare here and listed again in Group by,
        ' so each result row carries one code of each kind.
        Sql = Sql & ", Brand_Code"
        Sql = Sql & ", Maj_code"
        Sql = Sql & ", Min_code"
        Sql = Sql & ", Int_Code"
        Sql = Sql & ", Item_code,Item_id,Item_Name"

        ' Variant columns are added only when the installed business type is Apparel or
        ' HyperMarket; each true flag adds exactly one column. They are wrapped in Max because
        ' they are not in Group by, which leaves one value per group. If an item group holds sizes
        ' L and M, Max returns M, the later value in text order.
        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
            If Is_Var_Brand = True Then
                Sql = Sql & ", Max(Var_Brand_Name) As Var_Brand_Name"
            End If
            If Is_Var_Style = True Then
                Sql = Sql & ", MAx(Var_Style_Name) As Var_Style_Name"
            End If
            If Is_Var_Design = True Then
                Sql = Sql & ", Max(Var_Design_Code) As Var_Design_Code"
            End If
            If Is_Var_Colour = True Then
                Sql = Sql & ", Max(Var_Colour_Name) As Var_Colour_Name"
            End If
            If Is_Var_Size = True Then
                Sql = Sql & ", Max(Var_Size_Name) As Var_Size_Name"
            End If
            If Is_Var_Gender = True Then
                Sql = Sql & ", Max(Var_Gender_Name) As Var_Gender_Name"
            End If
            If Is_Var_Material = True Then
                Sql = Sql & ", Max(Var_Material_Name) As Var_Material_Name"
            End If
        End If


        ' The aggregate block is the same as in the four summaries, so the Perc_Sales and Isnull
        ' rules described there apply per item row.
        Sql = Sql & ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql & ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql & ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql & ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql = Sql & ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql = Sql & ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql & ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql & ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql & ", Isnull(Sum(Stkupdt_Value),0) as stock_Update_Value"
        Sql = Sql & ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql & ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql & ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql & ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        ' Dist_code and Dist_Id are selected bare and also appear in Group by.
        Sql = Sql & ", Dist_code,Dist_Id"
        ' Val of the setting gives 0 for the default, which selects Dist_Name. Any other value,
        ' such as 1, selects Dist_Payable_Name but aliases it Dist_Name, so the output column
        ' keeps the name the distributor layout expects.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql & ",Dist_Name"
        Else
            Sql = Sql & ",Dist_Payable_Name As Dist_Name"
        End If

        Sql = Sql & " From " + TmpSqlTable
        ' The same three-part filter chain as the summaries follows: book type, then the
        ' drill-down fragment, then Def_Filter.
        Sql = Sql & " Where"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + " Purc_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
        End If
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql + " and " + Drill_Down_Report_Query
        End If

        If Def_Filter <> "" Then
            Sql_Where = " And "
            Sql = Sql & Sql_Where & Def_Filter
        End If

        ' Group by lists every non-aggregated selected column by its source name. The variant
        ' columns are left out because Max already aggregates them.
        Sql = Sql & " Group by Dist_code,Dist_Id,Purc_No,Purc_Ref_No,Purchase_Date,Purc_Inv_No,Invoice_Date,Brand_code,Maj_code,Min_code,Int_code,Item_code,Item_id,Item_Name"
        ' GROUP BY in SQL Server cannot use a select-list alias, so this branch repeats the
        ' display-type choice made for the select list. Changing one branch without the other
        ' makes the query invalid.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql & ",Dist_Name"
        Else
            Sql = Sql & ",Dist_Payable_Name"
        End If

        ' The finished text is returned unexecuted, for the caller to run against TmpSqlTable.
        Return Sql
    End Function

End Module
