' Builds grouped purchase summaries from a prepared table whose name the caller passes. The
' groupings are per minor group, per inter group, per major group and month, and per minor group
' and month. Column layouts are provided for the first three. Each builder writes its text into
' the shared Sql variable, filters rows with a WHERE clause before the GROUP BY, and sums
' quantities, amounts and tax splits per group. Profit and ROI percentages are ratios of summed
' values, not averages of per-row percentages. Aliases chosen here, such as Addl_Cess_Amt, are the
' keys the column setters register, so renaming one means changing the matching setter.
Imports Newtonsoft.Json
Imports ZendeNo

Partial Module Mod_Webservice_Pur

#Region "ItemWise"

    ''' <summary>
    ''' Groups by minor code, id and name. The source table must provide those fields along with
    ''' every amount, tax, profit and taxable value field summed here. Only the book type and the
    ''' default filter narrow the rows.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdMinSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String)
        Sql = "Select "
        Sql &= " Min_Code"
        Sql &= ", Min_Id"
        Sql &= ", Min_Name"
        Sql &= ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql &= ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql &= ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql &= ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql &= ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql &= ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql &= ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql &= ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        ' The tax split totals keep their own names, so the source table must hold GST, SGST, CGST
        ' and IGST on each row.
        Sql &= ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql &= ", Sum(Purc_Cess_Amt) as Cess_Amt"
        ' The additional cess total is aliased Addl_Cess_Amt, the key the summary setters use,
        ' which differs from the AddlCess_Amt alias used by the detail reports.
        Sql &= ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql &= ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql &= ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql &= ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        ' Profit_Perc is total profit divided by total taxable sales, times 100: a profit of 50 on
        ' taxable sales of 200 gives 25. When taxable sales sum to zero, the divisor becomes 100
        ' and the result equals the summed profit, so a profit of 50 gives 50. If every
        ' Taxable_Sales_Value is NULL, the sum is NULL and so is the result.
        Sql &= ", sum(profit_amt * 100) / case when sum(Taxable_Sales_Value) = 0 then 100 else sum(Taxable_Sales_Value) end as Profit_Perc"
        ' ROI_Perc works the same way against taxable purchase value: a profit of 50 on purchases
        ' of 250 gives 20, and a zero purchase total again leaves the summed profit.
        Sql &= ", sum(profit_amt * 100) / case when sum(Taxable_purc_Value) = 0 then 100 else sum(Taxable_purc_Value) end as ROI_Perc"
        Sql &= " from " & TmpSqlTable
        ' Sql_Where starts as " where " and turns into " and " once a clause is written, so the
        ' default filter joins correctly whether or not the book clause came first.
        Sql_Where = " where "

        ' No drill-down clause is built here, so the book clause, when present, always opens the
        ' WHERE; a book type of zero or below skips it.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        ' Def_Filter must be a complete condition, and an empty string adds nothing.
        If Not (Def_Filter = "") Then Sql &= Sql_Where & Def_Filter

        ' The GROUP BY lists exactly the non-aggregated fields of the SELECT, so a plain field
        ' added above must be added here as well.
        Sql &= " Group by "
        Sql &= " Min_Code"
        Sql &= ", Min_Id"
        Sql &= ", Min_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Registers the minor summary layout, keyed by the aliases of the query above. The percentage
    ''' columns pass an empty aggregate where the amount columns pass "Sum".
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdMinsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Net_Amt", "Item Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Profit_Perc", "Profit %", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("ROI_Perc", "R.O.I %", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' The layout is exported into Json only when the caller passes a non-empty Json string,
        ' which is returned through the ByRef parameter.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Has the same shape and filter order as the minor summary, but groups by inter code, id and
    ''' name.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdIntSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String)
        Sql = "Select "
        Sql &= " Int_Code"
        Sql &= ", Int_Id"
        Sql &= ", Int_Name"
        Sql &= ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql &= ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql &= ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql &= ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql &= ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql &= ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql &= ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql &= ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql &= ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql &= ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql &= ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql &= ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql &= ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql &= ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        Sql &= ", sum(profit_amt * 100) / case when sum(Taxable_Sales_Value) = 0 then 100 else sum(Taxable_Sales_Value) end as Profit_Perc"
        Sql &= ", sum(profit_amt * 100) / case when sum(Taxable_purc_Value) = 0 then 100 else sum(Taxable_purc_Value) end as ROI_Perc"
        Sql &= " from " & TmpSqlTable
        Sql_Where = " where "

        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= " where Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Not (Def_Filter = "") Then Sql &= Sql_Where & Def_Filter

        Sql &= " Group by "
        Sql &= " Int_Code"
        Sql &= ", Int_Id"
        Sql &= ", Int_Name"

        Return Sql
    End Function

    Public Sub Set_Report_Purchase_ItemWise_ProdIntsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Int_Id", "Inter Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Int_Name", "Inter Name", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Net_Amt", "Item Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Profit_Perc", "Profit %", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("ROI_Perc", "R.O.I %", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Totals per major group per calendar month. Unlike the minor and inter summaries, this
    ''' builder also applies the drill-down condition, placed ahead of the book type.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdMajMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String)
        Sql = "Select "
        ' Both month and year are grouped on, so the same month in two different years forms two
        ' rows rather than one.
        Sql &= " Month(Purc_Date) As Month_Bill_Date"
        Sql &= ", Year(Purc_Date) As Year_Bill_Date"
        ' Min(Purc_Date) gives an actual date inside the group's month for display: purchases on
        ' the 5th and the 20th of one month yield a single row dated the 5th.
        Sql &= ", Min(Purc_Date) As Bill_Date"
        Sql &= ", Maj_Code"
        Sql &= ", Maj_Id"
        Sql &= ", Maj_Name"
        Sql &= ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql &= ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql &= ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql &= ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql &= ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql &= ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql &= ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql &= ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql &= ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql &= ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql &= ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql &= ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql &= ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql &= ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        Sql &= ", sum(profit_amt * 100) / case when sum(Taxable_Sales_Value) = 0 then 100 else sum(Taxable_Sales_Value) end as Profit_Perc"
        Sql &= ", sum(profit_amt * 100) / case when sum(Taxable_purc_Value) = 0 then 100 else sum(Taxable_purc_Value) end as ROI_Perc"
        Sql &= " from " & TmpSqlTable
        Sql_Where = " where "

        ' In VB, = String.Empty also treats Nothing as empty, so a Nothing drill-down query adds
        ' no clause.
        If Not (Drill_Down_Report_Query = String.Empty) Then
            Sql &= " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            ' Sql_Where carries the trailing space, so the book condition needs no leading space
            ' of its own.
            Sql &= Sql_Where & "Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Not (Def_Filter = "") Then Sql &= Sql_Where & Def_Filter

        Sql &= " Group by "
        Sql &= " Maj_Code"
        Sql &= ", Maj_Id"
        ' Month and year are repeated as expressions because the SELECT aliases cannot be
        ' referenced in the GROUP BY.
        Sql &= ", Maj_Name,Month(Purc_Date),Year(Purc_Date)"
        Return Sql
    End Function

    ''' <summary>
    ''' Month_Bill_Date and Year_Bill_Date are registered with width 0, like the code column, while
    ''' Bill_Date shows the month through the "MMMM yyyy" format, which gives the full month name
    ''' and a four-digit year.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdMajMonsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Date", "Month", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Net_Amt", "Item Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Addl_Cess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Profit_Perc", "Profit %", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("ROI_Perc", "R.O.I %", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Uses the same monthly grouping and filter order as the major version, applied to minor code,
    ''' id and name.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdMinMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String)
        Sql = "Select "
        Sql &= " Month(Purc_Date) As Month_Bill_Date"
        Sql &= ", Year(Purc_Date) As Year_Bill_Date"
        Sql &= ", Min(Purc_Date) As Bill_Date"
        Sql &= ", Min_Code"
        Sql &= ", Min_Id"
        Sql &= ", Min_Name"
        Sql &= ", Sum(Purc_Recd_Qty) as Purc_Recd_Qty"
        Sql &= ", Sum(Purc_Free_Qty) as Purc_Free_Qty"
        Sql &= ", Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql &= ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt"
        Sql &= ", Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt"
        Sql &= ", Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt"
        Sql &= ", Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt"
        Sql &= ", Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt"
        Sql &= ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql &= ", Sum(Purc_Cess_Amt) as Cess_Amt"
        Sql &= ", Sum(Purc_AddlCess_Amt) as Addl_Cess_Amt"
        Sql &= ", Sum(Purc_Tcs_Amt) as Purc_Tcs_Amt"
        Sql &= ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt"
        Sql &= ", Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        Sql &= ", sum(profit_amt * 100) / case when sum(Taxable_Sales_Value) = 0 then 100 else sum(Taxable_Sales_Value) end as Profit_Perc"
        Sql &= ", sum(profit_amt * 100) / case when sum(Taxable_purc_Value) = 0 then 100 else sum(Taxable_purc_Value) end as ROI_Perc"
        Sql &= " from " & TmpSqlTable
        Sql_Where = " where "

        If Not (Drill_Down_Report_Query = String.Empty) Then
            Sql &= " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= Sql_Where & "Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Not (Def_Filter = "") Then Sql &= Sql_Where & Def_Filter

        Sql &= " Group by "
        Sql &= " Min_Code"
        Sql &= ", Min_Id"
        ' Month and year are grouped on together with the minor fields, so each minor group gets
        ' one row per calendar month that has purchases.
        Sql &= ", Min_Name,Month(Purc_Date),Year(Purc_Date)"
        Return Sql
    End Function

#End Region

End Module
