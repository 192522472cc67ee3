' Builds the SQL and the column layouts for sales-matrix summary reports grouped by manufacturer,
' brand or major code, plus a column layout for a per-item summary. Each Get_..._Query function
' reads from a temporary table named by the caller. It selects three grouping columns plus the
' same set of summed bill amounts, and attaches filters in a fixed order. Each Set_..._Columns sub
' registers matching columns on a Bp_Report, keyed by the aliases those queries produce. It then
' optionally returns the layout as JSON. The query text is built in the shared Sql variable, so
' the last built query is also left there after each call.
Imports ZendeNo.ModTransType
Imports System.Data.SqlClient
Imports ZendeNo
Imports System.Math
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Module Mod_WebService


    ''' <summary>
    ''' Registers the per-item summary columns: a code column, Id and name, then quantity, amount,
    ''' discount, tax, void and profit columns. Keys must match the column names of the result set
    ''' the report is bound to.
    ''' </summary>
    Public Sub Set_Report_Sales_Matrix_ProdSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        ' The item code is added with width 0 and True, the same pattern used elsewhere in this
        ' file for columns not meant to take screen width.
        MyRep.Add("Bill_Item_Code", "ItemCode", 0, True, "", "", "L")
        MyRep.Add("Item_Id", "Item Id", 80, , , , "L")
        MyRep.Add("Item_Name", "Item Name", 300, , , , "L", True)
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' The exchange-discount column is always registered so the layout keeps the same keys for
        ' every installation. Only a MetalShop installation gets it with width 100; all others get
        ' width 0 with True.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Bill_Vat_Amt", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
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
        ' Profit % is passed "Avg" rather than "Sum" because it is a ratio per row, and adding
        ' ratios across rows gives no meaningful total.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")

        ' Json is ByRef and doubles as a request flag. The layout is exported only when the caller
        ' passes a non-empty string. Passing "" (or Nothing, which VB compares equal to "") leaves
        ' Json unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub


    ''' <summary>
    ''' Returns a SELECT that totals the bill columns per manufacturer from TmpSqlTable.
    ''' Drill_Down_Report_Query and Def_Filter are inserted as raw SQL text. Profit_Report_Query is
    ''' inserted as raw SQL text inside a Sum. The result has no ORDER BY, so row order is left to
    ''' the database.
    ''' </summary>
    Public Function Get_Report_Sales_Matrix_MfrSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                            ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
        ' Sql is not declared here, so it is state outside this function. Each call starts it
        ' fresh with "Select " and returns its final value.
        Sql = "Select "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"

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
        ' The void amount multiplies quantity by selling price on each row before summing. For
        ' rows (2 × 10) and (1 × 30) this gives 20 + 30 = 50, not the 3 × 40 = 120 that
        ' multiplying the two totals would give.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit % is total profit × 100 divided by the sum of the caller's expression. For
        ' example, profit 250 over a base of 1000 gives 25. When the base sums to 0 the CASE
        ' divides by 1 instead, so profit 250 yields 25000 rather than a divide-by-zero error.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        ' No alias or schema is added, so TmpSqlTable must be a name the connection can resolve as
        ' it stands.
        Sql += " from " & TmpSqlTable

        ' Sql_Where holds the joiner for the next condition. It starts as " where " and turns into
        ' " and " once any condition is written, so the first condition opens the WHERE clause and
        ' later ones extend it.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        ' Book type 0 or below means no book-type filter. For example, with no drill-down query,
        ' book type 3 and filter X, the tail becomes " where  Bill_Book_Type = 3 and X".
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        ' Def_Filter is appended last with the current joiner and does not reset it, so nothing
        ' may be appended after it without another joiner.
        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        ' The GROUP BY must list exactly the three non-aggregated columns in the SELECT list.
        ' Adding or renaming one there without changing it here makes the query fail.
        Sql += " Group by "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Column layout for the manufacturer summary, keyed by the aliases returned by
    ''' Get_Report_Sales_Matrix_MfrSum_Query. Mfr_Name has width 250, while the item layout gives
    ''' Item_Name width 300.
    ''' </summary>
    Public Sub Set_Report_Sales_Matrix_MfrSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        ' The manufacturer code is registered with width 0 and True, like the item code in the
        ' per-item layout.
        MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L")
        MyRep.Add("Mfr_Id", "Mfr Id", 80, , , , "L")
        MyRep.Add("Mfr_Name", "Mfr Name", 250, , , , "L", True)
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' Same MetalShop rule as the other layouts, so the exchange column is visible only for
        ' that business type.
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
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")

        ' Exports only when the caller passed a non-empty Json string, as in the other layouts.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub


    ''' <summary>
    ''' Same query shape as the manufacturer summary, grouped by Brand_Code, Brand_Id and Brand_Name
    ''' instead. Any change to the totals or filters should be made in all three query builders to
    ''' keep the layouts aligned.
    ''' </summary>
    Public Function Get_Report_Sales_Matrix_BrandSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                            ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"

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
        ' Same profit-percentage rule: a zero base divides by 1, so the value becomes profit ×
        ' 100.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql += " from " & TmpSqlTable

        ' The incoming Sql_Where value is replaced here before use, so the filter chain always
        ' starts from " where ".
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        ' Grouping keys must stay in step with the three brand columns selected at the top.
        Sql += " Group by "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Column layout for the brand summary. Keys match the aliases of
    ''' Get_Report_Sales_Matrix_BrandSum_Query, including Bill_vat_Amt, which is spelled in
    ''' lowercase "vat" here as in that query.
    ''' </summary>
    Public Sub Set_Report_Sales_Matrix_BrandSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L")
        MyRep.Add("Brand_Id", "Brand Id", 80, , , , "L")
        MyRep.Add("Brand_Name", "Brand Name", 250, , , , "L", True)
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' The exchange-discount column is visible only for MetalShop installations.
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
        ' Profit % again uses "Avg", because the per-row ratios cannot be totalled.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Same query shape as the other summaries, grouped by Maj_Code, Maj_Id and Maj_Name. It reads
    ''' the same TmpSqlTable columns, so that table must carry the major-code columns as well as the
    ''' bill columns.
    ''' </summary>
    Public Function Get_Report_Sales_Matrix_MajorSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                            ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"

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
        ' The caller's Profit_Report_Query appears twice, once in the test and once as the
        ' divisor, so it must be an expression valid inside Sum.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql += " from " & TmpSqlTable

        ' Filters go in this order: drill-down query, then book type, then default filter. The
        ' joiner switches to " and " after each condition that is written.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        ' These three columns must match the non-aggregated columns in the SELECT list.
        Sql += " Group by "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Column layout for the major-code summary, keyed by the aliases of
    ''' Get_Report_Sales_Matrix_MajorSum_Query. The code column has width 0 and True, and the name
    ''' column has width 250.
    ''' </summary>
    Public Sub Set_Report_Sales_Matrix_MajorSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L")
        MyRep.Add("Maj_Id", "Major Id", 80, , , , "L")
        MyRep.Add("Maj_Name", "Major Name", 250, , , , "L", True)
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' Non-MetalShop installations get the exchange column with width 0 and True, so its key
        ' stays in the layout.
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
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")

        ' The layout is exported only when the caller passed a non-empty Json string; otherwise
        ' MyRep keeps the columns and Json is left unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

End Module
