' Builds summary SQL for the sales matrix report over a caller-supplied table, and registers the
' matching report columns. Each query function rolls TmpSqlTable up by one key (minor group, inter
' group, floor or brand name). It sums quantities, discounts, taxes, voids, cost and profit, and
' derives a profit percentage from the Profit_Report_Query expression. The where clause is built
' from an optional drill-down condition, book type and default filter, in that order. The column
' subs add one Bp_Report column per query alias, show the exchange-discount column according to
' Installed_Business_Type, and export the layout to JSON when Json is non-empty.
Imports System
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Newtonsoft.Json


Imports Excel = Microsoft.Office.Interop.Excel

Partial Module Mod_WebService


    ''' <summary>
    ''' Produces one row per minor group from TmpSqlTable. That table must already hold per-line
    ''' SGST, CGST, IGST, Bill_cess_Rate, Bill_Void_Qty and Bill_Selling columns, since they are
    ''' summed by name. The incoming Sql_Where value is replaced before use.
    ''' </summary>
    Public Function Get_Report_Sales_Matrix_MinorSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Min_Code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(Bill_vat_Amt) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        ' Bill_cess_Rate is summed under the alias Bill_AddlCess_Amt, the name the column layout
        ' registers.
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' The product is taken per row before summing, so each line's void count is priced at its
        ' own selling rate. For example, rows with 2 × 50 and 1 × 30 give 130.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit % is summed profit × 100 over the summed Profit_Report_Query expression. For
        ' example, 90 on 600 gives 15. A zero base switches the divisor to 1 instead of dividing
        ' by zero.
        Sql = Sql + ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql + " from " + TmpSqlTable
        ' Sql_Where starts as " where " and turns into " and " after the first condition, so any
        ' mix of the three optional filters yields valid text.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql + " where " + Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            ' CStr is needed because this line joins with +, which would not treat the integer
            ' book type as text the way & does.
            Sql = Sql + Sql_Where + " Bill_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
            Sql_Where = " and "
        End If
        ' Def_Filter goes last and is appended unchanged, so it must be a complete condition on
        ' TmpSqlTable.
        If Def_Filter <> "" Then Sql = Sql + Sql_Where + Def_Filter
        ' Grouping on code, id and name together keeps one row per minor group; all three appear
        ' unaggregated in the select.
        Sql += " Group by "
        Sql += " Min_Code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"

        Return Sql
    End Function


    ''' <summary>
    ''' Registers every alias of the minor rollup in select order, passing all sixteen Add arguments
    ''' explicitly. The first argument of each Add must equal an alias the query returns.
    ''' </summary>
    Public Sub Set_Report_Sales_Matrix_MinorSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        ' The code column gets width 0 and True, the same pair the Selling Amt and Purchase Amt
        ' columns get in their fourth position.
        MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Only MetalShop installs show the exchange discount at width 100. Other business types
        ' still register the column, but with width 0 and True, so the query's Bill_Exchange_amt
        ' alias always has a column.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Selling Amt and Purchase Amt are passed True in the fourth position, unlike the other
        ' amount columns. Bill_Profit_Perc below is the only one passed "Avg".
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0, False, "", False)

        ' Json is replaced by the exported layout only when the caller passes a non-empty string;
        ' an empty Json stays empty.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub


    ''' <summary>
    ''' Same aggregates as the minor rollup, keyed on Int_Code, Int_Id and Int_Name. The select
    ''' lists of the four matrix queries are kept alike so the column layouts can share names.
    ''' </summary>
    Public Function Get_Report_Sales_Matrix_InterSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(Bill_vat_Amt) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' Void amount again multiplies quantity by selling rate per row before the Sum, not sum by
        ' sum.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"

        ' With a base total of 0, this row shows profit × 100 because of the fallback divisor.
        Sql = Sql + ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql + " from " + TmpSqlTable
        ' The connector handling matches the minor rollup: drill-down text first after a literal
        ' where, then book type, then Def_Filter.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql + " where " + Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + Sql_Where + " Bill_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql = Sql + Sql_Where + Def_Filter
        Sql += " Group by "
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"

        Return Sql
    End Function


    ''' <summary>
    ''' Columns for the inter rollup. The entries match the minor layout except for the three key
    ''' columns, so added aggregates need an Add in every layout.
    ''' </summary>
    Public Sub Set_Report_Sales_Matrix_InterSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Id", "Inter Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Name", "Inter Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The same Installed_Business_Type switch as the minor layout, so the exchange column
        ' behaves identically in both.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0, False, "", False)

        ' The export happens only after every Add, so the JSON lists the full layout.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub


    ''' <summary>
    ''' Rolls TmpSqlTable up by Floor_Code, Floor_Id and Floor_Name with the same sums, void amount
    ''' and profit % as the minor and inter rollups.
    ''' </summary>
    Public Function Get_Report_Sales_Matrix_FloorSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Floor_Code"
        Sql += ", Floor_Id"
        Sql += ", Floor_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(Bill_vat_Amt) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' For example, void quantities 3 and 1 at selling rates 20 and 40 give a Void_Amt of 100.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' The Profit_Report_Query text is inserted twice, once in the test and once as the
        ' divisor, so it must be an expression that Sum can take.
        Sql = Sql + ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql + " from " + TmpSqlTable
        ' Because Sql_Where is reset here, whatever the caller passed in has no effect on the
        ' where text.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql + " where " + Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + Sql_Where + " Bill_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql = Sql + Sql_Where + Def_Filter
        Sql += " Group by "
        Sql += " Floor_Code"
        Sql += ", Floor_Id"
        Sql += ", Floor_Name"

        Return Sql
    End Function


    ''' <summary>
    ''' Floor layout: the same entries as the other matrix layouts, headed by the floor code, id and
    ''' name.
    ''' </summary>
    Public Sub Set_Report_Sales_Matrix_FloorSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Floor_Code", "FloorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Floor_Id", "Floor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Floor_Name", "Floor Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Exchange discount is visible at width 100 only for MetalShop installs; otherwise it is
        ' added with width 0 and True.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0, False, "", False)

        ' An empty Json leaves the layout unexported; any other value is overwritten with the
        ' column JSON.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub


    ''' <summary>
    ''' Rolls TmpSqlTable up by brand name alone, with the same aggregates as the other matrix
    ''' queries.
    ''' </summary>
    Public Function Get_Report_Sales_Matrix_VarBrandSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Profit_Report_Query As String)
        Sql = "Select "
        ' The brand name is the only key column, with no code or id, so rows sharing a
        ' Var_Brand_Name merge into one row.
        Sql += " Var_Brand_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(Bill_vat_Amt) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' The profit % uses the same base and zero fallback as the other rollups. For example,
        ' profit 40 on a base of 0 shows 4000.
        Sql = Sql + ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql = Sql + " from " + TmpSqlTable
        ' The filter chaining matches the other matrix queries: an optional drill-down, then a
        ' book type above 0, then Def_Filter.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql + " where " + Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + Sql_Where + " Bill_Book_Type = " + CStr(Drill_Down_Report_Book_Type)
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql = Sql + Sql_Where + Def_Filter
        ' The group key must match the single non-aggregated select column, Var_Brand_Name.
        Sql += " Group by "
        Sql += " Var_Brand_Name"

        Return Sql
    End Function


End Module
