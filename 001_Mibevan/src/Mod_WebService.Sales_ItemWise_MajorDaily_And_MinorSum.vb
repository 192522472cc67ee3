' Builds the aggregated sales queries and report column layouts for three views: major groups per
' bill date, minor groups overall, and minor groups per calendar month. Each Get_*_Query function
' assembles a SELECT over the given temp table in the shared Sql variable and returns it. The
' matching Set_*_Columns sub registers the same aliases on the report object and can export the
' column list as JSON. The query function and its column sub test Installed_Business_Type the same
' way, so the order-type quantity columns exist on both sides only for the restaurant-style
' business types.
Imports System.Data.SqlClient
Imports System.Math
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Module Mod_WebService

    ''' <summary>
    ''' Returns one row per major group per distinct Bill_Date value, with every quantity and amount
    ''' summed inside that group. The text is built in the shared Sql variable, so each call
    ''' overwrites whatever an earlier query builder left there.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_MajorDailySum_Query(ByVal TmpSqlTable As String,
                                                           ByVal Drill_Down_Report_Book_Type As Integer,
                                                           ByVal Drill_Down_Report_Query As String,
                                                           ByVal Def_Filter As String,
                                                           ByVal Sql_Where As String,
                                                           ByVal Order_List As String,
                                                           ByVal Profit_Report_Query As String)

        '-----Query
        Sql = "Select "
        ' Month and year are expressions of the grouped Bill_Date, so SQL accepts them without an
        ' aggregate and no extra GROUP BY term is needed for them.
        Sql = Sql & " Month(bill_Date) As Month_Bill_Date"
        Sql = Sql & ", Year(bill_Date) As Year_Bill_Date"
        Sql = Sql & ", Bill_Date"
        Sql = Sql & ", Maj_Code"
        Sql = Sql & ", Maj_Id"
        Sql = Sql & ", Maj_Name"
        Sql = Sql & ", Sum(Bill_Qty) as Bill_Qty"
        ' Order_List is spliced in raw after a comma and is not added to the GROUP BY. It must
        ' therefore be a comma-separated list of aggregate expressions, or the statement fails for
        ' a non-grouped column.
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql += " , " & Order_List
        End If
        Sql = Sql & ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql = Sql & ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql = Sql & ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql = Sql & ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql = Sql & ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql = Sql & ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        ' The GST total is exposed under the alias Bill_vat_Amt, which is the field name the
        ' column setup registers for "GST Amount".
        Sql = Sql & ", Sum(GST) As Bill_vat_Amt"
        Sql = Sql & ", Sum(SGST) As SGST"
        Sql = Sql & ", Sum(CGST) As CGST"
        Sql = Sql & ", Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        ' The column aliased Bill_AddlCess_Amt carries Sum(Bill_Cess_Rate). The report column
        ' "AddlCess Amt" shows exactly this sum.
        Sql = Sql & ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql = Sql & ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' The multiplication happens per row before summing. For example, voids of 2 at 50 and 1
        ' at 80 give 2*50 + 1*80 = 180.
        Sql = Sql & ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql = Sql & ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql = Sql & ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql = Sql & ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit_Report_Query is placed inside Sum() twice, so it must be a column or row
        ' expression valid inside an aggregate. With profit 250 and a base sum of 1000 the result
        ' is 25000/1000 = 25. A zero base divides by 1, which avoids a divide-by-zero error.
        Sql = Sql & ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql & " from " & TmpSqlTable
        ' Sql_Where holds the connector for the next condition. It is " where " until a first
        ' condition has been written, then " and ", so only one WHERE keyword is emitted.
        Sql_Where = " where "
        ' The drill-down fragment, when present, always opens the WHERE clause. Later conditions
        ' follow it with " and ".
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        ' A value of zero or less adds no book-type filter. A positive value is concatenated as an
        ' integer literal.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        ' Conditions are joined without parentheses. A fragment containing OR therefore combines
        ' with the neighbouring AND terms by SQL precedence. When all three inputs are empty, no
        ' WHERE clause is written at all.
        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter
        ' The grouping keys must match the non-aggregated select columns. Adding a plain column
        ' above requires adding it here too.
        Sql = Sql & " Group by "
        Sql = Sql & " Maj_Code"
        Sql = Sql & ", Maj_Id"
        Sql = Sql & ", Maj_Name,Bill_Date"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the report columns in the same order and under the same aliases that
    ''' Get_Report_Sales_ItemWise_MajorDailySum_Query selects. Json is ByRef and acts as both a
    ''' request flag and the output.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_MajorDailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report,
                                            ByRef Json As String,
                                            ByVal Order_Columns As String())

        ' The month and year columns are registered with width 0 and the True flag, the same way
        ' as the Maj_Code column.
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' Bill_Date is the visible date column, formatted day/month/year.
        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' This is the same business-type test as the query's Order_List branch. Each Order_Columns
        ' entry becomes a column keyed by that exact name, captioned with every "Qty_" removed, so
        ' "Qty_Dine" is shown as "Dine". The names line up with the query only if the caller
        ' builds Order_Columns and Order_List from the same set.
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            For i As Integer = 0 To Order_Columns.Length - 1
                Dim column_Name As String = ""
                column_Name = Order_Columns(i).Replace("Qty_", "")

                MyRep.Add(Order_Columns(i), column_Name, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Next
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Only MetalShop installs get a width of 100 for the exchange column. Every other type
        ' registers it with width 0 and True, so a column for the always-selected
        ' Bill_Exchange_amt field is still defined.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The profit percentage passes "" in the slot where the amount columns pass "Sum".
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

        ' Export happens only when the caller passes a non-empty string. Nothing also compares
        ' equal to "" in VB, so it skips the export too. The passed text is then replaced by the
        ' exported column JSON.
        If Json <> "" Then
            '-----Column Headers
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    '*******************************************************************
    'Sales Minor Report
    '->Item Name Wise Sales Summary
    '*******************************************************************
    Public Function Get_Report_Sales_ItemWise_MinorSum_Query(ByVal TmpSqlTable As String,
                                                           ByVal Drill_Down_Report_Book_Type As Integer,
                                                           ByVal Drill_Down_Report_Query As String,
                                                           ByVal Def_Filter As String,
                                                           ByVal Sql_Where As String,
                                                           ByVal Order_List As String,
                                                           ByVal Profit_Report_Query As String)

        '-----Query
        Sql = "Select "
        ' There is no date column, so each minor group collapses to a single row over the whole
        ' filtered range.
        Sql = Sql & " Min_Code"
        Sql = Sql & ", Min_Id"
        Sql = Sql & ", Min_Name"
        Sql = Sql & ", Sum(Bill_Qty) as Bill_Qty"
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql += " , " & Order_List
        End If
        Sql = Sql & ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql = Sql & ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql = Sql & ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql = Sql & ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql = Sql & ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql = Sql & ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql = Sql & ", Sum(GST) As Bill_vat_Amt"
        Sql = Sql & ", Sum(SGST) As SGST"
        Sql = Sql & ", Sum(CGST) As CGST"
        Sql = Sql & ", Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql = Sql & ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql = Sql & ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql = Sql & ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql = Sql & ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql = Sql & ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql = Sql & ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql = Sql & ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql & " from " & TmpSqlTable
        ' This WHERE assembly is identical to the major daily query: drill-down first, then book
        ' type, then Def_Filter.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter
        Sql = Sql & " Group by "
        ' Grouping is by the three minor identifiers only.
        Sql = Sql & " Min_Code"
        Sql = Sql & ", Min_Id"
        Sql = Sql & ", Min_Name"
        Return Sql
    End Function

    ''' <summary>
    ''' Mirrors Get_Report_Sales_ItemWise_MinorSum_Query column for column. Unlike the daily major
    ''' layout, Item Amount and Basic Amt use width 125, and Item Amount passes True in its tenth
    ''' argument.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_MinorSum_Columns(ByRef MyRep As ZendeNo.Bp_Report,
                                          ByRef Json As String,
                                          ByVal Order_Columns As String())

        MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            For i As Integer = 0 To Order_Columns.Length - 1
                Dim column_Name As String = ""
                column_Name = Order_Columns(i).Replace("Qty_", "")

                MyRep.Add(Order_Columns(i), column_Name, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Next
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 125, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 125, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            '-----Column Headers
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Returns one row per minor group per calendar month, with the same summed measures as the
    ''' other queries in this file.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_MinorMonSum_Query(ByVal TmpSqlTable As String,
                                                        ByVal Drill_Down_Report_Book_Type As Integer,
                                                        ByVal Drill_Down_Report_Query As String,
                                                        ByVal Def_Filter As String,
                                                        ByVal Sql_Where As String,
                                                        ByVal Order_List As String,
                                                        ByVal Profit_Report_Query As String)

        '-----Query
        Sql = "Select "
        Sql = Sql & " Month(bill_Date) As Month_Bill_Date"
        Sql = Sql & ", Year(bill_Date) As Year_Bill_Date"
        ' Min(bill_Date) supplies one representative date per group, the earliest sale in that
        ' month. Sales on the 3rd and 17th of a month give the 3rd.
        Sql = Sql & ", Min(bill_Date) As Bill_Date"
        Sql = Sql & ", Min_Code"
        Sql = Sql & ", Min_Id"
        Sql = Sql & ", Min_Name"
        Sql = Sql & ", Sum(Bill_Qty) as Bill_Qty"
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql += " , " & Order_List
        End If
        Sql = Sql & ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql = Sql & ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql = Sql & ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql = Sql & ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql = Sql & ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql = Sql & ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql = Sql & ", Sum(GST) As Bill_vat_Amt"
        Sql = Sql & ", Sum(SGST) As SGST"
        Sql = Sql & ", Sum(CGST) As CGST"
        Sql = Sql & ", Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql = Sql & ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql = Sql & ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql = Sql & ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql = Sql & ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql = Sql & ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql = Sql & ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql = Sql & ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql & " from " & TmpSqlTable
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter
        Sql = Sql & " Group by "
        Sql = Sql & " Min_Code"
        Sql = Sql & ", Min_Id"
        ' Month and year are grouped as expressions, so days in the same month merge. The same
        ' month in different years stays separate because the year is a key too.
        Sql = Sql & ", Min_Name,Month(bill_Date),Year(bill_Date)"
        Return Sql
    End Function

    ''' <summary>
    ''' Column layout for the monthly minor query.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_MinorMonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report,
                                          ByRef Json As String,
                                          ByVal Order_Columns As String())

        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' The earliest-date value is captioned "Month" and formatted as full month name plus year,
        ' so the exact day of the representative date is not displayed.
        MyRep.Add("Bill_Date", "Month", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            For i As Integer = 0 To Order_Columns.Length - 1
                Dim column_Name As String = ""
                column_Name = Order_Columns(i).Replace("Qty_", "")

                MyRep.Add(Order_Columns(i), column_Name, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Next
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Item Amount", 125, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 125, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            '-----Column Headers
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

End Module
