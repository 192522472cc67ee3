' Builds the SQL text and the matching column layouts for three purchase-status warehouse reports:
' a summary per purchase invoice and distributor, a detail per product, and a detail per outlet or
' branch. Each report has a Get_..._Query function and a Set_..._Columns sub. The function reads
' from a temporary table whose name the caller passes in and returns a grouped SELECT. The sub
' registers columns on a Bp_Report, and their keys must equal the query's column aliases, so a Get
' and its Set need the same distributor-name and variant settings. The queries are assembled in
' Sql, which these functions assign but never declare, so the last text built stays there after
' each return.
Option Strict Off

Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Drawing.Color
Imports Bpartner.Pub_Class_Sales
Imports System.Math

Partial Module Mod_Webservice_Pur


#Region "REPORT PURCHASE STATUS WAREHOUSE"

    ''' <summary>
    ''' Returns one row per purchase invoice and distributor, with every stock and value measure
    ''' summed from TmpSqlTable. Sql_Where is not read: when Def_Filter is set, it is overwritten
    ''' with " and " and used only as the connector. The result is only the text; running it is left
    ''' to the caller.
    ''' </summary>
    Public Function Get_Report_Purchase_StatWh_DistInvSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        ' Each call starts Sql again from "Select", which discards whatever the previous report
        ' query left in the variable.
        Sql = "Select"
        Sql += " Purc_No"
        Sql += ", Purc_Ref_No"
        Sql += ", Purchase_Date"
        Sql += ", Purc_Inv_No"
        Sql += ", Invoice_Date"
        Sql += ", Dist_code,Dist_Id"
        ' A display type of 0 shows the distributor's own name. Any other value shows the payable
        ' name under the alias Dist_Name, so the Dist_Name column registered by the Set sub finds
        ' it either way.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name As Dist_Name"
        End If
        ' Each measure is wrapped as Isnull(Sum(x),0), so a group whose rows are all NULL for that
        ' field reports 0 instead of NULL.
        Sql += ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql += ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql += ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql += ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        Sql += ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql += ", Isnull(Sum(sales_value),0) as Sales_Value"
        ' Sales value as a percentage of purchase value for the group. For example, a sales total
        ' of 2500 against a purchase total of 10000 gives 2500/10000*100 = 25.
        Sql += ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql += ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql += ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql += ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql += ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql += ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql += ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql += ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql += ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql += ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql += ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"

        ' The table name is concatenated directly into the text, so it must already be a valid
        ' table reference when passed in.
        Sql += " From " & TmpSqlTable
        Sql += " Where"

        ' Conditions are appended in a fixed order: book type, then the drill-down condition, then
        ' the default filter. For example, type 3 with query "A=1" and filter "B=2" yields " Where
        ' Purc_Book_Type = 3 and A=1 and B=2".
        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ' The drill-down condition is inserted as raw SQL after " and ", so it must be a complete
        ' boolean expression with no leading connector.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " and " & Drill_Down_Report_Query
        End If

        ' A non-empty default filter is joined with " and ", whatever Sql_Where held on entry.
        If Def_Filter <> "" Then
            sql_Where = " and "
            Sql &= sql_Where & Def_Filter
        End If

        ' Every non-aggregated column in the select list must appear here. The name column added
        ' below must follow the same display-type choice as the select list, or SQL Server rejects
        ' the query.
        Sql += " Group by Dist_code,Dist_Id,Purc_No,Purc_Ref_No,Purchase_Date,Purc_Inv_No,Invoice_Date"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name "
        End If

        ' The returned string is the same text that now sits in Sql.
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the columns for the invoice summary, in the order and under the aliases produced
    ''' by Get_Report_Purchase_StatWh_DistInvSum_Query. Json is both input and output. It is
    ''' replaced with the exported column definition only when the caller passes a non-empty string,
    ''' so an empty string skips the export.
    ''' </summary>
    Public Sub Set_Report_Purchase_StatWh_DistInvSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' Purc_No and, further down, Dist_code are added with width 0 and True as the fourth
        ' argument, unlike the visible fields. They still ride along in each row beside the shown
        ' GRN and distributor columns.
        MyRep.Add("Purc_No", "Purc_No", 0, True, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Purc_Ref_No", "Grn No", 80, False, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Purchase_Date", "Grn Date", 100, False, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Purc_Inv_No", "Invoice No", 100, False, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Invoice_Date", "Invoice Date", 100, False, "", "", "L", True, False, "", 0, False, , False, , False)
        ' The key is Dist_code in the same case as the query's select list, so the row value binds
        ' to this column.
        MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", True, False, "", 0, False, , False, , False)
        ' The quantity and value measures pass "Sum" as the sixth argument. Perc_Sales passes an
        ' empty string there, since a ratio cannot be totalled by adding the rows' percentages.
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, , False, , False)
        MyRep.Add("Sto_Stock", "Sto Qty", 100, False, "", "sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sto_Value", "Sto Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, , False, , False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        ' Perc_Sales is a per-row ratio computed in SQL, so it has no aggregate and no number
        ' format here.
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sti_Qty", "Sti Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sti_Value", "Sti Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Closing_Value", "Closing Value", 140, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        ' The export runs after all Add calls, so the JSON holds the complete column list built
        ' above.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
    ''' <summary>
    ''' Returns the product-level detail: one row per invoice, item and distributor, with the same
    ''' summed measures as the invoice summary. The variant flags add descriptive columns only for
    ''' apparel and hypermarket installations. Profit_Report_Query and Order_Report_String are
    ''' accepted but do not appear in the text built.
    ''' </summary>
    Public Function Get_Report_Purc_StatWh_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean, ByVal Cfg_Dist_Name_Display_Type As Integer)


        Sql = "Select"
        Sql += " Purc_No"
        Sql += ", Purc_Ref_No"
        Sql += ", Purchase_Date"
        Sql += ", Purc_Inv_No"
        Sql += ", Invoice_Date"
        Sql += ", Brand_Code"
        Sql += ", Maj_code"
        Sql += ", Min_code"
        Sql += ", Int_Code"
        Sql += ", Item_code,Item_id,Item_Name"
        ' The variant columns are added only when the installed business type is Apparel or
        ' HyperMarket. For any other type, the flags are ignored, and the Set sub applies the same
        ' test so both sides match.
        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
            If Is_Var_Brand = True Then
                ' Variant names are taken with Max so they need not be listed in Group By. Rows
                ' are still grouped only by item, and one value per item is shown.
                Sql += ", Max(Var_Brand_Name) As Var_Brand_Name"
            End If
            If Is_Var_Style = True Then
                Sql += ", MAx(Var_Style_Name) As Var_Style_Name"
            End If
            If Is_Var_Design = True Then
                Sql += ", Max(Var_Design_Code) As Var_Design_Code"
            End If
            If Is_Var_Colour = True Then
                Sql += ", Max(Var_Colour_Name) As Var_Colour_Name"
            End If
            If Is_Var_Size = True Then
                Sql += ", Max(Var_Size_Name) As Var_Size_Name"
            End If
            If Is_Var_Gender = True Then
                Sql += ", Max(Var_Gender_Name) As Var_Gender_Name"
            End If
            If Is_Var_Material = True Then
                Sql += ", Max(Var_Material_Name) As Var_Material_Name"
            End If
        End If
        ' The measures are the same as in the invoice summary, so a change to one formula here
        ' must be repeated in the other two queries to keep the reports consistent.
        Sql += ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql += ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql += ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql += ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        Sql += ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql += ", Isnull(Sum(sales_value),0) as Sales_Value"
        ' The percentage is the same sales-over-purchase ratio as in the invoice summary, computed
        ' per item group: 300 of sales on 1200 of purchase gives 25.
        Sql += ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql += ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql += ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql += ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql += ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql += ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql += ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql += ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql += ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql += ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql += ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"

        ' The distributor columns come after the measures in this query, and the Set sub registers
        ' them last to keep the same order.
        Sql += ", Dist_code,Dist_Id"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name As Dist_Name"
        End If

        ' Where-clause assembly is the same as in the invoice summary: book type, then the
        ' drill-down condition, then the default filter joined with " And ".
        Sql += " From " & TmpSqlTable
        Sql += " Where"

        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " and " & Drill_Down_Report_Query
        End If

        ' The filter is appended as raw SQL, and Sql_Where is overwritten with the connector
        ' rather than read.
        If Def_Filter <> "" Then
            Sql_Where = " And "
            Sql &= Sql_Where & Def_Filter
        End If

        ' Grouping adds the item hierarchy codes to the invoice keys. Any new non-aggregated
        ' column in the select list must be added here as well.
        Sql += " Group by Dist_code,Dist_Id,Purc_No,Purc_Ref_No,Purchase_Date,Purc_Inv_No,Invoice_Date,Brand_code,Maj_code,Min_code,Int_code,Item_code,Item_id,Item_Name"
        ' The name column chosen here must follow the same display-type test as the select list
        ' above, or the grouped query fails.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the product-detail columns to match Get_Report_Purc_StatWh_ProdDtl_Query. The
    ''' seven variant flags and the business-type test must be the same as those given to the query,
    ''' or a column key will have no matching field. Json is refreshed only when it arrives
    ''' non-empty.
    ''' </summary>
    Public Sub Set_Report_Purc_StatWh_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)

        MyRep.Add("Purc_No", "Purc_No", 0, True, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Purc_Ref_No", "Grn No", 80, False, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Purchase_Date", "Grn Date", 100, False, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Purc_Inv_No", "Invoice No", 100, False, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Invoice_Date", "Invoice Date", 100, False, "", "", "L", True, False, "", 0, False, , False, , False)
        ' Brand and the three code levels are added with width 0 and True as the fourth argument,
        ' the same pattern used for Purc_No and Item_code. Only Item_id and Item_Name get visible
        ' widths.
        MyRep.Add("Brand_code", "Brand_code", 0, True, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Maj_code", "Maj Code", 0, True, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Min_code", "Min code", 0, True, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Int_code", "Int code", 0, True, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Item_code", "Item_code", 0, True, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Item_id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", True, False, "", 0, False, , False, , False)
        ' The columns are added in the same order and under the same keys as the Max(...) aliases
        ' in the query, and only under the same Apparel or HyperMarket condition.
        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
            If Is_Var_Brand = True Then
                MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, , False, , False)
            End If
            If Is_Var_Style = True Then
                MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, , False, , False)
            End If
            If Is_Var_Design = True Then
                MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, , False, , False)
            End If
            If Is_Var_Colour = True Then
                MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, , False, , False)
            End If
            If Is_Var_Size = True Then
                MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, , False, , False)
            End If
            If Is_Var_Gender = True Then
                MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, , False, , False)
            End If
            If Is_Var_Material = True Then
                MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, , False, , False)
            End If
        End If
        ' The measure columns follow the variant columns, in the same order as the query's select
        ' list.
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Purchase_Value", "Purchase Value", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, , False, , False)
        MyRep.Add("Sto_Stock", "Sto Qty", 100, False, "", "sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sto_Value", "Sto Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, , False, , False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sti_Qty", "Sti Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sti_Value", "Sti Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Closing_Value", "Closing Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        ' The distributor columns are registered last, which mirrors their position at the end of
        ' the product query.
        MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", False, False, "", 0, False, , False, , False)
        ' Json is rewritten only when non-empty, so a caller that needs the JSON must pass in a
        ' placeholder value.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
    ''' <summary>
    ''' Returns stock movement per item, purchase and outlet, with the outlet's display name
    ''' resolved through two lookups. Unlike the other two reports, it has no Perc_Sales column and
    ''' no variant columns. The variant flags, Profit_Report_Query and Order_Report_String are
    ''' accepted but do not shape the text.
    ''' </summary>
    Public Function Get_Report_Purc_StatWh_BranchDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean, ByVal Cfg_Dist_Name_Display_Type As Integer)


        ' Item_code and Purc_No lead the select list, and the matching Set sub registers them
        ' first as well.
        Sql = "Select Item_code,Purc_No"
        Sql += ", Outlet_code"
        ' For an outlet whose type is 'DC', the outlet master name is shown; otherwise the branch
        ' master name is used. Max is applied because these joined columns are not in Group By.
        Sql += ", Case when max(Outlet_Type)='DC' then max(Outlet_Name) else max(Branch_Name) End Outlet"
        Sql += ", Item_id,Item_Name"
        ' The measures are the same sums as in the other reports, but without Perc_Sales, so the
        ' Set sub for this report does not register it either.
        Sql += ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql += ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql += ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql += ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        Sql += ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql += ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql += ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql += ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql += ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql += ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql += ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql += ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql += ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql += ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql += ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql += ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql += ", Dist_code,Dist_Id"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name As Dist_Name"
        End If
        Sql += " From " & TmpSqlTable
        ' This is a left join, so outlets missing from info_outlet keep their rows, with a NULL
        ' outlet name and type. In that case the CASE falls through to the branch name.
        Sql += " left join (select outlet_code as Out_code,Outlet_Name,Outlet_Type from info_outlet With (nolock))Info on Out_code=outlet_code "
        ' The branch lookup is matched on the same outlet_code. When neither lookup finds a match,
        ' Outlet comes out NULL.
        Sql += " left join (select Branch_Code,Branch_Name From Mast_Branch With (nolock) )Br on Branch_code=outlet_code"
        ' The Where assembly is the same as in the other two queries: book type, then the
        ' drill-down condition, then the default filter.
        Sql += " Where"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " and " & Drill_Down_Report_Query
        End If
        If Def_Filter <> "" Then
            Sql_Where = " And "
            Sql &= Sql_Where & Def_Filter
        End If
        ' out_code comes from the outlet join and equals outlet_code on matched rows. Grouping by
        ' both keeps one row per outlet whether or not the join found a match.
        Sql += " Group by Dist_code,Dist_Id,Item_code,Item_id,Item_Name,out_code,outlet_code,Purc_No"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        ' Rows come back sorted by outlet code, so each outlet's items appear together.
        Sql += " Order By Outlet_code"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the branch-detail columns to match Get_Report_Purc_StatWh_BranchDtl_Query. The
    ''' variant flags are taken but no variant columns are added, which matches the query, since it
    ''' selects none either.
    ''' </summary>
    Public Sub Set_Report_Purc_StatWh_BranchDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)

        ' Item_code, Purc_No and Outlet_code are added with width 0 and True as the fourth
        ' argument. The resolved Outlet name is the visible branch column.
        MyRep.Add("Item_code", "Item_code", 0, True, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Purc_No", "Purc No", 0, True, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Outlet_code", "Outlet code", 0, True, "", "", "L", False, False, "", 0, False, , False, , False)
        ' The key Outlet matches the alias given to the CASE expression in the query, which is
        ' shown under the heading Branch Name.
        MyRep.Add("Outlet", "Branch Name", 200, False, "", "", "L", True, False, "", 0, False, , False, , False)
        MyRep.Add("Item_id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", True, False, "", 0, False, , False, , False)
        ' There is no Perc_Sales column here, in step with the branch query, which does not
        ' compute it.
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Purchase_Value", "Purchase Value", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, , False, , False)
        MyRep.Add("Sto_Stock", "Sto Qty", 100, False, "", "sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sto_Value", "Sto Value", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, , False, , False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sti_Qty", "Sti Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Sti_Value", "Sti Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Closing_Value", "Closing Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, , False, , False)
        MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", False, False, "", 0, False, , False, , False)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", False, False, "", 0, False, , False, , False)
        ' As in the other Set subs, the column JSON is produced only for a non-empty incoming
        ' Json.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

#End Region


End Module
