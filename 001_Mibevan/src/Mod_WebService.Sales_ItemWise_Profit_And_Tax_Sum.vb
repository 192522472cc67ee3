' Builds the SQL text and the report column layouts for itemwise sales profit and GST tax reports.
' The MajSum, MinSum and IntSum query functions roll up a caller-supplied table (TmpSqlTable) by
' major, minor or inter group. The Taxsum and TaxDtl queries read Tran_Sales_Dtl and
' Tran_Sales_Head directly, filtered by bill date, status, book type and company. Each query
' function appends to Sql and returns it. Each Set_..._Columns sub registers on a
' ZendeNo.Bp_Report the result columns in display order, and exports that layout to JSON only when
' the caller passes a non-empty Json.
Partial Module Mod_WebService
    ''' <summary>
    ''' Lays out per-item detail rows: bill, item and counter fields, then amount, tax, cost and
    ''' profit columns that are each passed "Sum". Bill_Profit_Perc is the one column passed "Avg"
    ''' instead, since percentages from several rows do not add up to a meaningful total.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_Profit_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        With MyRep
            .Add("Bill_No", "Bill_No", 0, True)
            .Add("Bill_Date", "Bill Date", 80, , "dd/MM/yyyy")
            .Add("Bill_Ref_No", "Bill No", 70)
            .Add("Bill_Item_Code", "Item Code", 0, True)
            .Add("Item_Id", "Item Id")
            .Add("Item_Name", "Item Name", 300, , , , , True)
            .Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
            .Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Taxable_PurcAmt", "Purchase Amt", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")
            .Add("Ctr_Code", "Ctr", 60)
            ' Json is both the request flag and the output. An empty string skips the export and
            ' stays empty; any other value is replaced by the exported column JSON.
            If Json <> "" Then Json = .Export_Columns_2_Json
        End With
    End Sub

    ''' <summary>
    ''' Rolls TmpSqlTable up to one row per major group with summed quantity, net amount, GST,
    ''' purchase cost and profit, plus profit % and share of sales. Profit_Report_Query is pasted
    ''' inside Sum(...) as the base of the profit percentage, so it must be a column or expression
    ''' valid on TmpSqlTable. The incoming Sql_Where value is overwritten before it is read.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_Profit_MajSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Order_List As String, Profit_Report_Query As String)

        Sql = "Select "
        Sql += " Maj_code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit % is total profit × 100 divided by the total of the Profit_Report_Query
        ' expression. For example, profit 250 on a base of 1000 gives 25. When the base sums to 0,
        ' the divisor falls back to 1, so the row shows profit × 100 instead of failing on a zero
        ' divisor.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        ' The windowed Sum runs after grouping, so the inner Sum is the group's net sales and the
        ' outer Sum over() adds those across every group in the result. For example, a group with
        ' 300 out of 1200 gets 25.00. Multiplying by 100.00 keeps the division decimal even for an
        ' integer column before rounding to two places.
        Sql += ", Round((Sum(Bill_Net_Amt) * 100.00) / (Sum(Sum(Bill_Net_Amt)) over()), 2) as Cont_Perc"
        Sql += " from " & TmpSqlTable
        ' Sql_Where holds the connector for the next condition: it starts as " where " and becomes
        ' " and " once any condition is added, so the drill-down text, book type and Def_Filter
        ' can each be present or absent. For example, with no drill-down text, book type 3 and
        ' Def_Filter X, the tail is " where  Bill_Book_Type = 3 and X".
        Sql_Where = " where "
        ' The drill-down text goes in raw after a literal where, so it must be a complete
        ' condition on TmpSqlTable's columns.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' A book type of 0 or below adds no filter.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter
        ' The group keys must be exactly the three non-aggregated select columns, or SQL Server
        ' rejects the query.
        Sql += " Group by "
        Sql += " Maj_code"
        Sql += ", Maj_id"
        Sql += ", Maj_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' The first argument of each Add is an alias returned by the major rollup query, so renaming
    ''' an alias there needs the same rename here.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_Profit_MajSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        With MyRep
            .Add("Maj_code", "MajCode", 0, True)
            .Add("Maj_Id", "Maj Id")
            .Add("Maj_Name", "Major Name", 300, , , , , True)
            .Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
            .Add("Bill_Net_Amt", "Net Sales", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Taxable_PurcAmt", "Purchase Amt", 120, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")
            .Add("Cont_Perc", "% Of Sales", 100, , "#,##,##,###.00", "Sum", "R")
            If Json <> "" Then Json = .Export_Columns_2_Json
        End With
    End Sub

    ''' <summary>
    ''' Same shape as the major rollup but grouped by Min_code, Min_Id and Min_Name. The filter
    ''' chaining, profit % and share formulas are identical, so a change to one of the three rollups
    ''' usually belongs in all three.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_Profit_MinSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Order_List As String, Profit_Report_Query As String)

        Sql = "Select "
        Sql += " Min_code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql += ", Round((Sum(Bill_Net_Amt) * 100.00) / (Sum(Sum(Bill_Net_Amt)) over()), 2) as Cont_Perc"
        Sql += " from " & TmpSqlTable
        ' The connector reset and the drill-down, book type, Def_Filter order match the major
        ' rollup exactly.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter
        Sql += " Group by "
        Sql += " Min_code"
        Sql += ", Min_id"
        Sql += ", Min_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Mirrors the aliases of the minor rollup query in select order, with Bill_Profit_Perc
    ''' averaged and Cont_Perc summed like the major layout.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_Profit_MinSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        With MyRep
            .Add("Min_code", "MinCode", 0, True)
            .Add("Min_Id", "Minor Id")
            .Add("Min_Name", "Minor Name", 300, , , , , True)
            .Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
            .Add("Bill_Net_Amt", "Net Sales", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Taxable_PurcAmt", "Purchase Amt", 120, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")
            .Add("Cont_Perc", "% Of Sales", 100, , "#,##,##,###.00", "Sum", "R")
            If Json <> "" Then Json = .Export_Columns_2_Json
        End With
    End Sub

    ''' <summary>
    ''' Third rollup of the same kind, keyed on Int_code, Int_Id and Int_Name, with the same
    ''' profit-base fallback to 1 and the same share-of-total window.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_Profit_IntSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Order_List As String, Profit_Report_Query As String)

        Sql = "Select "
        Sql += " Int_code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql += ", Round((Sum(Bill_Net_Amt) * 100.00) / (Sum(Sum(Bill_Net_Amt)) over()), 2) as Cont_Perc"
        Sql += " from " & TmpSqlTable
        ' Each optional condition flips the connector to " and ", so the drill-down text must not
        ' start with its own where or and.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter
        Sql += " Group by "
        Sql += " Int_code"
        Sql += ", Int_id"
        Sql += ", Int_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Columns for the inter rollup; the code column gets width 0 and True, like the key columns of
    ''' the major and minor layouts.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_Profit_IntSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        With MyRep
            .Add("Int_code", "InterCode", 0, True)
            .Add("Int_Id", "Inter Id")
            .Add("Int_Name", "Inter Name", 300, , , , , True)
            .Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
            .Add("Bill_Net_Amt", "Net Sales", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Taxable_PurcAmt", "Purchase Amt", 120, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")
            .Add("Cont_Perc", "% Of Sales", 100, , "#,##,##,###.00", "sum", "R")
            If Json <> "" Then Json = .Export_Columns_2_Json
        End With
    End Sub

    ''' <summary>
    ''' Summarises posted sales by GST rate directly from the sales tables, without TmpSqlTable.
    ''' Rows are limited to the date range, Bill_Status = 1, an optional book type and the company
    ''' filter from Get_MCL_Filt. Each row gives the taxable value, the rate, total GST, the
    ''' SGST/CGST/IGST split and both cess totals.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_Taxsum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Prop_Multiple_Company_Code As Integer, Profit_Report_Query As String, FromDt_Value As Date, ToDt_value As Date)

        Sql = "select "
        ' Amount is the basic amount less each discount whose marker appears in Calc_formula. Cess
        ' is also subtracted for lines whose config row has Calc_PartOfRate non-zero and
        ' Calc_AddTax zero. GST is subtracted when calc has Calc_PartOfRate set. For example,
        ' basic 1180 with GST 180 and that flag set, and no markers or cess, gives 1000.
        Sql += " sum(Dtl.Bill_Basic_Amt)"
        ' charindex returns 0 when the marker is absent, so a discount is subtracted only for
        ' formulas containing its marker. Calc_formula can stand outside an aggregate here only
        ' because it is a group key.
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc2_Amt) else 0 end"
        Sql += "+ case when charindex('<<19>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc2_Amt) else 0 end"
        Sql += "+ case when charindex('<<24>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Exchange_amt) else 0 end"
        ' Unlike the discount terms, both cess tests sit inside the Sum because adcess and cess
        ' values are checked per detail line. They subtract only when their marker is missing from
        ' Calc_formula.
        Sql += "+ sum(case when charindex('<<16>>',Calc_formula) = 0 and adcess.Calc_PartOfRate <> 0 and adcess.Calc_AddTax = 0 then -adcess.Bill_Cess_Rate else 0 end)  " ' Additional_Cess
        Sql += "+ sum(case when charindex('<<22>>',Calc_formula) = 0 and cess.Calc_PartOfRate <> 0 and cess.Calc_AddTax = 0 then -cess.bill_Cess_Amt else 0 end) " ' Cess
        Sql += "+ case when calc.Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end Amount"
        Sql += ", Bill_Vat_Perc"
        Sql += ", Sum(Dtl.Bill_Vat_Amt) As GST"
        ' SGST and CGST are filled only for Bill_Type 1, and IGST only for Bill_Type 2. Bill_Type
        ' is a group key, so one row never mixes them, and any other type leaves all three at 0
        ' while GST still holds the total.
        Sql += ", Case when Bill_Type=1 then Sum(Bill_Sgst_Amt) else 0 end As SGST"
        Sql += ", Case when Bill_Type=1 then Sum(Bill_cgst_Amt) else 0 end As CGST"
        Sql += ", case when Bill_type=2 then Sum(Dtl.Bill_Vat_Amt) else 0 end IGST"
        Sql += ", Sum(Dtl.Bill_Cess_Amt) As Bill_Cess_Amt"
        ' Bill_AddlCess_Amt sums Dtl.Bill_cess_Rate, the same column the Amount expression
        ' subtracts through adcess.
        Sql += ", Sum(Dtl.Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
        ' calc is the config row with Calc_No 4 for the line's formula. As a left join, a line
        ' with no such row gets NULL Calc_PartOfRate, the CASE test fails and the GST term adds 0.
        Sql += " left outer join Mast_calc_config calc with (nolock) on calc_formula_no = Bill_formula_id and Calc_No = 4"
        ' The adcess and cess derived tables re-read Tran_Sales_Dtl with the config rows for
        ' Calc_No 16 and 22, matched back on Bill_No and Bill_Sno. Each detail line then carries
        ' its own Calc_PartOfRate and Calc_AddTax for each cess without clashing with calc.
        Sql += " inner join ( "
        Sql += " Select Bill_No, Bill_Sno, Bill_Cess_Rate, Calc_PartOfRate, Calc_AddTax from tran_sales_dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = bill_Formula_Id and Calc_No = 16 "
        Sql += " ) adcess on adcess.bill_No = Dtl.bill_No and adcess.bill_Sno = Dtl.bill_Sno "
        Sql += " inner join ( "
        Sql += " Select Bill_No, Bill_Sno, Bill_Cess_Amt, Calc_PartOfRate, Calc_AddTax from Tran_Sales_Dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Bill_Formula_Id and Calc_No = 22 "     ' Cess
        Sql += " ) cess on cess.Bill_No = Dtl.Bill_No and cess.Bill_Sno = Dtl.Bill_Sno    "
        ' Equal dates produce a single-day equality test; otherwise between includes both end
        ' dates. Both dates pass through Sql_Date_Text before being quoted.
        If FromDt_Value <> ToDt_value Then
            Sql += " where Head.Bill_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_value) & "'"
        Else
            Sql += " where Head.Bill_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        Sql += " and Bill_Status = 1"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and Head.Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        ' Get_MCL_Filt is given "and" as its connector because the where clause is already open at
        ' this point.
        Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' Calc_formula and calc.Calc_PartOfRate are grouped because the CASE tests use them
        ' outside Sum. The result has a row per rate, formula, Calc_PartOfRate and Bill_Type, so
        ' one rate can span several rows.
        Sql += " group by"
        Sql += " Bill_Vat_Perc"
        Sql += ", Calc_formula"
        Sql += ", calc.Calc_PartOfRate"
        Sql += ", Bill_Type"
        Return Sql
    End Function

    ''' <summary>
    ''' Bill_Vat_Perc is the one column without "Sum" and uses the #0.00 pattern, because a rate is
    ''' not added across rows.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_Taxsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        With MyRep
            .Add("Amount", "Taxable Value", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Vat_Perc", "Tax Rate", 80, , "#0.00", , "R")
            .Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R")
            If Json <> "" Then Json = .Export_Columns_2_Json
        End With
    End Sub

    ''' <summary>
    ''' Uses the same taxable-value and tax-split expressions as the Taxsum query, with the bill,
    ''' customer and reference fields added to both the select list and the group keys. Any change
    ''' to the Amount or tax terms should be made in both functions.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_TaxDtl_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Prop_Multiple_Company_Code As Integer, Profit_Report_Query As String, FromDt_Value As Date, ToDt_value As Date)
        Sql = "select "
        Sql += " Dtl.Bill_No"
        ' The isnull turns a missing customer from the left join into an empty name.
        ' Cust_Gst_Number has no such guard and can come back NULL.
        Sql += ", isnull(Cust_Name, '') as Cust_Name"
        Sql += ", Cust_Gst_Number As Gst_Number"
        ' The reference joins the payment type, the ref number converted to text, a slash and the
        ' counter code. For example, C, 125 and A1 give C125/A1.
        Sql += ", Head.Bill_Paym_Type + convert(varchar(10), Head.Bill_Ref_No) + '/' + Head.Ctr_Code Bill_Ref_No"
        Sql += ", Head.Bill_Date"
        Sql += ", sum(Dtl.Bill_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc2_Amt) else 0 end"
        Sql += "+ case when charindex('<<19>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc2_Amt) else 0 end"
        Sql += "+ case when charindex('<<24>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Exchange_amt) else 0 end"
        Sql += "+ sum(case when charindex('<<16>>',Calc_formula) = 0 and adcess.Calc_PartOfRate <> 0 and adcess.Calc_AddTax = 0 then -adcess.Bill_Cess_Rate else 0 end)  " ' Additional_Cess
        Sql += "+ sum(case when charindex('<<22>>',Calc_formula) = 0 and cess.Calc_PartOfRate <> 0 and cess.Calc_AddTax = 0 then -cess.bill_Cess_Amt else 0 end) " ' Cess
        Sql += "+ case when calc.Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end Amount"
        Sql += ", Bill_Vat_Perc"
        Sql += ", Sum(Dtl.Bill_Vat_Amt) As GST"
        Sql += ", Case when Bill_Type=1 then Sum(Bill_Sgst_Amt) else 0 end As SGST"
        Sql += ", Case when Bill_Type=1 then Sum(Bill_cgst_Amt) else 0 end As CGST"
        Sql += ", case when Bill_type=2 then Sum(Dtl.Bill_Vat_Amt) else 0 end IGST"
        Sql += ", Sum(Dtl.Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Dtl.Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
        Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.Bill_Cust_Code"
        Sql += " inner join ( "
        Sql += " Select Bill_No, Bill_Sno, Bill_Cess_Rate, Calc_PartOfRate, Calc_AddTax from tran_sales_dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = bill_Formula_Id and Calc_No = 16 "
        Sql += " ) adcess on adcess.bill_No = Dtl.bill_No and adcess.bill_Sno = Dtl.bill_Sno "
        Sql += " inner join ( "
        Sql += " Select Bill_No, Bill_Sno, Bill_Cess_Amt, Calc_PartOfRate, Calc_AddTax from Tran_Sales_Dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Bill_Formula_Id and Calc_No = 22 "     ' Cess
        Sql += " ) cess on cess.Bill_No = Dtl.Bill_No and cess.Bill_Sno = Dtl.Bill_Sno    "
        Sql += " left outer join Mast_calc_config calc with (nolock) on calc_formula_no = Bill_formula_id and Calc_No = 4"
        ' Same date rule as the Taxsum query: equal dates give an equality test, and different
        ' dates give an inclusive between.
        If FromDt_Value <> ToDt_value Then
            Sql += " where Head.Bill_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_value) & "'"
        Else
            Sql += " where Head.Bill_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        Sql += " and Bill_Status = 1"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and Head.Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " group by"
        ' The group key repeats the exact isnull expression from the select list, which the
        ' grouped select requires. It also keeps bills with a missing customer together under the
        ' empty name.
        Sql += " isnull(Cust_Name, '')"
        Sql += ", Cust_Gst_Number "
        Sql += ", Bill_Vat_Perc"
        Sql += ", Calc_formula"
        Sql += ", calc.Calc_PartOfRate"
        Sql += ", Dtl.Bill_No"
        Sql += ", Head.Bill_Ref_No"
        Sql += ", Head.Bill_Date"
        Sql += ", Head.Bill_Paym_Type"
        Sql += ", Head.Ctr_Code"
        Sql += ", Bill_Type"
        Return Sql
    End Function

    ''' <summary>
    ''' The columns of Get_Report_Sales_ItemWise_TaxDtl_Query: one row per bill and tax rate.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_TaxDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' Bill_No gets width 0 and True, unlike the other text columns. The rest follow the Taxsum
        ' layout with bill and customer fields in front, all passed "L".
        With MyRep
            .Add("Bill_No", "Bill No", 0, True, "", "", "L")
            .Add("Bill_Date", "Bill Date", 80, , "dd/MM/yyyy", , "L")
            .Add("Bill_Ref_No", "Bill Ref No", 100, , , , "L")
            .Add("Cust_Name", "Customer", 180, , , , "L")
            .Add("Gst_Number", "GST No", 120, , , , "L")
            .Add("Amount", "Taxable Value", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Vat_Perc", "Tax Rate", 80, , "#0.00", , "R")
            .Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R")
            .Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R")
            If Json <> "" Then Json = .Export_Columns_2_Json
        End With
    End Sub
End Module
