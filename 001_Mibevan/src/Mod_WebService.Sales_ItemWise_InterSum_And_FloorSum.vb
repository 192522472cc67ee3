' Builds the SQL text and the matching report column layouts for sales summaries grouped by Int or
' Floor. Each summary comes either as one total per group or as one row per group per calendar
' month. Every Get_..._Query function reads per-line rows from the table named by TmpSqlTable,
' sums the same money, tax, void and profit fields, adds optional WHERE conditions and returns the
' text it built in the module-level Sql variable. Each Set_..._Columns sub registers columns in a
' Bp_Report whose keys match the query's column aliases, so a query and its layout have to be
' changed together.
Partial Module Mod_WebService

#Region "Stage Web Function For Sales Items Wise Summary"

    ''' <summary>
    ''' Builds the per-Int total query: one row for each Int_Code/Int_Id/Int_Name combination, with
    ''' every measure summed over the rows of TmpSqlTable that pass the optional book-type and
    ''' default filters. Drill_Down_Report_Query is not read here.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_InterSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)

        ' Sql is not declared in this function, so each call overwrites the module-level value
        ' from scratch, and the return value is whatever it holds at the end.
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
        ' GST is summed under the alias Bill_vat_Amt because the column layouts register "GST
        ' Amount" under that key.
        Sql += ", Sum(GST) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        ' The AddlCess column is filled from Bill_cess_Rate, so whatever that source column holds
        ' is what the report shows as AddlCess Amt.
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' The product is taken per row before summing. For example, rows with void qty 2 at 50 and
        ' void qty 1 at 80 give 180.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit_Report_Query is inserted as raw SQL inside Sum(), so it must be a per-row column
        ' or expression. With profit 250 and a base sum of 1000 the result is 25. When the base
        ' sums to 0, the divisor becomes 1, so profit 30 gives 3000 rather than a division error.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        ' TmpSqlTable must already contain every column summed above, plus Bill_Book_Type and the
        ' grouping fields.
        Sql += " from " & TmpSqlTable

        ' Sql_Where is reused as the connector for the next condition, so the incoming value is
        ' discarded. It starts as " where " and switches to " and " once a condition has been
        ' appended.
        Sql_Where = " where "
        ' A book type of 0 or less adds no book filter. For example, book type 3 with Def_Filter
        ' "Bill_Qty > 0" gives " where Bill_Book_Type = 3 and Bill_Qty > 0", and without the book
        ' type it gives " where Bill_Qty > 0".
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        ' Def_Filter is appended verbatim, so it must be a complete SQL condition. An empty string
        ' adds nothing.
        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        ' Every non-aggregated column in the SELECT list must appear here, otherwise the database
        ' rejects the query.
        Sql += " Group by "
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Registers the grid columns for the per-Int total query. Each key passed to Add must equal a
    ''' column alias produced by Get_Report_Sales_ItemWise_InterSum_Query, and columns are added in
    ''' the order they should appear.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_InterSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' Int_Code is kept in the layout but hidden at width 0, so the code value stays in the row
        ' data without being shown.
        MyRep.Add("Int_Code", "InterCode", Width:=0, Hide:=True, TextAlign:="L", Movable:=False, Solid:=False)
        MyRep.Add("Int_Id", "Inter Id", Width:=80, TextAlign:="L")
        MyRep.Add("Int_Name", "Inter Name", Width:=250, TextAlign:="L", Solid:=True)

        MyRep.Add("Bill_Qty", "Qty", Width:=100, CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", Width:=100, CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", Width:=125, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R", GrandCompute:=True)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", Width:=125, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")

        ' The exchange column is always added so that the query's Bill_Exchange_amt field has a
        ' matching column. It is visible only when Installed_Business_Type is MetalShop; otherwise
        ' it is hidden at width 0.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", Width:=0, Hide:=True, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        End If

        MyRep.Add("Bill_vat_Amt", "GST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("SGST", "SGST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("CGST", "CGST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("IGST", "IGST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", Width:=70, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", Width:=70, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")

        MyRep.Add("Bill_Void_Qty", "Void Qty", Width:=80, CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Void_Amt", "Void Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")


        ' Selling and purchase totals are hidden, yet they remain in the layout alongside the
        ' visible profit columns.
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", Width:=80, Hide:=True, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", Width:=80, Hide:=True, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        ' Profit % is the only value column added without CalCulate:="Sum".
        MyRep.Add("Bill_Profit_Perc", "Profit %", Width:=80, Format:="#,##,##,###.00", TextAlign:="R")

        ' Json is ByRef. A caller that passes a non-empty string gets it replaced by the exported
        ' column definitions, while an empty Json is left unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Builds the same Int summary as the total query but splits it by calendar month. Unlike the
    ''' other builders, it also honours Drill_Down_Report_Query as an extra WHERE condition.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_InterMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)

        Sql = "Select "
        ' Month and year are selected separately and both grouped on, so the same month in two
        ' different years produces two separate rows.
        Sql += " Month(bill_Date) As Month_Bill_Date"
        Sql += ", Year(bill_Date) As Year_Bill_Date"
        ' Min(bill_Date) gives each month row a real date to display. For example, bills on the
        ' 5th and 20th of one month yield that month's 5th, which the layout formats as month and
        ' year.
        Sql += ", Min(bill_Date) As Bill_Date"
        Sql += ", Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"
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
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql += " from " & TmpSqlTable

        Sql_Where = " where "
        ' The drill-down condition is added first, so it is the only one that can take " where ".
        ' For example, drill-down "Int_Code = 7" with book type 2 gives " where Int_Code = 7 and
        ' Bill_Book_Type = 2".
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' Because Sql_Where is checked here instead of a literal " where ", the book filter chains
        ' correctly whether or not a drill-down condition came before it.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        Sql += " Group by "
        Sql += " Int_Code"
        Sql += ", Int_Id"
        ' Grouping by Month and Year as well as the Int fields means each row covers one Int in
        ' one calendar month.
        Sql += ", Int_Name,Month(bill_Date),Year(bill_Date)"

        Return Sql
    End Function

    ''' <summary>
    ''' Registers the grid columns for the monthly Int query. The keys Month_Bill_Date,
    ''' Year_Bill_Date and Bill_Date must match that query's aliases.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_InterMonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        ' The numeric month and year columns are hidden at width 0. The visible month comes from
        ' Bill_Date formatted as "MMMM yyyy".
        MyRep.Add("Month_Bill_Date", "Month", Width:=0, Hide:=True, TextAlign:="L", Solid:=True)
        MyRep.Add("Year_Bill_Date", "Year", Width:=0, Hide:=True, TextAlign:="L", Solid:=True)
        MyRep.Add("Bill_Date", "Month", Width:=110, Format:="MMMM yyyy", TextAlign:="L", Solid:=True)

        MyRep.Add("Int_Code", "InterCode", Width:=0, Hide:=True, TextAlign:="L", Movable:=False, Solid:=False)
        MyRep.Add("Int_Id", "Inter Id", Width:=80, TextAlign:="L")
        MyRep.Add("Int_Name", "Inter Name", Width:=250, TextAlign:="L", Solid:=True)

        MyRep.Add("Bill_Qty", "Qty", Width:=100, CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", Width:=100, CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", Width:=125, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R", GrandCompute:=True)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", Width:=125, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")

        ' As in the total layout, the exchange column is always present and is visible only for
        ' MetalShop.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", Width:=0, Hide:=True, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        End If

        MyRep.Add("Bill_vat_Amt", "GST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("SGST", "SGST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("CGST", "CGST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("IGST", "IGST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", Width:=70, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", Width:=70, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")

        MyRep.Add("Bill_Void_Qty", "Void Qty", Width:=80, CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Void_Amt", "Void Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", Width:=80, Hide:=True, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", Width:=80, Hide:=True, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", Width:=80, Format:="#,##,##,###.00", TextAlign:="R")

        ' Same Json handling as the other layout subs: the exported columns are written back only
        ' when Json is non-empty.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Builds the per-Floor total query: one row for each Floor_Code/Floor_Id/Floor_Name
    ''' combination, with the same sums and profit percentage as the Int query.
    ''' Drill_Down_Report_Query is not read here.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_FloorSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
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
        Sql += ", Sum(GST) As Bill_vat_Amt"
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
        ' The profit percentage follows the same rule as the Int queries: when the
        ' Profit_Report_Query base sums to 0, the divisor becomes 1.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql += " from " & TmpSqlTable

        Sql_Where = " where "
        ' Only the book type and Def_Filter can restrict rows here. The connector logic is the
        ' same as in the Int total query.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        ' The Floor fields are the only non-aggregated SELECT columns, so they alone form the
        ' grouping.
        Sql += " Group by "
        Sql += " Floor_Code"
        Sql += ", Floor_Id"
        Sql += ", Floor_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Registers the grid columns for the per-Floor total query. The first three keys must match
    ''' the Floor aliases in Get_Report_Sales_ItemWise_FloorSum_Query.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_FloorSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        ' Floor_Code is hidden at width 0 and non-movable, in the same way Int_Code is in the Int
        ' layouts.
        MyRep.Add("Floor_Code", "FloorCode", Width:=0, Hide:=True, TextAlign:="L", Movable:=False, Solid:=False)
        MyRep.Add("Floor_Id", "Floor Id", Width:=80, TextAlign:="L")
        MyRep.Add("Floor_Name", "Floor Name", Width:=250, TextAlign:="L", Solid:=True)

        MyRep.Add("Bill_Qty", "Qty", Width:=100, CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", Width:=100, CalCulate:="Sum", TextAlign:="R")
        ' Unlike the two Int layouts, Item Amount is added here without GrandCompute:=True.
        MyRep.Add("Bill_Net_Amt", "Item Amount", Width:=125, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", Width:=125, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")

        ' The exchange column is again always added, so the Bill_Exchange_amt field has a column,
        ' and is shown only for MetalShop.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", Width:=0, Hide:=True, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        End If

        MyRep.Add("Bill_vat_Amt", "GST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("SGST", "SGST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("CGST", "CGST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("IGST", "IGST Amount", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", Width:=70, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", Width:=70, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")

        MyRep.Add("Bill_Void_Qty", "Void Qty", Width:=80, CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Void_Amt", "Void Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", Width:=80, Hide:=True, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", Width:=80, Hide:=True, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", Width:=100, Format:="#,##,##,###.00", CalCulate:="Sum", TextAlign:="R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", Width:=80, Format:="#,##,##,###.00", TextAlign:="R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Builds the Floor summary split by calendar month, with one row for each Floor in each month.
    ''' Like the Floor total query, it ignores Drill_Down_Report_Query.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_FloorMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql += " Floor_Code"
        ' The month and year aliases here are Month_Date and Year_Date, not the Month_Bill_Date
        ' and Year_Bill_Date used by the monthly Int query. Any layout for this query must use
        ' these keys.
        Sql += ", Month(Bill_Date)  Month_Date"
        Sql += ", Year(Bill_Date)  Year_Date"
        Sql += ", Floor_Id"
        Sql += ", Floor_Name"
        ' Min(Bill_Date) supplies each month row with the earliest bill date in that month for
        ' display.
        Sql += ", Min(Bill_Date) As Bill_Date"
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
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql += " from " & TmpSqlTable

        Sql_Where = " where "
        ' Only a positive book type and Def_Filter can restrict rows. With neither set, Sql_Where
        ' stays " where " but is never appended, so the query has no WHERE clause at all.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If

        Sql += " Group by "
        Sql += " Floor_Code"
        Sql += ", Floor_Id"
        Sql += ", Floor_Name"
        ' Month and year are grouped on together with the Floor fields, so each Floor gets a
        ' separate row for each calendar month of each year.
        Sql += ", Month(Bill_Date)"
        Sql += ", Year(Bill_Date)"

        Return Sql
    End Function
#End Region
End Module
