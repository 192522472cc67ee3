' Builds the SQL text and the matching column layouts for item-wise sales summary reports read
' from a temporary table, in three groupings: per item per calendar month, per item over the whole
' table, and per item per distinct bill date. Each Get_..._Query function assembles a SELECT into
' Sql and returns it, and its Set_..._Columns partner registers the same aliases on a Bp_Report,
' optionally exporting that layout as JSON. Query and layout must agree on aliases, including the
' extra per-order quantity columns: for food court, bar and restaurant installations the caller
' passes Order_List as SQL select items and Order_Columns as the matching alias names. Filters are
' always joined in one order: drill-down condition, then book type, then default filter.
Partial Module Mod_WebService

#Region "Sales Item Wise Bookwise"

    ''' <summary>
    ''' Returns one row per item per calendar month. The incoming Sql_Where value is never read,
    ''' because it is reset to " where " before any filter is added.
    ''' </summary>
    Function Get_Report_Sales_ItemWise_ProdMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer,
                                              ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String)
        Sql = "Select "

        Sql += " Bill_Item_Code"
        Sql += ", Month(bill_Date) As Month_Bill_Date"
        Sql += ", Year(bill_Date) As Year_Bill_Date"
        ' Min gives each month group one real date, the earliest sale in that month, which the
        ' layout formats as month and year and the query sorts on; sales on the 3rd and 17th of a
        ' month yield the 3rd.
        Sql += ", Min(bill_Date) As Bill_Date"

        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        ' No comma is added before Order_List here, so for these business types it must start with
        ' its own comma and hold aggregate expressions whose aliases match Order_Columns.
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql += Order_List
        End If
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' The void value is priced row by row before summing, so rows with 2 voided at 50 and 1
        ' voided at 80 give 180.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit percent is total profit times 100 over total net less VAT, for example 150 * 100
        ' / (1200 - 200) = 15; the CASE swaps a zero divisor for 1 so the query does not divide by
        ' zero, and in that case the result is simply profit times 100.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"

        Sql = Sql & " from " & TmpSqlTable
        ' Sql_Where holds the joiner for the next condition: " where " until one condition has
        ' been written, " and " after that.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        ' Book type is filtered only when it is positive; zero or a negative value keeps every
        ' book. The joiner reset after the colon belongs to the same single-line If, so it runs
        ' only when the condition is added.
        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type : Sql_Where = " and "
        ' Def_Filter comes last and must be a bare condition without its own where or and; nothing
        ' follows it, so the joiner is not updated.
        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter

        ' Item_Id and Item_Name are grouped because they are selected without an aggregate; year
        ' is grouped with month so the same month in different years stays in separate rows.
        Sql += " Group by "
        Sql += " Bill_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name,month(bill_date),year(bill_date)"

        ' Bill_Date here is the Min alias, so the newest months come first.
        Sql += " Order by Bill_Date desc"

        Get_Report_Sales_ItemWise_ProdMonSum_Query = Sql

    End Function

    ''' <summary>
    ''' Registers one report column per query alias for the monthly query. Json is replaced only
    ''' when the caller passes a non-empty string, which acts as the request to export; an empty
    ''' string stays empty.
    ''' </summary>
    Sub Set_Report_Sales_ItemWise_ProdMonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String,
                                           ByVal Order_Columns As String())
        MyRep.Add("Bill_Item_Code", "ItemCode", 0, True, "", "", "L")

        ' The month and year numbers are registered with zero width, as the item code is, while
        ' Bill_Date carries the visible month label with the .NET "MMMM yyyy" format, such as the
        ' full month name followed by the year.
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True)
        MyRep.Add("Bill_Date", "Month", 110, False, "MMMM yyyy", "", "L", True)

        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True)

        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            ' Each order column is labelled with its alias minus "Qty_", so "Qty_Dine_In" shows as
            ' "Dine_In". An empty array adds no columns, but Nothing would fail at Length.
            For N = 0 To Order_Columns.Length - 1
                Dim Odr_Lab As String = ""
                Odr_Lab = Order_Columns(N).Replace("Qty_", "")
                MyRep.Add(Order_Columns(N), Odr_Lab, 100, False, "#,##,##,###.00", "Sum", "R")
            Next
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' The exchange column is registered in both branches, with width 100 for metal shops and
        ' width 0 otherwise, so the field is in the layout for every business type.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Rate", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' Profit % has an empty aggregate argument, unlike the summed measures; adding row
        ' percentages would not give the percent of the totals, since rows of 10% and 20% do not
        ' make 30% overall.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Returns one row per item over the whole table, with no date columns and no ordering. The tax
    ''' total comes from Bill_vat_Amt rather than GST, and the profit divisor is supplied by the
    ''' caller.
    ''' </summary>
    Function Get_Report_Sales_ItemWise_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String, ByVal Profit_Report_Query As String)
        Sql = "Select "

        Sql += " Bill_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            ' This version writes the comma itself, so Order_List must not start with one, unlike
            ' the monthly and daily versions; the same Order_List string cannot serve both.
            Sql += " , " + Order_List
        End If
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(Bill_vat_Amt) As Bill_Vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit_Report_Query is placed inside Sum twice, so it must be a row-level expression
        ' such as Bill_Net_Amt - Bill_Vat_Amt; a zero total is again replaced by 1 as the divisor.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql = Sql & " from " & TmpSqlTable
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type : Sql_Where = " and "
        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter

        ' Grouping is by item keys only, so every matching row of an item is folded into a single
        ' line; with no Order by, the database decides row order.
        Sql += " Group by "
        Sql += " Bill_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Get_Report_Sales_ItemWise_ProdSum_Query = Sql

    End Function

    ''' <summary>
    ''' Builds the layout for the whole-table query. It uses Bill_Vat_Amt under the "GST Amount"
    ''' label and Bill_AddlCess_Amt for the additional cess, matching that query's aliases, and
    ''' registers no date columns.
    ''' </summary>
    Sub Set_Report_Sales_ItemWise_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns As String())
        MyRep.Add("Bill_Item_Code", "ItemCode", 0, True, "", "", "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True)

        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            For N = 0 To Order_Columns.Length - 1
                Dim Odr_Lab As String = ""
                Odr_Lab = Order_Columns(N).Replace("Qty_", "")
                MyRep.Add(Order_Columns(N), Odr_Lab, 100, False, "#,##,##,###.00", "Sum", "R")
            Next
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        ' This query has no GST alias, so the tax total is read from Bill_Vat_Amt.
        MyRep.Add("Bill_Vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Returns one row per item per distinct Bill_Date value. It keeps the same month and year
    ''' columns as the monthly query, so the two layouts share their leading fields.
    ''' </summary>
    Function Get_Report_Sales_ItemWise_ProdDailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer,
                                                ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String)
        Sql = "Select "
        Sql += " Bill_Item_Code"
        Sql += ", Month(bill_Date) As Month_Bill_Date"
        Sql += ", Year(bill_Date) As Year_Bill_Date"
        ' Bill_Date is selected as it is and grouped, so if the column holds times as well as
        ' dates, each distinct timestamp forms its own row.
        Sql += ", Bill_Date As Bill_Date"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            ' As in the monthly query, Order_List is appended with no comma before it, so it must
            ' begin with one.
            Sql += Order_List
        End If

        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"

        Sql = Sql & " from " & TmpSqlTable
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type : Sql_Where = " and "
        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter

        Sql += " Group by "
        Sql += " Bill_Item_Code"
        Sql += ", Item_Id"
        ' Month and year come from Bill_Date, so grouping by them splits nothing further; they are
        ' listed because they are selected without an aggregate.
        Sql += ", Item_Name,month(bill_date),year(bill_date),Bill_Date"

        ' Sorts newest date first; rows of different items on the same date come in the order the
        ' database returns.
        Sql += " Order by Bill_Date desc"

        Get_Report_Sales_ItemWise_ProdDailySum_Query = Sql
    End Function

    ''' <summary>
    ''' Builds the layout for the daily query, showing Bill_Date with the "dd/MM/yyyy" format; the
    ''' rest follows the monthly layout column for column, including the per-order columns and the
    ''' exchange-column rule.
    ''' </summary>
    Sub Set_Report_Sales_ItemWise_ProdDailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns As String())
        MyRep.Add("Bill_Item_Code", "ItemCode", 0, True, "", "", "L")

        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True)
        MyRep.Add("Bill_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True)

        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True)

        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")

        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            For N = 0 To Order_Columns.Length - 1
                Dim Odr_Lab As String = ""
                Odr_Lab = Order_Columns(N).Replace("Qty_", "")
                MyRep.Add(Order_Columns(N), Odr_Lab, 100, False, "#,##,##,###.00", "Sum", "R")
            Next

        End If

        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Rate", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R")
        ' As in the other layouts, the JSON export runs only when the caller passed a non-empty
        ' Json string.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

#End Region

End Module
