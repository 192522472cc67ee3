' Builds SQL text for purchase statement reports that summarise a temporary table the caller has
' already filled, and registers the matching report columns on a Bp_Report. Each Get_..._Query
' function returns one SELECT over the table named by TmpSqlTable. It sums stock and value
' columns, applies the book type, drill-down and default filters in that order, and groups at one
' level: outlet and purchase, major, minor or intermediate. Each Set_..._Columns routine adds
' columns keyed by the aliases its paired query produces, then fills Json only when asked. Sql is
' not declared in these functions, so each call overwrites that shared variable before returning
' it.
Partial Module Mod_Webservice_Pur
    ''' <summary>
    ''' Reads only TmpSqlTable, which must already hold the purchase, transfer, sales, adjustment
    ''' and closing columns, plus Purc_Book_Type and the distributor fields. The result has one row
    ''' per distributor, outlet and purchase.
    ''' </summary>
    Public Function Get_Report_Purc_StatWh_BranchSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Sql = "Select Purc_No"
        Sql = Sql & ", Outlet_code"
        Sql = Sql & ", Purc_Ref_No"
        Sql = Sql & ", Purchase_Date"
        Sql = Sql & ", Purc_Inv_No"
        Sql = Sql & ", Invoice_Date"
        ' Outlet_Type, Outlet_Name and Branch_Name come from the lookup joins and are not grouped,
        ' so they are wrapped in max(). When the outlet row has type 'DC', its outlet name is
        ' shown. Otherwise the branch name is shown, which is NULL when no branch row matches.
        ' With no info_outlet row, max(Outlet_Type) is NULL and the CASE also falls to the branch
        ' name.
        Sql = Sql & ", Case when max(Outlet_Type)='DC' then max(Outlet_Name) else max(Branch_Name) End Outlet"
        ' Sum skips NULL values, and Isnull outside it turns a group whose values are all NULL
        ' into 0 rather than NULL. Every measure below follows this pattern.
        Sql = Sql & ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql & ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql & ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql = Sql & ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        Sql = Sql & ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql & ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql = Sql & ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql = Sql & ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql = Sql & ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql & ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql & ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql & ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql = Sql & ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql & ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql & ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        ' The source column is read as closting_Stock_values, and the output is renamed to
        ' Closing_Value, which is the key the column list uses.
        Sql = Sql & ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql = Sql & ", Dist_code,Dist_Id"
        ' Aliasing Dist_Payable_Name to Dist_Name keeps the single Dist_Name column key valid for
        ' both settings. The GROUP BY below must pick the same source column, or the query fails
        ' on an ungrouped column.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then Sql = Sql & ",Dist_Name" Else Sql = Sql & ",Dist_Payable_Name As Dist_Name"
        Sql = Sql & " From " & TmpSqlTable
        ' Both lookups are left joins, so purchase rows stay in the result when their outlet has
        ' no info or branch entry. Each outlet code must appear at most once in info_outlet and in
        ' Mast_Branch. Otherwise the join repeats the temp rows and every sum grows by that
        ' factor.
        Sql = Sql & " left join (select outlet_code as Out_code,Outlet_Name,Outlet_Type from info_outlet With (nolock))Info on Out_code=outlet_code "
        Sql = Sql & " left join (select Branch_Code,Branch_Name From Mast_Branch With (nolock) )Br on Branch_code=outlet_code"
        Sql = Sql & " Where"
        ' When no book type is given, "1=1" keeps the WHERE clause valid, so the later conditions
        ' can always start with "and". Example: book type 2 gives " Where Purc_Book_Type = 2", and
        ' 0 gives " Where 1=1".
        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & " Purc_Book_Type = " & Drill_Down_Report_Book_Type Else Sql = Sql & " 1=1"
        ' The drill-down text is appended as raw SQL, so it must be a complete condition on
        ' columns of the temp table.
        If Drill_Down_Report_Query <> String.Empty Then Sql = Sql & " and " & Drill_Down_Report_Query
        If Def_Filter <> "" Then
            ' Sql_Where is passed ByVal and its incoming value is ignored. It only holds the
            ' connector for this call, and the caller never sees the change.
            Sql_Where = " And "
            Sql = Sql & Sql_Where & Def_Filter
        End If
        ' When the info row matched, out_code equals outlet_code; otherwise it is NULL. Grouping
        ' by it therefore adds no extra split. A distributor whose Dist_Id differs across rows of
        ' the same purchase would produce separate rows.
        Sql = Sql & " Group by Dist_code,Dist_Id,out_code,outlet_code,Purc_No,Purc_Ref_No,Purchase_Date,Purc_Inv_No,Invoice_Date"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then Sql = Sql & ",Dist_Name" Else Sql = Sql & ",Dist_Payable_Name"
        ' Sorting by outlet places all purchases of one outlet next to each other. Order within an
        ' outlet is not specified.
        Sql = Sql & " Order By Outlet_code"

        Return Sql
    End Function
    ''' <summary>
    ''' Keys must match the aliases from Get_Report_Purc_StatWh_BranchSum_Query. Dist_Name is always
    ''' the right key, because the query aliases the payable name to it.
    ''' </summary>
    Public Sub Set_Report_Purc_StatWh_BranchSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)
        ' Purc_No, Outlet_code and Dist_code are added with width 0 and the fourth argument True.
        ' They stay in the column set alongside the visible columns.
        MyRep.Add("Purc_No", "Purc No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Outlet_code", "Outlet code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Ref_No", "Grn No", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Date", "Grn Date", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_No", "Invoice No", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Invoice_Date", "Invoice Date", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Outlet", "Branch Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Value columns use the grouped two-decimal format. Purchase_Stock and Sto_Stock have no
        ' format, so they display as returned.
        MyRep.Add("Purchase_Value", "Purchase Value", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Stock", "Sto Qty", 100, False, "", "sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Value", "Sto Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        ' "#0" shows sales quantity with no decimals. Closing_stock below uses the same format.
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Qty", "Sti Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Value", "Sti Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' In this report, the Others Inward and Others Outward quantities use the two-decimal
        ' money format. The major, minor and intermediate column lists leave them unformatted.
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' This single key serves both distributor name settings, because of the alias in the
        ' query.
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Produces one row per major group from the same temp table, with the same filter chain as the
    ''' branch query. Perc_Sales is the only measure that the branch report does not have.
    ''' </summary>
    Public Function Get_Report_Purc_StatWh_MajSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Sql = "Select"
        Sql = Sql & " Maj_code, Maj_Name"
        Sql = Sql & ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql & ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql & ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql & ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql = Sql & ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql = Sql & ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        ' Gives sales value as a percentage of purchase value. NullIf turns a zero purchase total
        ' into NULL, so the division yields NULL instead of raising a divide-by-zero error.
        ' Example: sales 250 against purchase 1000 gives 25, and purchase 0 gives NULL. The
        ' result's scale and rounding follow the SQL types of the summed columns.
        Sql = Sql & ", (Isnull(Sum(sales_value),0)/NullIf(Isnull(Sum(Purchase_value),0),0))*100 As Perc_Sales"
        Sql = Sql & ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql = Sql & ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql = Sql & ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql & ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql & ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql & ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql = Sql & ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql & ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql & ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql & ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql = Sql & " From " & TmpSqlTable
        Sql = Sql & " Where"
        ' Follows the same "1=1" pattern as the branch query, so the drill-down and default filter
        ' can always be joined with "and".
        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & " Purc_Book_Type = " & Drill_Down_Report_Book_Type Else Sql = Sql & " 1=1"
        If Drill_Down_Report_Query <> String.Empty Then Sql = Sql & " and " & Drill_Down_Report_Query
        If Def_Filter <> "" Then
            sql_Where = " and "
            Sql = Sql & sql_Where & Def_Filter
        End If
        ' Grouping on both code and name means a code stored under two different names in the temp
        ' table yields two rows.
        Sql = Sql & " Group by Maj_code,Maj_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' Keys must match the aliases from Get_Report_Purc_StatWh_MajSum_Query. Maj_code has width 0
    ''' and the fourth argument True, like the hidden keys in the branch list.
    ''' </summary>
    Public Sub Set_Report_Purc_StatWh_MajSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Maj_code", "Maj_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R", True, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Stock", "Sto Qty", 100, False, "", "sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Value", "Sto Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Perc_Sales is not marked Sum like the other measures, so no total is set up for it.
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Qty", "Sti Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Value", "Sti Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Has the same shape as the major query, but groups by Min_code and Min_Name. The measure list
    ''' and filter chain must stay identical for the three level reports to agree.
    ''' </summary>
    Public Function Get_Report_Purc_StatWh_MinSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Sql = "Select"
        Sql = Sql & " Min_code, Min_Name"
        Sql = Sql & ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql & ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql & ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql & ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql = Sql & ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql = Sql & ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        ' Uses the same percentage as the major query, with a zero purchase total giving NULL.
        Sql = Sql & ", (Isnull(Sum(sales_value),0)/NullIf(Isnull(Sum(Purchase_value),0),0))*100 As Perc_Sales"
        Sql = Sql & ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql = Sql & ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql = Sql & ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql & ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql & ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql & ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql = Sql & ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql & ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql & ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql & ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql = Sql & " From " & TmpSqlTable
        Sql = Sql & " Where"
        ' Book type, then drill-down, then default filter: each later part relies on the earlier
        ' part having started the WHERE clause.
        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & " Purc_Book_Type = " & Drill_Down_Report_Book_Type Else Sql = Sql & " 1=1"
        If Drill_Down_Report_Query <> String.Empty Then Sql = Sql & " and " & Drill_Down_Report_Query
        If Def_Filter <> "" Then
            sql_Where = " and "
            Sql = Sql & sql_Where & Def_Filter
        End If
        ' One row per minor group. A code that appears with more than one name splits into several
        ' rows.
        Sql = Sql & " Group by Min_code,Min_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' Keys must match the aliases from Get_Report_Purc_StatWh_MinSum_Query. Apart from the first
    ''' two keys and the header text, the list is the same as the major list.
    ''' </summary>
    Public Sub Set_Report_Purc_StatWh_MinSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Min_code", "Min_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R", True, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Stock", "Sto Qty", 100, False, "", "sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Value", "Sto Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Qty", "Sti Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Value", "Sti Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Has the same shape as the major and minor queries, but groups by Int_code and Int_Name.
    ''' </summary>
    Public Function Get_Report_Purc_StatWh_IntSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Sql = "Select"
        Sql = Sql & " Int_code, Int_Name"
        Sql = Sql & ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql & ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql & ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql & ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql = Sql & ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql = Sql & ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        ' The Perc_Sales percentage matches the other level queries. Example: sales 90 against
        ' purchase 120 gives 75, and a purchase total of 0 gives NULL.
        Sql = Sql & ", (Isnull(Sum(sales_value),0)/NullIf(Isnull(Sum(Purchase_value),0),0))*100 As Perc_Sales"
        Sql = Sql & ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql = Sql & ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql = Sql & ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql & ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql & ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql & ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql = Sql & ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql & ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql & ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql & ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql = Sql & " From " & TmpSqlTable
        Sql = Sql & " Where"
        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & " Purc_Book_Type = " & Drill_Down_Report_Book_Type Else Sql = Sql & " 1=1"
        If Drill_Down_Report_Query <> String.Empty Then Sql = Sql & " and " & Drill_Down_Report_Query
        ' As in the other queries, the connector passed in is replaced, so Def_Filter must be a
        ' bare condition without a leading "and".
        If Def_Filter <> "" Then
            sql_Where = " And "
            Sql = Sql & sql_Where & Def_Filter
        End If
        ' One row per intermediate group, with the same splitting rule on code and name as the
        ' other levels.
        Sql = Sql & " Group by Int_code,Int_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' Keys must match the aliases from Get_Report_Purc_StatWh_IntSum_Query. Int_code is the
    ''' width-0 key column, and the measure columns mirror the major and minor lists.
    ''' </summary>
    Public Sub Set_Report_Purc_StatWh_IntSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Int_code", "Int_code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Name", "Inter Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R", True, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Stock", "Sto Qty", 100, False, "", "sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Value", "Sto Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Qty", "Sti Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Value", "Sti Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
End Module
