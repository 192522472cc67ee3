' Builds the SQL text and matching grid column layouts for the sales matrix reports, which
' summarise by distributor, list product-level detail, or total by customer and item, plus the
' column layout for a salesman summary. Each query function reads from a temporary table whose
' name the caller passes in and builds its text in a shared Sql variable declared outside these
' functions. Each function then returns that text. Filters are appended in a fixed order: the
' drill-down condition, then the book type, then the default filter. The column subs register
' entries on a Bp_Report whose keys must equal the aliases the query produces. They can also
' export those definitions as JSON.
Option Explicit On
Option Infer Off
#Region "Imports..."
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Dynamic
Imports Bpartner.ModCommon_Variables
Imports Bpartner.Mod_EnumTypes
Imports Bpartner.ModCommon_Functions
Imports Excel = Microsoft.Office.Interop.Excel
Imports Bpartner.App_Path

#End Region
Partial Module Mod_WebService
#Region "Sales Matrix Reports"
#Region "Sales Man Sum"

    ''' <summary>
    ''' Registers the salesman summary columns: the salesman name first, then one summed value per
    ''' total, each keyed by the alias a grouped summary query gives that total.
    ''' </summary>
    Sub Set_Report_Sales_Matrix_SalManSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalesMan_Name", "Sales Man", 250, , , , "L", True)
        '----
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' The exchange column is always registered so the key exists. Outside MetalShop installs
        ' it gets zero width and the fourth argument True instead of a 100-wide visible slot.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' The profit percentage uses an "Avg" footer, unlike the other numeric columns which use
        ' "Sum", because adding per-row percentages would give a meaningless total.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")

        ' Json works as a flag: an empty string from the caller skips the export, and any other
        ' value is replaced by the column definitions serialised from MyRep.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub

#End Region

