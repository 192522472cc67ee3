' Builds grouped sales-summary SQL and matching report column layouts for four breakdowns: gender,
' material, design code and salesman. Each query function reads from a caller-named table and sums
' the same set of quantity, discount, tax, void and profit fields per group. It then adds optional
' drill-down, book-type and default filters before a single-column GROUP BY. The three column subs
' register on a Bp_Report one entry per alias produced by the gender, material and design queries,
' so the aliases in a query and the field names in its column sub must stay identical. Every query
' function writes into the module's shared Sql variable and returns it, so the next call
' overwrites the text.
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Partial Module Mod_WebService
    ''' <summary>
    ''' Returns one row per Var_Gender_Name with its totals. TmpSqlTable, Drill_Down_Report_Query,
    ''' Def_Filter and Profit_Report_Query are spliced into the text unchanged, so each must already
    ''' be valid SQL for that table. No return type is declared, so the string comes back typed as
    ''' Object.
    ''' </summary>
    Function Get_Report_Sales_Matrix_VarGenderSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
        ' Sql is not declared in this function, so this first assignment discards whatever the
        ' previous report build left in it.
        Sql = "Select "
        Sql += " Var_Gender_Name"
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
        ' The Bill_AddlCess_Amt alias is filled from Bill_cess_Rate, and the column sub refers to
        ' it only by that alias.
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' Void amount is multiplied per row before summing. Rows (2 voided at 50) and (1 voided at
        ' 80) give 180, not the product of the two separate sums.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit percent is total profit times 100, divided by the sum of the caller-supplied
        ' Profit_Report_Query expression, which is inserted twice. Example: profit 250 over a base
        ' of 1000 gives 25. When the base sums to zero the CASE divides by 1, so the row shows
        ' profit times 100 instead of raising a divide-by-zero error.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql += " from " & TmpSqlTable

        ' The incoming Sql_Where is overwritten, so its argument has no effect on the output. From
        ' here on it serves only as the connector: " where " until the first condition is written,
        ' " and " afterwards.
        Sql_Where = " where "
        ' When present, the drill-down text always opens the WHERE clause, which is why it can
        ' write " where " directly. In VB a Nothing string compares equal to "", so Nothing also
        ' skips this branch.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' Only a positive book type adds a filter; zero or negative keeps every book type.
        ' Example: with no drill-down and book type 3 the text gains " where  Bill_Book_Type = 3".
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        ' Def_Filter is appended last with whichever connector is current. For example, a
        ' drill-down plus Def_Filter X yields "where <drill-down> and X". Nothing follows it, so
        ' the connector needs no update.
        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        ' Every selected column other than Var_Gender_Name is an aggregate, which keeps this
        ' single-column GROUP BY valid. A new non-aggregated column would have to be added here
        ' too.
        Sql += " Group by "
        Sql += " Var_Gender_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Registers the layout for the gender query, one Add per alias, in the same order as its
    ''' SELECT. Both parameters are ByRef: MyRep accumulates the columns, and Json may be replaced
    ''' with the exported column description.
    ''' </summary>
    Sub Set_Report_Sales_Matrix_VarGenderSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' The grouping column is the only one added with an empty aggregate string, left alignment
        ' and the eighth argument True. The numeric columns use "Sum" or "Avg" with right
        ' alignment.
        MyRep.Add("Var_Gender_Name", "Gender", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' Exchange amounts get a 100-wide column only in MetalShop installations. Elsewhere the
        ' column is still added, so the field set matches the query, but with width 0 and the
        ' fourth argument True.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        End If
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)


        ' Selling and purchase totals are added with the fourth argument True, the same flag the
        ' non-MetalShop exchange column uses, unlike the other amount columns.
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' Profit % uses "Avg" rather than "Sum" as its aggregate, since adding percentages across
        ' groups gives no meaningful total.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)

        ' Export happens only when the caller passes a non-empty Json. An empty string skips it
        ' and Json stays empty, so the caller's input works as a request flag and its content is
        ' replaced.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
    ''' <summary>
    ''' Same query shape as the gender version, grouped on Var_Material_Name instead. Changes to the
    ''' summed fields or the filter logic need to be made in all four query functions and their
    ''' column subs.
    ''' </summary>
    Function Get_Report_Sales_Matrix_VarMaterialSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Var_Material_Name"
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
        ' Same zero-guarded profit percentage: with profit 40 and a base summing to 0, the result
        ' is 4000.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql += " from " & TmpSqlTable

        ' The connector rules match the gender query: whichever of drill-down, book type and
        ' default filter comes first gets " where ", and later ones get " and ".
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        ' With all three filters empty the query has no WHERE clause and summarises every row of
        ' TmpSqlTable.
        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        ' Var_Material_Name must stay the only non-aggregated select column for this GROUP BY to
        ' hold.
        Sql += " Group by "
        Sql += " Var_Material_Name"

        Return Sql
    End Function
    ''' <summary>
    ''' Material layout. The first field name must equal the grouping column of the material query,
    ''' and the remaining entries mirror the gender layout.
    ''' </summary>
    Sub Set_Report_Sales_Matrix_VarMaterialSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Var_Material_Name", "Material", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' This MetalShop check mirrors the gender layout, so both reports widen or shrink the
        ' exchange column together.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        End If

        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)


        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)

        ' Same Json request-flag behaviour as the gender layout.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' The design breakdown groups by Var_Design_code, a code column rather than a name, and is
    ''' otherwise identical to the material query.
    ''' </summary>
    Function Get_Report_Sales_Matrix_VarDesignSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Var_Design_code"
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
        ' Profit_Report_Query is inserted without checks. If it names a column missing from
        ' TmpSqlTable, the statement fails when it is run, not when this string is built.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql += " from " & TmpSqlTable

        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            ' The book type is an integer, so it is concatenated into the text without quotes.
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        ' Grouping by the design code yields one row per distinct code, and NULL codes form a
        ' single group of their own.
        Sql += " Group by "
        Sql += " Var_Design_code"
        Return Sql
    End Function
    ''' <summary>
    ''' Design layout. Its first field is Var_Design_code with the caption Design, matching the
    ''' design query's grouping column.
    ''' </summary>
    Sub Set_Report_Sales_Matrix_VarDesignSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Var_Design_code", "Design", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        End If

        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)


        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)

        ' Json stays unchanged when empty. When non-empty it is overwritten with whatever
        ' MyRep.Export_Columns_2_Json returns.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Salesman breakdown: one row per SalesMan_Name, with the same totals and filters as the other
    ''' three queries.
    ''' </summary>
    Function Get_Report_Sales_Matrix_SalManSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql += " SalesMan_Name"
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
        ' The same guard applies here: a salesman with profit 90 on a base of 600 gets 15, and a
        ' salesman whose base sums to 0 gets profit times 100.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql += " from " & TmpSqlTable

        ' Reset to " where " so that the first condition written, whichever it is, opens the
        ' clause.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            ' The connector becomes " and " after this, so a following Def_Filter joins the
            ' book-type condition rather than starting a second WHERE.
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        ' SalesMan_Name is the sole grouping key, so rows with a NULL name are summed together
        ' into one group.
        Sql += " Group by "
        Sql += " SalesMan_Name"

        Return Sql
    End Function
End Module
