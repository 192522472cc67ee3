' Builds SQL text and matching report column layouts for several sales reports: per-customer
' product lines, bills with a credit amount, and quantity matrices grouped by item or by category.
' Each query function reads from a caller-named table, builds its text in the non-local Sql
' variable and returns it. The paired column procedures register the same field names on a
' Bp_Report, add optional or business-type-dependent columns under the same conditions the queries
' use, and finally fill Json with the exported layout when the caller asked for it. For the detail
' report, the query and column calls must get the same variant flags so the selected columns and
' report fields line up.
Partial Module Mod_WebService
    ''' <summary>
    ''' Defines the customer-by-product summary layout; numeric amount columns carry a "Sum"
    ''' aggregate so the report can total them, while identifiers and names carry none.
    ''' </summary>
    Public Sub Set_Report_Sales_Cust_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_Item_Code", "ItemCode", 0, True, "", "", "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
        MyRep.Add("Cust_Name", "Customer Name", 250, False, , , "L", True) 'Visible For Sorting
        MyRep.Add("Cust_Mobile", "Mobile", 120, False, , , "L")
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L")
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")

        ' The exchange column is registered in both branches with the same field name; only
        ' MetalShop gets a visible width of 100, every other business type gets width 0 with the
        ' fourth argument True, the pairing used for key columns such as Bill_Item_Code.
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
        ' Selling and purchase amounts keep a width of 80 but take True as the fourth argument,
        ' unlike the profit columns that follow.
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' Profit % is aggregated with "Avg" rather than "Sum", because adding percentages across
        ' rows gives a meaningless total; for example 20% and 30% average to 25%.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R")
        ' Json works as a request flag: a caller passing any non-empty string gets it replaced by
        ' the exported column layout, while an empty string leaves Json empty and skips the
        ' export.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Returns one row per bill line that has a customer, with optional variant columns;
    ''' Profit_Report_Query and Order_Report_String are accepted but not used in the text built
    ''' here.
    ''' </summary>
    Public Function Get_Report_Sales_Cust_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)
        '------
        Sql = "Select "
        Sql += " Bill_No"
        Sql += ", Bill_Date"
        Sql += ", Bill_Ref_No"
        Sql += ", Bill_Sno"
        Sql += ", Pl_code"
        Sql += ", Pl_Name"
        Sql += ", Bill_Item_Code"
        Sql += ", Bill_Cust_Code"
        Sql += ", Cust_Id"
        Sql += ", Cust_Name"
        Sql += ", Cust_Mobile"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        '----
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then Sql += ", Var_Brand_Name"
            If Is_Var_Style = True Then Sql += ", Var_Style_Name"
            If Is_Var_Design = True Then Sql += ", Var_Design_Code"
            If Is_Var_Colour = True Then Sql += ", Var_Colour_Name"
            If Is_Var_Size = True Then Sql += ", Var_Size_Name"
            If Is_Var_Gender = True Then Sql += ", Var_Gender_Name"
            If Is_Var_Material = True Then Sql += ", Var_Material_Name"
        End If

        '------
        Sql += ", Bill_Qty"
        Sql += ", Bill_Free_Qty"
        Sql += ", Bill_Selling"
        Sql += ", Bill_Mrp"
        Sql += ", Bill_Net_Amt"
        Sql += ", Bill_Basic_Amt"
        Sql += ", Bill_Item_Disc_Perc"
        Sql += ", Bill_Item_Disc_Amt"
        Sql += ", Bill_Item_Disc2_Perc"
        Sql += ", Bill_Item_Disc2_Amt"
        Sql += ", Bill_Cash_Disc1_Amt"
        Sql += ", Bill_Cash_Disc2_Amt"
        Sql += ", Bill_Exchange_amt"
        Sql += ", Bill_Vat_Perc"
        Sql += ", GST"
        Sql += ", SGST"
        Sql += ", CGST"
        Sql += ", IGST"
        Sql += ", Bill_Void_Qty"
        Sql += ", Void_Amt"
        Sql += ", Bill_Profit_Amt"
        Sql += ", Bill_Profit_Perc"
        ' Ctr_Code is the last selected column, and the column setter also lists it last with the
        ' "Ctr" header.
        Sql += ", Ctr_Code" '-- No Need to Select Counter Group
        '-----------
        Sql += " from " & TmpSqlTable
        ' Bill_Cust_Code>0 keeps only rows tied to a customer, and because this WHERE is always
        ' present every later condition is joined with "And".
        Sql += " Where Bill_Cust_Code>0"
        '----------
        If Drill_Down_Report_Query <> String.Empty Then Sql += " And " & Drill_Down_Report_Query
        ' A book type of zero or less means no book filter; a positive value such as 2 appends "
        ' And Bill_Book_Type = 2".
        If Drill_Down_Report_Book_Type > 0 Then Sql += " And Bill_Book_Type = " & Drill_Down_Report_Book_Type
        If Def_Filter <> "" Then
            Sql += " and "
            ' Sql_Where is placed in front of Def_Filter, so the caller must pass whatever prefix
            ' the filter needs; when Def_Filter is empty neither is used.
            Sql += Sql_Where & Def_Filter
        End If
        Return Sql
    End Function
    ''' <summary>
    ''' Column order and conditions here mirror Get_Report_Sales_Cust_ProdDtl_Query, so the same
    ''' business type check and variant flags must be passed to both.
    ''' </summary>
    Public Sub Set_Report_Sales_Cust_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)
        MyRep.Add("Bill_No", "Bill_No", 0, True, "", "", "L")
        ' Bill_Date comes from the query unconverted, so the dd/MM/yyyy format is applied by the
        ' report rather than by SQL.
        MyRep.Add("Bill_Date", "Bill Date", 80, False, "dd/MM/yyyy", "", "L")
        MyRep.Add("Bill_Ref_No", "Bill No", 70, False, , , "L")
        MyRep.Add("Pl_code", "Pl_Code", 0, True, "", "", "L")
        MyRep.Add("Pl_Name", "Price Level", 120, False, , , "L")
        MyRep.Add("Bill_Item_Code", "Item Code", 0, True, "", "", "L")
        MyRep.Add("Bill_Cust_Code", "Cust Code", 0, True, "", "", "L")
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
        MyRep.Add("Cust_Name", "Customer Name", 250, False, , , "L", True) ' Visible for Sorting
        MyRep.Add("Cust_Mobile", "Mobile", 120, False, , , "L", True) ' Visible for Sorting
        MyRep.Add("Item_Id", "Item Id", 80, False, , , "L")
        MyRep.Add("Item_Name", "Item Name", 300, False, , , "L")
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, , , "L")
            If Is_Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100, False, , , "L")
            If Is_Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100, False, , , "L")
            If Is_Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, , , "L")
            If Is_Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100, False, , , "L")
            If Is_Var_Gender = True Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, , , "L")
            If Is_Var_Material = True Then MyRep.Add("Var_Material_Name", "Material", 100, False, , , "L")
        End If
        MyRep.Add("Bill_Qty", "Qty", 100, False, , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, , "Sum", "R")
        ' Selling, MRP and the percentage columns have an empty aggregate because they are
        ' per-unit or per-line rates that cannot be summed into a total.
        MyRep.Add("Bill_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Bill_Mrp", "MRP", 80, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Perc", "Item Disc %", 80, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Perc", "Item Offer %", 80, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Bill_Vat_Perc", "Tax %", 80, False, "#,##,##,###.00", "", "R")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R")
        ' Ctr_Code is left without an aggregate and shown at width 60.
        MyRep.Add("Ctr_Code", "Ctr", 60, False, , , "L")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Selects bills carrying a credit amount; of the filter arguments only the book type is
    ''' applied in the text built here.
    ''' </summary>
    Public Function Get_Report_Sales_CreditGrpSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
        '--------
        Sql = "Select"
        ' Style 103 of SQL Server CONVERT turns bill_date into dd/mm/yyyy text, which is why the
        ' matching Date column in the setter is given no format string.
        Sql += " Bill_No, Bill_Cust_Code, Bill_Ref_No, convert(varchar(10), bill_date, 103) as Bill_Date, Bill_Net_Amt"
        Sql += ", Credit"
        Sql += ", Cust_Id, Cust_Name"
        ' Bill_Vat_Amt is renamed GST in the result so it matches the "GST" field registered by
        ' Set_Report_Sales_CreditGrpSum_Columns.
        Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt, Bill_Vat_Amt as GST,SGST,CGST,IGST"
        Sql += ", Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt"
        Sql += ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        Sql += ", User_Id, Ctr_Code"
        '-----------
        Sql += " from " & TmpSqlTable
        '----------
        Sql += " where Credit > 0"
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        Return Sql
    End Function
    ''' <summary>
    ''' Each Add uses a field name produced by Get_Report_Sales_CreditGrpSum_Query, including the
    ''' GST alias and the pre-formatted Bill_Date text.
    ''' </summary>
    Public Sub Set_Report_Sales_CreditGrpSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_No", "Bill Number", 0, True, "", "", "")
        MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L")
        MyRep.Add("Bill_Ref_No", "BillNo", 70, False, , , "L")
        ' Bill_Date is the only column here passed the extra trailing arguments, ending with True.
        MyRep.Add("Bill_Date", "Date", 80, False, , , "L", True, False, "", 0, True)
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Credit", "Credit Amount", 120, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cust_Id", "Cust Id", 120, False, , , "L")
        MyRep.Add("Cust_Name", "Cust Name", 250, False, , , "L")
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer%", 70, False, "#0.00", "", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' Redeem discount is registered either way; it gets a visible width only when the loyalty
        ' module is installed, otherwise width 0 with True.
        If Inst_Module_Loyalty = True Then
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Round_Off_Amt", "RoundOff Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' Profit % has no aggregate in this layout, whereas the product layouts average it.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Bill_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R")
        ' Bill_Time is formatted with hours, minutes and seconds, while Bill_Date above already
        ' arrives as date-only text.
        MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L")
        MyRep.Add("User_Id", "User", 70, False, , , "L")
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, , , "L")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Builds an item-wise quantity matrix; Order_List is spliced into the select list as raw text,
    ''' and since only the three item columns are grouped, each of its entries must be an aggregate
    ''' expression.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_OrdProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String, ByVal Profit_Report_Query As String)
        '------------------
        Sql = "Select "
        Sql += " Bill_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        '--------------
        Sql += " , " & Order_List
        '--------------
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        '-----------
        Sql += " from " & TmpSqlTable
        '******************
        Sql_Where = " where "
        '----------
        If Drill_Down_Report_Query <> String.Empty Then
            ' The drill-down branch writes " where " itself and then switches the connector, so a
            ' following book type filter is joined with " and ".
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            ' With no drill-down and book type 3, this appends " where  Bill_Book_Type = 3" and
            ' the connector becomes " and " for Def_Filter.
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        ' If no earlier condition was added, Def_Filter is introduced with " where "; if all three
        ' are empty, no WHERE clause is produced at all.
        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter
        '-----------------
        '#######################
        Sql += " Group by "
        Sql += " Bill_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Return Sql
    End Function
    ''' <summary>
    ''' Order_Columns supplies field names that must match the columns the query's Order_List
    ''' yields, the same way Bill_Qty matches the Sum alias.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_OrdProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns As String())
        MyRep.Add("Bill_Item_Code", "ItemCode", 0, True, "", "", "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, "", , "L")
        MyRep.Add("Item_Name", "Item Name", 250, False, , , "L", True)
        ' An empty array runs the loop zero times (0 To -1), leaving only the item columns and
        ' Total Qty; a Nothing array would throw when Length is read.
        For l As Integer = 0 To Order_Columns.Length - 1
            Dim H_Name As String = ""
            ' The header drops the "Qty_" prefix, so a field named Qty_North appears under
            ' "North"; names without the prefix are used unchanged.
            H_Name = Order_Columns(l).Replace("Qty_", "")
            MyRep.Add(Order_Columns(l), H_Name, 100, False, "#,##,##,###.00", "Sum", "R")
        Next
        ' Total Qty uses "#0" and shows whole numbers, while the per-order columns above use two
        ' decimals.
        MyRep.Add("Bill_Qty", "Total Qty", 100, False, "#0", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Returns the same quantity matrix grouped by category, filtered as the product one and by
    ''' book type.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_OrdMajSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String, ByVal Profit_Report_Query As String)
        '------------------
        Sql = "Select "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        '--------------
        Sql += " , " & Order_List
        '--------------
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        '-----------
        Sql += " from " & TmpSqlTable
        '******************
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter
        '-----------------
        '#######################
        Sql += " Group by "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"

        Return Sql
    End Function
    ''' <summary>
    ''' The same matrix layout as the item version, keyed on the category fields selected by
    ''' Get_Report_Sales_ItemWise_OrdMajSum_Query.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_OrdMajSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns As String())
        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L")
        MyRep.Add("Maj_Id", "Major Id", 80, False, "", , "L")
        MyRep.Add("Maj_Name", "Major Name", 250, False, , , "L", True)
        For l As Integer = 0 To Order_Columns.Length - 1
            Dim H_Name As String = ""
            ' The header is derived as in the item layout: the "Qty_" prefix is removed and the
            ' rest of the field name is kept.
            H_Name = Order_Columns(l).Replace("Qty_", "")
            MyRep.Add(Order_Columns(l), H_Name, 100, False, "#,##,##,###.00", "Sum", "R")
        Next
        MyRep.Add("Bill_Qty", "Total Qty", 100, False, "#0", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

End Module