#Region "Dist Sum"
    ''' <summary>
    ''' Returns a query that groups the temporary bill table by distributor name and sums the
    ''' quantities, amounts, taxes, voids and profit. The caller's Sql_Where value is discarded
    ''' because the connector is reset before any filter is appended.
    ''' </summary>
    Function Get_Report_Sales_Matrix_DistSum_Query(ByVal TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Profit_Report_Query As String)
        Sql = "Select "
        Sql &= " Isnull(Md.Dist_Name,'')Dist_Name"
        Sql &= ", Sum(Bill_Qty) as Bill_Qty"
        Sql &= ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql &= ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql &= ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql &= ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql &= ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql &= ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql &= ", Sum(Bill_vat_Amt) As Bill_vat_Amt"
        Sql &= ", Sum(SGST) As SGST"
        Sql &= ", Sum(CGST) As CGST"
        Sql &= ", Sum(IGST) As IGST"
        Sql &= ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        ' The source field Bill_cess_Rate is summed under the alias Bill_AddlCess_Amt so that it
        ' lines up with the "AddlCess Amt" column key.
        Sql &= ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql &= ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql &= ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql &= ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql &= ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql &= ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit % is total profit times 100 divided by the summed base expression supplied by the
        ' caller, and the CASE falls back to dividing by 1 when that sum is zero. For example, a
        ' profit of 250 on a base of 1000 gives 25, while a base of 0 yields 25000.
        Sql &= ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql &= " from " & TmpSqlTable
        ' The derived table keeps one row per item by taking the highest distributor code, so an
        ' item linked to several distributors is not counted several times in the sums.
        Sql &= " left join ("
        Sql &= " Select max(distitem_dist_code) distitem_dist_code,distItem_item_code from mast_dist_item_dtl "
        Sql &= " group by distItem_item_code) Dt on distitem_item_code=bill_item_code "
        ' Both joins are LEFT joins, so items with no distributor link still count. They fall into
        ' a group whose name Isnull turns into an empty string.
        Sql &= " Left join Mast_distributor Md on dist_code=distitem_dist_code"
        ' The connector starts as " where " and switches to " and " once a condition has been
        ' written. For example, with no drill-down query, book type 3 and default filter X, the
        ' tail becomes " where Bill_Book_Type = 3 and X".
        Sql_Where = " where "
        ' The drill-down condition is appended as raw SQL text, so it must already be a valid
        ' boolean expression over the temporary table's columns.
        If Drill_Down_Report_Query <> String.Empty Then Sql &= " where " & Drill_Down_Report_Query : Sql_Where = " and "
        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type

            Sql_Where = " and "
        End If
        ' The default filter goes last, so it is combined with the earlier conditions using AND.
        If Def_Filter <> "" Then Sql &= Sql_Where & Def_Filter

        ' Grouping is on Md.Dist_Name alone, which matches the only non-aggregated column in the
        ' select list.
        Sql &= " Group by "

        Sql &= " Md.Dist_Name"

        Return Sql
    End Function


    ''' <summary>
    ''' Registers the distributor summary columns. Apart from the Dist_Name key column, the list is
    ''' the same as the salesman layout, so both reports show the same totals.
    ''' </summary>
    Sub Set_Report_Sales_Matrix_DistSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_Name", "Distributor", 250, , , , "L", True)
        '----
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' The selling and purchase amounts are carried with the fourth argument True, so they are
        ' still defined for the grid even though the profit columns are the ones shown beside
        ' them.
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub

#End Region

#Region "Product Detail"

    ''' <summary>
    ''' Returns an ungrouped row-per-bill-line query, so each value comes straight from the
    ''' temporary table without aggregation. The seven Is_Var flags add variant attribute columns
    ''' only on HyperMarket or Apparel installs.
    ''' </summary>
    Function Get_Report_Sales_Matrix_ProdDtl_Query(ByVal TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Profit_Report_Query As String, Is_Var_Brand As Boolean, Is_Var_Style As Boolean, Is_Var_Colour As Boolean, Is_Var_Size As Boolean, Is_Var_Design As Boolean, Is_Var_Gender As Boolean, Is_Var_Material As Boolean)
        Sql = "Select "
        Sql &= " Bill_No"
        Sql &= ", Bill_Date"
        Sql &= ", Bill_Ref_No"
        Sql &= ", Bill_Sno"
        Sql &= ", Bill_Item_Code"
        Sql &= ", Item_Id"
        Sql &= ", Item_Name"
        ' The select list and the column sub test the same business types and flags in the same
        ' order, so a variant column is selected only when a grid column exists for it.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand Then Sql &= ", Var_Brand_Name"
            If Is_Var_Style Then Sql &= ", Var_Style_Name"
            If Is_Var_Design Then Sql &= ", Var_Design_Code"
            If Is_Var_Colour Then Sql &= ", Var_Colour_Name"
            If Is_Var_Size Then Sql &= ", Var_Size_Name"
            If Is_Var_Gender Then Sql &= ", Var_Gender_Name"
            If Is_Var_Material Then Sql &= ", Var_Material_Name"
        End If
        Sql &= ", Bill_Qty"
        Sql &= ", Bill_Free_Qty"
        Sql &= ", Bill_Selling"
        Sql &= ", Bill_Mrp"
        Sql &= ", Bill_Net_Amt"
        Sql &= ", Bill_Basic_Amt"
        Sql &= ", Bill_Item_Disc_Perc"
        Sql &= ", Bill_Item_Disc_Amt"
        Sql &= ", Bill_Item_Disc2_Perc"
        Sql &= ", Bill_Item_Disc2_Amt"
        Sql &= ", Bill_Cash_Disc1_Amt"
        Sql &= ", Bill_Cash_Disc2_Amt"
        Sql &= ", Bill_Exchange_amt"
        Sql &= ", Bill_Vat_Perc"
        Sql &= ", Bill_vat_Amt"
        Sql &= ", SGST"
        Sql &= ", CGST"
        Sql &= ", IGST"
        ' As in the distributor query, Bill_Cess_Rate is exposed under the alias Bill_AddlCess_Amt
        ' so the shared column key applies.
        Sql &= ", Bill_Cess_Amt,Bill_Cess_Rate As Bill_AddlCess_Amt"
        Sql &= ", Bill_Void_Qty"
        Sql &= ", Void_Amt"
        Sql &= ", Bill_Profit_Amt"
        Sql &= ", Bill_Profit_Perc"
        Sql &= ", Ctr_Code"
        Sql &= " from " & TmpSqlTable
        ' This uses the same connector logic as the distributor query. The only difference is that
        ' no GROUP BY follows, so the filters end the statement.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then Sql &= " where " & Drill_Down_Report_Query : Sql_Where = " and "
        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql &= Sql_Where & Def_Filter

        Return Sql
    End Function

    ''' <summary>
    ''' Builds the detail grid columns in the same order as the detail query's select list. The
    ''' variant columns are added under the same business-type and flag tests as the query.
    ''' </summary>
    Sub Set_Report_Sales_Matrix_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)

        ' Bill_No and Bill_Item_Code are given zero width with the fourth argument True. The user
        ' sees Bill_Ref_No and Item_Id instead, while the internal keys stay in the row data.
        MyRep.Add("Bill_No", "Bill_No", 0, True, , , "L")
        MyRep.Add("Bill_Date", "Bill Date", 80, , "dd/MM/yyyy", , "L")
        MyRep.Add("Bill_Ref_No", "Bill No", 70, , , , "L")
        MyRep.Add("Bill_Item_Code", "Item Code", 0, True, , , "L")
        MyRep.Add("Item_Id", "Item Id", 80, , , , "L")
        MyRep.Add("Item_Name", "Item Name", 300, , , , "L", True)

        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, , , , "L")
            If Is_Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, , , , "L")
            If Is_Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, , , , "L")
            If Is_Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, , , , "L")
            If Is_Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, , , , "L")
            If Is_Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, , , , "L")
            If Is_Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, , , , "L")
        End If
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        ' Selling, MRP and the percentage columns pass no aggregate, because summing unit prices
        ' or rates across lines would not give a meaningful footer.
        MyRep.Add("Bill_Selling", "Selling", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Mrp", "MRP", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Perc", "Item Disc %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Perc", "Item Offer %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Bill_Vat_Perc", "Tax %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")
        MyRep.Add("Ctr_Code", "Ctr", 60, , , , "L")

        ' This is the same flag behaviour as the other column subs: JSON is produced only when the
        ' caller passed a non-empty string.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

