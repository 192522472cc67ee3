' Builds the SQL text and the matching report column layouts for three summaries of item-wise
' sales held in a temporary table: totals per manufacturer, totals per brand, and totals per brand
' per calendar month. Each Get_..._Query function writes its text into the shared Sql variable,
' overwriting it from the first assignment, and returns it. Each Set_..._Columns routine then
' registers one Bp_Report column per alias that query selects. Every alias in a query therefore
' needs a column with the same key, and the reverse, so any rename must be made in both halves of
' the pair. The brand layout sets drill-down settings that lead to the monthly brand report.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Data.OleDb
Imports Newtonsoft.Json.Linq
Imports ZendeNo

Partial Module Mod_WebService

#Region "Khiladi_Reports"

    ''' <summary>
    ''' Aggregates every amount and tax column of TmpSqlTable per manufacturer. Only the book type
    ''' and Def_Filter narrow the rows. Mfr_Code, Mfr_Id and Mfr_Name are the only plain columns,
    ''' and the Group by at the end lists exactly these three.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_MfrSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String)
        '-----------------------------------------------------------------------
        'Description: Get Sales MfrWise Report Query
        '-----------------------------------------------------------------------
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
        ' The profit percentage is computed per group against net amount less VAT. For example,
        ' profit 150 on net 1180 with VAT 180 gives 150*100/1000 = 15. When the base sums to zero,
        ' the case expression divides by 1, so the column shows profit*100 rather than raising a
        ' divide-by-zero error.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
        Sql = Sql & " from " & TmpSqlTable

        ' Sql_Where holds the connector for the next condition. It starts as " where " and
        ' switches to " and " once a condition has been appended. With book type 2 and Def_Filter
        ' "X", the text becomes "where Bill_Book_Type = 2 and X". With book type 0, it becomes
        ' "where X".
        Sql_Where = " where "

        ' A book type of zero or less adds no book-type condition, so rows of all book types are
        ' summed.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql = Sql & Sql_Where & Def_Filter
        End If

        ' Every non-aggregated select column must appear here, or the database rejects the query.
        ' Adding a plain column above requires adding it here too.
        Sql += " Group by "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Keys must match the aliases produced by Get_Report_Sales_ItemWise_MfrSum_Query. GST, SGST,
    ''' CGST and IGST keep those names here, unlike the brand layouts, which read GST as
    ''' Bill_vat_Amt. Mfr_Code is registered with the same 0, True pair used further down for the
    ''' hidden exchange column.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_MfrSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        '-----------------------------------------------------------------------
        'Description: Set Sales MfrWise Report Columns
        '-----------------------------------------------------------------------
        MyRep.Add("Mfr_Code", "MfrCode", 0, True)
        MyRep.Add("Mfr_Id", "Mfr Id", 80, False)
        MyRep.Add("Mfr_Name", "Mfr Name", 250, False, , , , True)
        MyRep.Add("Bill_Qty", "Qty", 100, False, , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")

        ' Visual Basic evaluates this as (Installed_Business_Type = MetalShop) = True, which is
        ' the same as the plain comparison. Only metal shops get the exchange column with a width.
        ' All other business types still register the key, with the 0, True pair, so the alias
        ' selected by the query keeps a matching column.
        If Installed_Business_Type = Relax_Business_Type.MetalShop = True Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, , "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' No "Sum" argument is passed here. Adding up per-group percentages would not give the
        ' overall percentage, so the value stays the per-row ratio computed in SQL.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", , "R")

        ' JSON is produced only when the caller passes a non-empty Json. The ByRef string is then
        ' replaced with the exported column definitions. An empty string is returned unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Same shape as the manufacturer query but grouped by brand. GST is aliased as Bill_vat_Amt to
    ''' match the brand column layouts. The profit base is not fixed: the caller supplies it as
    ''' Profit_Report_Query.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_BrandSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, Profit_Report_Query As String)
        '-----------------------------------------------------------------------
        'Description: Get Sales BrandWise Report Query
        '-----------------------------------------------------------------------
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
        Sql += ", Sum(GST) As Bill_vat_Amt"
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
        ' Profit_Report_Query is pasted verbatim inside Sum(...) twice, so it must be a single-row
        ' expression valid against TmpSqlTable's columns, for example Bill_Net_Amt - Bill_Vat_Amt.
        ' A zero total base falls back to dividing by 1, as in the manufacturer query.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql & " from " & TmpSqlTable

        Sql_Where = " where "

        ' Same connector sequence as the manufacturer query: the book-type condition comes first
        ' with " where ", and Def_Filter is joined with whichever connector is then current.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql = Sql & Sql_Where & Def_Filter
        End If

        Sql += " Group by "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Sets up drill-down before adding columns. In both branches, a row's Brand_Code fills the
    ''' '{0}' placeholder of the query template. Cfg_Brand_Breakup = 1 opens the monthly brand
    ''' summary. Any other value opens the report type named ProdSum.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_BrandSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Cfg_Brand_Breakup As Integer)

        '-----------------------------------------------------------------------
        'Description: Set Sales BrandWise Report Columns
        '-----------------------------------------------------------------------
        If Cfg_Brand_Breakup = 1 Then
            ' The value replaces {0} inside single quotes, so the template produces a string
            ' comparison such as Brand_Code = 'B01'. Of the three query builders in this module,
            ' only the BrandMonSum one reads a Drill_Down_Report_Query and puts it into its where
            ' clause.
            MyRep.Report_Drill_Down_Query = "Brand_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Brand_Code"
            MyRep.Report_Drill_Down_Report_Type = "BrandMonSum"
        Else
            MyRep.Report_Drill_Down_Query = "Brand_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Brand_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"
        End If

        ' Column keys follow the brand query's aliases, including Bill_vat_Amt for the GST total.
        ' The column list is otherwise identical to the manufacturer layout.
        MyRep.Add("Brand_Code", "BrandCode", 0, True)
        MyRep.Add("Brand_Id", "Brand Id", 80, False)
        MyRep.Add("Brand_Name", "Brand Name", 250, False, , , , True)
        MyRep.Add("Bill_Qty", "Qty", 100, False, , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")

        ' Same business-type test as in the manufacturer layout: only metal shops get a visible
        ' exchange column.
        If Installed_Business_Type = Relax_Business_Type.MetalShop = True Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, , "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", , "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Groups by brand and calendar month. For food court, bar-and-restaurant and restaurant
    ''' installations, Order_List is spliced raw after Bill_Qty. It must then be comma-separated
    ''' aggregate expressions whose aliases match the Order_columns passed to
    ''' Set_Report_Sales_ItemWise_BrandMonSum_Columns. A non-aggregated term there would break the
    ''' Group by.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_BrandMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, Profit_Report_Query As String, Order_List As String)
        '-----------------------------------------------------------------------
        'Description: Get Sales BrandWise Monthly Report Query
        '-----------------------------------------------------------------------
        Sql = "Select "
        ' Month and year are selected as numbers for grouping. Min(bill_Date) supplies one real
        ' date per group, which the layout formats as the month label.
        Sql += " Month(bill_Date) As Month_Bill_Date"
        Sql += ", Year(bill_Date) As Year_Bill_Date"
        Sql += ", Min(bill_Date) As Bill_Date"
        Sql += ", Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        ' All other business types leave Order_List out entirely, so its value is ignored for
        ' them.
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql += " , " & Order_List
        End If
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As Bill_vat_Amt"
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
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql & " from " & TmpSqlTable

        Sql_Where = " where "

        ' Conditions are chained in a fixed order: drill-down filter, then book type, then
        ' Def_Filter. Each one that is present moves Sql_Where to " and ". For example, drill-down
        ' "Brand_Code = 'B01'" with book type 3 becomes "where Brand_Code = 'B01' and
        ' Bill_Book_Type = 3".
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            ' Unlike the other two queries, the book-type condition goes through Sql_Where here.
            ' It can therefore follow a drill-down filter with " and " instead of opening a second
            ' where.
            Sql = Sql & Sql_Where & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql = Sql & Sql_Where & Def_Filter
        End If

        Sql += " Group by "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        ' Month and Year are both grouping keys, so each brand gets one row per calendar month.
        ' The same month in different years stays in separate rows. They match the
        ' Month(bill_Date) and Year(bill_Date) expressions in the select list exactly, as the
        ' database requires.
        Sql += ", Brand_Name,Month(bill_Date),Year(bill_Date)"
        Return Sql

    End Function

    ''' <summary>
    ''' The numeric month and year columns are registered with the 0, True pair, and Bill_Date
    ''' carries the visible month label. For food businesses, one column is added per entry of
    ''' Order_columns, which must then be a real array: reading Length on Nothing throws.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_BrandMonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Cfg_Brand_Breakup As Integer, Order_columns() As String)

        '-----------------------------------------------------------------------
        'Description: Set Sales BrandWise Monthly Report Columns
        '-----------------------------------------------------------------------

        MyRep.Add("Month_Bill_Date", "Month", 0, True)
        MyRep.Add("Year_Bill_Date", "Year", 0, True)
        ' The "MMMM yyyy" format renders the Min(bill_Date) value as the full month name and
        ' four-digit year. Any day in the month gives the same label.
        MyRep.Add("Bill_Date", "Month", 110, False, "MMMM yyyy", , "L", True)
        MyRep.Add("Brand_Code", "BrandCode", 0, True)
        MyRep.Add("Brand_Id", "Brand Id", 80, False)
        MyRep.Add("Brand_Name", "Brand Name", 250, False, , , , True)
        MyRep.Add("Bill_Qty", "Qty", 100, False, , "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then


            Dim k As Integer = 0
            ' Each order column keeps its full key, so it can match the alias from Order_List. Its
            ' header drops every "Qty_" occurrence, so a key Qty_Dine is headed Dine. A key
            ' without that prefix is used unchanged as its header.
            For k = 0 To Order_columns.Length - 1
                Dim newHead As String = ""
                newHead = Order_columns(k).Replace("Qty_", "")


                MyRep.Add(Order_columns(k), newHead, 100, False, "#,##,##,###.00", "Sum", "R")
            Next
        End If
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, , "Sum", "R")
        ' Bill_Net_Amt carries one extra trailing True argument in this layout only. The
        ' manufacturer and plain brand layouts omit it.
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", , True)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")

        If Installed_Business_Type = Relax_Business_Type.MetalShop = True Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        ' The GST total is read from Bill_vat_Amt, matching the alias in the monthly query rather
        ' than the GST name used in the manufacturer query.
        MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, , "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", , "R")

        ' As in the other layouts, the column JSON is exported only when the caller signals it by
        ' passing a non-empty Json.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

#End Region

End Module
