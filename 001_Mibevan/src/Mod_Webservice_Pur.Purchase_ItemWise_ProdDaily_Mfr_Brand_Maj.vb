' Builds purchase summary reports: for each grouping (item per day, manufacturer, brand, major), a
' query builder returns SQL text that sums the same quantity, discount, tax, cess, TCS, freight
' and packing amounts from a caller-supplied table. Each builder has a matching column setter that
' registers those result aliases on a ZendeNo.Bp_Report with captions, widths, formats and
' alignment. The pairs are linked only by alias names, so a column renamed in a query must be
' renamed in its setter too. Every builder assembles its WHERE clause the same way, with a
' connector string that starts as " where " and becomes " and " once a condition is added.
Partial Module Mod_Webservice_Pur

    ''' <summary>
    ''' Builds the item-per-day summary: one row per item code, id, name and purchase date, with
    ''' each amount summed over that day's rows.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdDailySum_Query(
                    ByVal TmpSqlTable As String,
                    ByVal Drill_Down_Report_Book_Type As Integer,
                    ByVal Drill_Down_Report_Query As String,
                    ByVal Def_Filter As String,
                    ByVal Sql_Where As String)

        Sql = "Select "
        Sql += " Purc_Item_Code"
        ' Month and Year are derived from Purc_Date, so they label each row without splitting
        ' groups further; a row dated 15/03/2024 gets Month 3 and Year 2024.
        Sql += ", Month(Purc_Date) As Month_Purc_Date"
        Sql += ", Year(Purc_Date) As Year_Purc_Date"
        Sql += ", Purc_Date As Purc_Date"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql += ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql += ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql += ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql += ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql += ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql += ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql += ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql += ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        ' Cess, additional cess and the tax sums are aliased without the Purc_ prefix (Cess_Amt,
        ' Addl_Cess_Amt, GST), and the column setters refer to those shorter names.
        Sql += ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql += ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql += ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql += ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql += ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"

        ' TmpSqlTable is concatenated into the text as given, so the caller must pass a valid
        ' table or view name that has every column used here.
        Sql += " From " & TmpSqlTable

        ' Whatever the caller passed in Sql_Where is replaced here; from this point the parameter
        ' only holds the connector for the next condition.
        Sql_Where = " where "

        ' Only the daily builder uses Drill_Down_Report_Query. With a drill query "X", book type 3
        ' and filter "Y", the clause becomes " where X and Purc_Book_Type = 3 and Y"; with only
        ' the filter it becomes " where Y".
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            ' A book type of zero or less adds no condition, so every book type in the table is
            ' included.
            Sql += Sql_Where & " Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        ' Def_Filter is appended as raw SQL and must be a complete condition without a leading
        ' "where" or "and".
        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        ' Purc_Date is in the grouping, so an item bought twice on the same day gives one row, and
        ' the same item on two days gives two rows.
        Sql += " Group by "
        Sql += " Purc_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Month(Purc_Date),Year(Purc_Date),Purc_Date"

        ' Newest dates come first; the other builders in this module have no Order By, so their
        ' row order is left to the database.
        Sql += " Order By Purc_Date desc"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the display columns for the item-per-day query, keyed by the aliases that query
    ''' returns. The code columns come first, then the summed amounts with the "Sum" and "R"
    ''' arguments and a two-decimal format.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdDailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report,
                                                          ByRef Json As String)

        MyRep.Add("Purc_Item_Code", "ItemCode", , True)
        MyRep.Add("Month_Purc_Date", "Month", , True, "", , "L", True)
        MyRep.Add("Year_Purc_Date", "Year", , True, "", , "L", True)
        ' The date column uses the day/month/year format string shown.
        MyRep.Add("Purc_Date", "Date", 110, , "dd/MM/yyyy", , , True)
        MyRep.Add("Item_Id", "Item Id", 80, , , , "L")
        MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)

        MyRep.Add("Purc_Recd_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cess_Amt", "Cess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, , "#,##,##,###.00", "Sum", "R")


        ' Json works as a request flag: the column layout is exported to it only when the caller
        ' passes a non-empty string, and an empty string comes back unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Builds the manufacturer summary: one row per manufacturer code, id and name, with the same
    ''' summed amounts as the daily query.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdMfrSum_Query(
                    ByVal TmpSqlTable As String,
                    ByVal Drill_Down_Report_Book_Type As Integer,
                    ByVal Drill_Down_Report_Query As String,
                    ByVal Def_Filter As String,
                    ByVal Sql_Where As String)

        Sql = "Select "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"

        Sql += ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql += ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql += ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql += ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql += ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql += ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql += ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql += ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql += ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql += ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql += ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql += ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql += ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql += ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"


        Sql += " from " & TmpSqlTable

        ' Only the book type and Def_Filter are applied here. Book type 2 with filter "Y" gives "
        ' where Purc_Book_Type = 2 and Y"; book type 0 with filter "Y" gives " where Y".
        Sql_Where = " where "

        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        ' The grouping has to match the three non-aggregated select columns exactly, or the
        ' database rejects the statement.
        Sql += " Group by "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the manufacturer columns; the amount columns match the daily setter, and only the
    ''' three leading code, id and name columns differ.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdMfrSum_Columns(ByRef MyRep As ZendeNo.Bp_Report,
                                                          ByRef Json As String)

        MyRep.Add("Mfr_Code", "MfrCode", , True)
        MyRep.Add("Mfr_Id", "Mfr Id", 80, , , , "L")
        MyRep.Add("Mfr_Name", "Mfr Name", 250, , , , "L", True)

        MyRep.Add("Purc_Recd_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cess_Amt", "Cess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, , "#,##,##,###.00", "Sum", "R")


        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Builds the brand summary. Its structure and filtering match the manufacturer query, with
    ''' Brand_Code, Brand_Id and Brand_Name as the grouping keys.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdBrandSum_Query(
                    ByVal TmpSqlTable As String,
                    ByVal Drill_Down_Report_Book_Type As Integer,
                    ByVal Drill_Down_Report_Query As String,
                    ByVal Def_Filter As String,
                    ByVal Sql_Where As String)

        Sql = "Select "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"

        Sql += ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql += ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql += ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql += ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql += ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql += ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql += ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql += ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql += ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql += ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql += ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql += ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql += ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql += ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"

        Sql += " from " & TmpSqlTable

        ' The connector logic matches the manufacturer query: the first condition opens with "
        ' where ", and Def_Filter joins with " and " only if a book type was added.
        Sql_Where = " where "

        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        ' The grouping has to list the same brand columns that are selected without Sum.
        Sql += " Group by "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"


        Return Sql

    End Function

    ''' <summary>
    ''' Registers the brand columns. The aliases must match the brand query, including the shortened
    ''' Cess_Amt and Addl_Cess_Amt.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdBrandSum_Columns(ByRef MyRep As ZendeNo.Bp_Report,
                                                          ByRef Json As String)

        MyRep.Add("Brand_Code", "BrandCode", , True)
        MyRep.Add("Brand_Id", "Brand Id", 80, , , , "L")
        MyRep.Add("Brand_Name", "Brand Name", 250, , , , "L", True)

        MyRep.Add("Purc_Recd_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cess_Amt", "Cess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, , "#,##,##,###.00", "Sum", "R")


        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Builds the major summary. It groups like the brand and manufacturer queries, and also
    ''' returns two percentage columns computed from profit and taxable values in the same table.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdMajSum_Query(
                    ByVal TmpSqlTable As String,
                    ByVal Drill_Down_Report_Book_Type As Integer,
                    ByVal Drill_Down_Report_Query As String,
                    ByVal Def_Filter As String,
                    ByVal Sql_Where As String)

        Sql = "Select "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"

        Sql += ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql += ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql += ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql += ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql += ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql += ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql += ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql += ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql += ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql += ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql += ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql += ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql += ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql += ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"

        ' Profit_Perc is total profit as a percentage of taxable sales. Profit 250 on sales 1000
        ' gives 25000 / 1000 = 25. If total sales is zero, the divisor becomes 100, so profit 40
        ' gives 4000 / 100 = 40, which is the profit amount itself rather than a percentage.
        Sql += ", sum(profit_amt * 100) / case when sum(Taxable_Sales_Value) = 0 then 100 else sum(Taxable_Sales_Value) end as Profit_Perc"
        ' ROI_Perc uses the same formula against the taxable purchase value. Profit 150 on
        ' purchases 600 gives 15000 / 600 = 25, and a zero purchase total again divides by 100.
        Sql += ", sum(profit_amt * 100) / case when sum(Taxable_purc_Value) = 0 then 100 else sum(Taxable_purc_Value) end as ROI_Perc"

        Sql += " from " & TmpSqlTable


        ' Only the book type and Def_Filter go into the WHERE clause, built with the same
        ' connector steps as the brand and manufacturer queries.
        Sql_Where = " where "

        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        ' The percentages are computed from group totals, not averaged from per-row percentages,
        ' so larger groups weigh more in each major's figure.
        Sql += " Group by "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the major columns. Item Amount and Basic Amt are given width 120 instead of 100,
    ''' and Item Amount receives an extra trailing True argument that no other setter here passes.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdMajsum_Columns(ByRef MyRep As ZendeNo.Bp_Report,
                                                          ByRef Json As String)

        MyRep.Add("Maj_Code", "MajorCode", , True)
        MyRep.Add("Maj_Id", "Major Id", 80, , , , "L")
        MyRep.Add("Maj_Name", "Major Name", 250, , , , "L", True)

        MyRep.Add("Purc_Recd_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Purc_Net_Amt", "Item Amount", 120, , "#,##,##,###.00", "Sum", "R", , True)
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cess_Amt", "Cess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' The two percentage columns are added without the "Sum" argument that the amount columns
        ' receive.
        MyRep.Add("Profit_Perc", "Profit %", 100, , "#,##,##,###.00", , "R")
        MyRep.Add("ROI_Perc", "R.O.I %", 100, , "#,##,##,###.00", , "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub


End Module