#End Region

#Region "Customer Product Summary"

    ''' <summary>
    ''' Returns a query that totals each item per customer from the temporary table, and it applies
    ''' the same profit % formula as the distributor summary. The Sql_Where parameter is not used
    ''' here.
    ''' </summary>
    Function Get_Report_Sales_Cust_ProdSum_Query(ByVal TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Profit_Report_Query As String)
        Sql = "Select "
        Sql &= " Bill_Item_Code"
        Sql &= ", Bill_Cust_Code"
        Sql &= ", Cust_Id"
        Sql &= ", Cust_Name"
        Sql &= ", Cust_Mobile"
        Sql &= ", Item_Id"
        Sql &= ", Item_Name"
        Sql &= ", Sum(Bill_Qty) as Bill_Qty"
        Sql &= ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql &= ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql &= ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql &= ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql &= ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql &= ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql &= ", Sum(GST) As GST"
        Sql &= ", Sum(SGST) As SGST"
        Sql &= ", Sum(CGST) As CGST"
        Sql &= ", Sum(IGST) As IGST"
        Sql &= ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql &= ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql &= ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql &= ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql &= ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql &= ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql &= " from " & TmpSqlTable
        ' The fixed Bill_Cust_Code>0 condition keeps only bills with a customer code above zero.
        ' Because a WHERE clause always exists, every later filter can be joined with a plain "
        ' And ".
        Sql &= " Where Bill_Cust_Code>0"
        If Drill_Down_Report_Query <> String.Empty Then Sql &= " And " & Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then Sql &= " And Bill_Book_Type = " & Drill_Down_Report_Book_Type
        If Def_Filter <> "" Then
            Sql &= " and "
            Sql &= Def_Filter
        End If
        ' Every non-aggregated column in the select list must appear here for SQL Server to accept
        ' the query. Cust_Id, Cust_Name and Cust_Mobile are included alongside Bill_Cust_Code for
        ' that reason.
        Sql &= " Group by "
        Sql &= " Bill_Item_Code"
        Sql &= ", Item_Id"
        Sql &= ", Item_Name"
        Sql &= ", Bill_Cust_Code"
        Sql &= ", cust_Id"
        Sql &= ", cust_Name,Cust_Mobile"
        Return Sql
    End Function

#End Region

#End Region

End Module
