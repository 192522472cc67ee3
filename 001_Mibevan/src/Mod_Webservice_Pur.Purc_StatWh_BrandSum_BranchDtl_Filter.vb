' Builds the SQL text and the matching column layouts for two purchase-stock reports read from a
' temporary table: a summary per brand and a detail per purchase number, outlet, item and
' distributor. Each query function concatenates a list of summed quantity and value columns,
' appends WHERE conditions from the book type, the drill-down query and the default filter, then
' groups the rows, and returns the finished text. Each Set_..._Columns sub registers the query's
' output aliases on the report object, so an alias renamed in a query must also be renamed in the
' matching column call. Column JSON is exported only when the caller passes a non-empty Json
' string.
Imports System.Data.SqlClient
Imports Newtonsoft.Json

Partial Module Mod_Webservice_Pur

#Region "Stock Purchase details WareHouse Branch Wise Dtl_Filter"

    ''' <summary>
    ''' Returns one row per brand code and name, with every measure wrapped in Isnull so that brands
    ''' with no rows for a measure show 0 rather than null.
    ''' </summary>
    Function Get_Report_Purc_StatWh_BrandSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Sql = "Select"
        Sql = Sql + " Brand_code, Brand_Name"
        Sql = Sql + ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql + ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql + ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql + ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql = Sql + ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql = Sql + ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        ' Sales as a percentage of purchase value, computed from the summed totals; for example,
        ' sales 250 against purchase 1000 gives (250/1000)*100 = 25.
        Sql = Sql + ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql = Sql + ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql = Sql + ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql = Sql + ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql + ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql + ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql + ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql = Sql + ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql + ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql + ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql + ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql = Sql + " From " & TmpSqlTable
        Sql = Sql + " Where"

        ' The book-type condition is added only for a positive type, and the later filters are
        ' each joined on with " and ".
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " and " & Drill_Down_Report_Query
        End If

        If Def_Filter <> "" Then
            ' sql_Where is passed ByVal, so setting it here does not change the caller's value; it
            ' serves only as the joining text.
            sql_Where = " and "
            Sql = Sql & sql_Where & Def_Filter
        End If

        ' Brand_Name is grouped together with Brand_code because it is selected without an
        ' aggregate.
        Sql = Sql + " Group by Brand_code,Brand_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' The first argument of each Add call is a column alias produced by
    ''' Get_Report_Purc_StatWh_BrandSum_Query, so the two lists must stay in step.
    ''' </summary>
    Sub Set_Report_Purc_StatWh_BrandSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Brand_code", "Brand_code", 0, True, "", "", "L", True)
        MyRep.Add("Brand_Name", "Brand Name", 150, False, "", "", "L", True)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "sum", "R", True)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R", True, True)
        ' Column order here differs from the SELECT order, because the layout is matched by alias
        ' rather than by position.
        MyRep.Add("Sto_Stock", "Sto Qty", 100, False, "", "sum", "R")
        MyRep.Add("Sto_Value", "Sto Value", 140, False, "#,##,##,###.00", "Sum", "R",, True)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R")
        MyRep.Add("Sti_Qty", "Sti Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Sti_Value", "Sti Value", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "", "Sum", "R")
        MyRep.Add("Closing_Value", "Closing Value", 140, False, "#,##,##,###.00", "Sum", "R")
        ' Json is ByRef: a non-empty value on entry is replaced with the exported column
        ' definitions, and an empty value is returned unchanged with no export.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Produces detail rows for each purchase number, outlet, item and distributor, ordered by
    ''' outlet, with the same measures as the brand summary plus the outlet and distributor columns.
    ''' </summary>
    Function Get_Report_Purc_StatWh_BranchDtl_Filter_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Sql = "Select Purc_No"
        Sql = Sql + ", Outlet_code"
        ' Outlet_Name comes from info_outlet and Branch_Name from Mast_Branch; both are wrapped in
        ' max because they are not in the GROUP BY. An outlet with type 'DC' shows its outlet
        ' name, and any other type, including a null type when no info_outlet row matches, shows
        ' the branch name.
        Sql = Sql + ", Case when max(Outlet_Type)='DC' then max(Outlet_Name) else max(Branch_Name) End Outlet"
        Sql = Sql + ", Item_id,Item_Name"
        Sql = Sql + ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql + ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql + ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql = Sql + ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        Sql = Sql + ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql + ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql = Sql + ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql = Sql + ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql = Sql + ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql + ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql + ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql + ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql = Sql + ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql + ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql + ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql + ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql = Sql + ", Dist_code,Dist_Id"

        ' A setting of 0 selects Dist_Name, and any other value selects Dist_Payable_Name under
        ' the alias Dist_Name, so the column layout below needs only one distributor-name column.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql + ",Dist_Name"
        Else
            Sql = Sql + ",Dist_Payable_Name As Dist_Name"
        End If

        Sql = Sql + " From " & TmpSqlTable
        ' Left joins keep a temp-table row even when its outlet code has no outlet or branch
        ' record; the name columns are then null for that row.
        Sql = Sql + " left join (select outlet_code as Out_code,Outlet_Name,Outlet_Type from info_outlet With (nolock))Info on Out_code=outlet_code "
        Sql = Sql + " left join (select Branch_Code,Branch_Name From Mast_Branch With (nolock) )Br on Branch_code=outlet_code"
        Sql = Sql + " Where"

        ' The WHERE is built the same way as in the brand summary: a book-type condition for a
        ' positive type, then the drill-down and default filters joined with " and ".
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " and " & Drill_Down_Report_Query
        End If

        If Def_Filter <> "" Then
            Sql_Where = " And "
            Sql = Sql & Sql_Where & Def_Filter
        End If
        ' The grouping keys fix the grain of the report, one row per distributor, item, outlet and
        ' purchase number.
        Sql = Sql + " Group by Dist_code,Dist_Id,Item_code,Item_id,Item_Name,out_code,outlet_code,Purc_No"

        ' Whichever name column was chosen for the SELECT must also be added to the GROUP BY,
        ' because it is selected without an aggregate.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql + ",Dist_Name"
        Else
            Sql = Sql + ",Dist_Payable_Name"
        End If

        ' Sorting by outlet code keeps all rows for one outlet together in the output.
        Sql = Sql + " Order By Outlet_code"

        Return Sql

    End Function

    Sub Set_Report_Purc_StatWh_BranchDtl_Filter_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)

        ' Purc_No, Outlet_code and Dist_code follow the same width-0, True pattern as Brand_code
        ' in the summary layout.
        MyRep.Add("Purc_No", "Purc No", 0, True, "", "", "L")
        MyRep.Add("Outlet_code", "Outlet code", 0, True, "", "", "L")
        ' The caption says Branch Name, but the Outlet value is the outlet name for 'DC' outlets.
        MyRep.Add("Outlet", "Branch Name", 200, False, "", "", "L", True)
        MyRep.Add("Item_id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", True)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Purchase_Value", "Purchase Value", 120, False, "#,##,##,###.00", "Sum", "R",, True)
        MyRep.Add("Sto_Stock", "Sto Qty", 100, False, "", "sum", "R")
        MyRep.Add("Sto_Value", "Sto Value", 140, False, "#,##,##,###.00", "Sum", "R",, True)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R")
        MyRep.Add("Sales_Value", "Sales On Cost Value", 120, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Sti_Qty", "Sti Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Sti_Value", "Sti Value", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R")
        MyRep.Add("Closing_Value", "Closing Value", 120, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L")
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L")
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L")


        ' As in the summary layout, Json is overwritten with the exported columns only when the
        ' caller passes a non-empty string.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
#End Region

End Module
