' Builds SQL Server query text for GST and VAT tax reports and sets up the matching column layouts
' on a Bp_Report. Each Get_Report_ function builds one statement by appending to Sql and returns
' it. The paired Set_ routine adds columns whose keys equal that statement's output aliases, so
' renaming an alias in one place means renaming it in the other. Every query keeps only rows with
' status 1 and book type 1 inside the date range, then adds the company filter from Get_MCL_Filt.
' Several queries decide whether a discount or the tax itself comes out of the basic amount from
' the Mast_Calc_Config row with calc_no 4 that matches the line's formula id.
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq.JToken
Imports Newtonsoft.Json.Serialization
Imports System.Web.HttpUtility
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports BpPrint
Imports VB = Microsoft.VisualBasic
Imports ZendeNo.Bp_Controls
Imports ZendeNo.Bp_Database

Partial Module Mod_Webservice_Pur
    ''' <summary>
    ''' Uses the same ten keys, captions and formats as Set_Report_Sales_Hsn_B2B_Summary_Columns
    ''' below, so a layout built here lines up with the columns that
    ''' Get_Report_Sales_Hsn_B2B_Summary returns.
    ''' </summary>
    Public Sub Set_Report_Sales_Hsn_Summary_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("HsnCode", "Hsn Code", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Vat_Perc", "Gst %", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' Amount columns carry "Sum" and right alignment, while the code and rate columns carry
        ' neither, since adding up HSN codes or GST percentages would be meaningless.
        MyRep.Add("Qty", "Item Quantity", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST_Amt", "GST Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST_Amt", "SGST Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST_Amt", "CGST Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST_Amt", "IGST Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Disc_Amt", "Disc Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Net_Amt", "Net Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Json works as an in/out flag: a caller that passes any non-empty string gets it replaced
        ' with the exported column definitions, and an empty string comes back unchanged without
        ' an export.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Totals B2B sales by HSN code and GST rate in two stages. The inner query also groups by
    ''' item, Calc_PartOfRate, Calc_AddTax and Bill_Type, because the CASE expressions that read
    ''' Calc_PartOfRate and Bill_Type sit outside the aggregates. The outer query then adds those
    ''' finer rows back together per HSN code and rate.
    ''' </summary>
    Public Function Get_Report_Sales_Hsn_B2B_Summary(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)


        Sql = "select HsnCode,Bill_Vat_Perc,Sum(Qty) as Qty,sum(Bill_Basic_Amt) As Bill_Basic_Amt,sum(Gst_Amt) As GST_Amt,Sum(SGST_Amt) as SGST_Amt,"
        Sql += "sum(CGST_Amt) as CGST_Amt,sum(IGST_Amt) as IGST_Amt,Sum(Bill_Disc_Amt) as Disc_Amt,Sum(Bill_Net_Amt) as Net_Amt"
        Sql += " from ("
        Sql += " select Item_Gst_Hsn as HSNCODE"
        Sql += ", Sum(Bill_Qty+Bill_Free_Qty) as Qty"
        Sql += ", Bill_Vat_Perc"
        Sql += ", sum(d.Bill_Basic_Amt) "
        Sql += "+ sum(case when charindex('<<2>>',Calc_formula) <> 0 then -D.Bill_Item_Disc_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<3>>',Calc_formula) <> 0 then -D.Bill_Cash_Disc1_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<18>>',Calc_formula) <> 0 then -D.Bill_Item_Disc2_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<19>>',Calc_formula) <> 0 then -D.Bill_Cash_Disc2_Amt else 0 end)"
        ' When Calc_PartOfRate is non-zero, the group's summed GST is taken out of the basic
        ' amount, so Basic Amt comes out net of tax. A NULL value from a missing config row leaves
        ' the basic amount as it is.
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(D.Bill_Vat_Amt) else 0 end as Bill_Basic_Amt "
        Sql += ",Sum(D.Bill_Vat_Amt) as GST_Amt"
        ' Bill_Type 2 puts the whole tax into IGST and zeroes SGST and CGST. Any other type
        ' reports the stored SGST and CGST split with IGST zero. Bill_Type is grouped in the inner
        ' query, so each inner row falls entirely into one of these cases.
        Sql += ",Case When Bill_type<>2 then Sum(Bill_Sgst_Amt) else 0 End as SGST_Amt"
        Sql += ",Case When Bill_type<>2 then Sum(Bill_cgst_Amt) else 0 End as CGST_Amt"
        Sql += ",Case When Bill_Type=2 then Sum(d.Bill_Vat_Amt)  Else 0 End as IGST_Amt"
        ' These tests are the exact opposite of the ones above, so each discount lands either in
        ' the basic deduction or in Disc_Amt. A line with no config row (Calc_Formula NULL) lists
        ' its discounts here.
        Sql += ", sum(case when charindex('<<2>>',isnull(Calc_formula,'')) = 0 then D.Bill_Item_Disc_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<18>>',isnull(Calc_formula,'')) = 0 then D.Bill_Item_Disc2_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<3>>',isnull(Calc_formula,'')) = 0 then D.Bill_Cash_Disc1_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<19>>',isnull(Calc_formula,'')) = 0 then D.Bill_Cash_Disc2_Amt else 0 end) as Bill_Disc_Amt"
        ' The net amount is summed straight from the detail lines and is not recomputed from the
        ' columns above.
        Sql += ",sum(d.Bill_Net_Amt) as Bill_Net_Amt"
        Sql += " From  Tran_Sales_Dtl D "
        Sql += " Inner join Tran_sales_Head H on H.Bill_No=D.Bill_No"
        Sql += " left outer join Mast_Calc_Config on Calc_Formula_no=Bill_Formula_Id and calc_no=4"
        Sql += " Inner join Mast_Item on Item_code=Bill_Item_code"
        ' The inner join with the length test keeps only customers whose GST number has more than
        ' six characters. Customers with a blank, short or NULL number drop out, which is what
        ' makes this summary B2B.
        Sql += " Inner join Mast_Customer on Bill_Cust_Code=Cust_Code and Len(Cust_Gst_Number)>6"
        ' The SQL ends with "And" here, so the date condition added next completes this WHERE
        ' clause.
        Sql += " Where Bill_Status=1 And Bill_Qty<>0 And"
        ' The dates go in as invariant yyyyMMdd HH:mm:ss text (Sql_Date_Text), which the database
        ' server reads the same whatever the client's culture. When both dates are equal, a
        ' plain equality test is used instead of BETWEEN.
        If Fromdt_Value <> TodtValue Then
            Sql = Sql + "  Bill_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "' "
        Else
            Sql = Sql + "  Bill_Date = '" & Sql_Date_Text(Fromdt_Value) & "' "
        End If
        Sql += " and Bill_Book_Type = 1"
        ' The Get_MCL_Filt fragment goes in before GROUP BY so it stays part of the inner WHERE
        ' clause, applied to the header's company column.
        Sql += Get_MCL_Filt("and", "H.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " Group by Item_Gst_Hsn,Bill_Vat_Perc,Item_code,Calc_PartOfRate,Calc_AddTax,Bill_Type"
        ' Because the derived table is aliased h, the outer query can only refer to the inner
        ' aliases such as hsncode and Bill_vat_Perc.
        Sql += " )h Group by hsncode,Bill_vat_Perc"
        Return Sql
    End Function
    Public Sub Set_Report_Sales_Hsn_B2B_Summary_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("HsnCode", "Hsn Code", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Vat_Perc", "Gst %", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Qty", "Item Quantity", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST_Amt", "GST Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST_Amt", "SGST Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST_Amt", "CGST Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST_Amt", "IGST Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Disc_Amt", "Disc Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Net_Amt", "Net Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Lists taxed sales returns to customers with a TIN longer than six characters, one row per
    ''' return, reference, date, rate, commodity and calc formula. Grouping by Calc_formula and
    ''' Calc_PartOfRate lets the CASE terms sit outside the sums, but a single return whose lines
    ''' use different formulas or rates comes out as several rows. Only the &lt;&lt;2&gt;&gt; and
    ''' &lt;&lt;3&gt;&gt; discounts are deducted here.
    ''' </summary>
    Public Function Get_Report_Purchase_Annexure_19(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)

        Sql = "select Cust_Tin_Number"
        Sql += ", isnull(Cust_Name, '') as Cust_Name"
        Sql += ", Dtl.SalRet_No "
        Sql += ", Salret_Ref_No"
        ' The return date is aliased Bill_Date because the column layout below expects that key.
        Sql += ", Head.SalRet_Date Bill_Date"
        Sql += ", Item_Commodity"
        Sql += ", sum(Dtl.SalRet_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Salret_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.salret_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.salret_Vat_Amt) else 0 end Amount"
        Sql += ", Salret_Vat_Perc"
        Sql += ", sum(Dtl.Salret_Vat_Amt) tax"
        ' Total_Amount repeats the Amount expression and adds the tax. Example: basic 500, item
        ' discount 25 under <<2>>, tax 45, Calc_PartOfRate 0 gives Amount 475 and Total_Amount
        ' 520.
        Sql += ",((sum(Dtl.salret_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.salret_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.salret_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.salret_Vat_Amt) else 0 end )+ (Sum(Dtl.salret_Vat_Amt))) as Total_Amount"
        Sql += " From Tran_Salesret_Dtl Dtl with (nolock)"
        Sql += " Inner join Mast_item on Item_code=salret_Item_code"
        Sql += " inner join Tran_Salesret_Head Head with (nolock) on Head.Salret_No = Dtl.Salret_No"
        ' Mast_Customer is a left join, but len(cust_tin_number)>6 in WHERE is not true for a NULL
        ' TIN, so returns without a matching customer are dropped anyway.
        Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.SalRet_Cust_Code"
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = salret_formula_id and Calc_No = 4"
        If Fromdt_Value <> TodtValue Then
            ' Salret_Vat_Perc > 0 keeps only taxed lines. The zero-rated lines go to Annexure 21
            ' instead.
            Sql = Sql + " where Salret_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "' and Dtl.Salret_Vat_Perc >0 and len(cust_tin_number)>6"
        Else
            Sql = Sql + " where Salret_Date = '" & Sql_Date_Text(Fromdt_Value) & "' and Dtl.Salret_Vat_Perc >0 and len(cust_tin_number)>6"
        End If
        Sql += " and SalRet_Status = 1 and SalRet_Book_Type = 1"
        Sql += Get_MCL_Filt("and", "Head.SalRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " group by"
        Sql += " isnull(Cust_Name, '')"
        Sql += ", Calc_formula"
        Sql += ", Calc_PartOfRate"
        Sql += ", Dtl.SalRet_No"
        Sql += ", Head.Salret_Ref_No"
        Sql += ", Head.Salret_Date"
        Sql += ", Salret_Vat_Perc"
        Sql += ", Item_commodity"
        Sql += ", Cust_Tin_Number"

        Return Sql
    End Function
    Public Sub Set_Report_Purchase_Annexure_19_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("Cust_Tin_Number", "Buyer Taxpayer Identification Number", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Name Of Buyer", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Salret_Ref_No", "Invoice No", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Date", "Invoice Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Commodity", "Commodity Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Amount", "Sale Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The rate uses #0.00 and has no Sum, so each row shows its own percentage and no total is
        ' built for it.
        MyRep.Add("Salret_Vat_Perc", "Rate Of Tax", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("tax", "Tax Charged", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Total_Amount", "Total Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Lists zero-rated sales and sales returns to customers with a TIN longer than six characters,
    ''' joined with UNION ALL. Amount is the plain sum of basic amounts with no discount or tax
    ''' adjustment. Returns keep a positive sign here and are told apart only by the TypeOfTrans
    ''' text.
    ''' </summary>
    Public Function Get_Report_Purchase_Annexure_21(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)

        Sql = "select Cust_Tin_Number"
        Sql += ", isnull(Cust_Name, '') as Cust_Name"
        ' These aliases, Bill_no, Invoice_No and Invoice_Date, name the columns of the whole
        ' union. The return branch has to list its columns in the same order and with compatible
        ' types, or the rows shift into the wrong columns.
        Sql += ", Dtl.Bill_No Bill_no"
        Sql += ", Bill_Ref_No Invoice_No"
        Sql += ", Head.Bill_Date Invoice_Date"
        Sql += ", Item_Commodity"
        Sql += ", sum(Dtl.Bill_Basic_Amt) Amount"
        Sql += ", 'Sales' as TypeOfTrans"
        Sql += ", 'Notification for seller' as ExcemptionType"
        Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
        Sql += " Inner join Mast_item on Item_code=Bill_Item_code"
        Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
        Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.Bill_Cust_Code"
        If Fromdt_Value <> TodtValue Then
            ' Dtl.Bill_Vat_Perc=0 limits the sales branch to zero-rated lines, and the length test
            ' on the TIN keeps only registered buyers.
            Sql = Sql + " where Bill_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "' and Dtl.Bill_Vat_Perc=0 and len(cust_tin_number)>6"
        Else
            Sql = Sql + " where Bill_Date = '" & Sql_Date_Text(Fromdt_Value) & "' and Dtl.Bill_Vat_Perc =0 and len(cust_tin_number)>6"
        End If
        Sql += " and Bill_Status = 1 and Bill_Book_Type = 1"
        Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " group by"
        Sql += " isnull(Cust_Name, '')"
        Sql += ", Dtl.Bill_No"
        Sql += ", Head.Bill_Ref_No"
        Sql += ", Head.Bill_Date"
        Sql += ", Item_commodity"
        Sql += ", Cust_Tin_Number"
        ' UNION ALL keeps every row from both branches without merging duplicates, so a sale and a
        ' return with identical values both appear.
        Sql += " Union All "
        Sql += " select Cust_Tin_Number"
        Sql += ", isnull(Cust_Name, '') as Cust_Name"
        Sql += ", Dtl.Salret_No Bill_No"
        Sql += ", Head.Salret_REf_No Invoice_No"
        Sql += ", Head.Salret_Date Invoice_Date"
        Sql += ", Item_Commodity"
        Sql += ", sum(Dtl.salret_Basic_Amt) as Amount"
        Sql += ", 'Sales Return' as TypeOfTrans"
        Sql += ", 'Notification for seller' as ExcemptionType"
        Sql += " From Tran_Salesret_Dtl Dtl with (nolock) Inner join Mast_item on Item_code=salret_Item_code "
        Sql += " inner join Tran_Salesret_Head Head with (nolock) on Head.Salret_No = Dtl.salret_No"
        Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.salret_Cust_Code "
        If Fromdt_Value <> TodtValue Then
            Sql = Sql + " where Salret_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "' and Dtl.Salret_Vat_Perc=0 and len(cust_tin_number)>6"
        Else
            Sql = Sql + " where salret_Date = '" & Sql_Date_Text(Fromdt_Value) & "' and Dtl.Salret_Vat_Perc =0 and len(cust_tin_number)>6"
        End If
        Sql += " and SalRet_Status = 1 and Salret_Book_Type=1 "
        ' The return branch adds its own company filter on the return header, because the WHERE
        ' clause of the first branch does not reach the second.
        Sql += Get_MCL_Filt("and", "Head.SalRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " group by isnull(Cust_Name, ''), Dtl.salret_no, "
        Sql += " Head.salret_Ref_No, Head.salret_Date, Item_commodity,cust_tin_number"

        Return Sql
    End Function
    Public Sub Set_Report_Purchase_Annexure_21_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("Cust_Tin_Number", "Buyer Taxpayer Identification Number", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Name Of Buyer", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' The keys here are the aliases from the first branch of the union, not the Salret column
        ' names used in the second.
        MyRep.Add("Invoice_No", "Invoice No", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Invoice_Date", "Invoice Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Commodity", "Commodity Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Amount", "Sale Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("TypeOfTrans", "Type Of Transaction", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ExcemptionType", "Excemption Type", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Totals sales and sales returns by date and tax rate for all customers, with no TIN test.
    ''' Return rows are multiplied by -1, so a report total over Amount or tax nets returns against
    ''' sales. A date and rate that have both sales and returns still produce two separate rows,
    ''' because UNION ALL does not merge them.
    ''' </summary>
    Public Function Get_Report_Purchase_Annexure_2(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)

        Sql = "select "
        Sql += " Head.Bill_Date"
        Sql += ", sum(Dtl.Bill_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end Amount"
        Sql += ", Bill_Vat_Perc"
        Sql += ", sum(Dtl.Bill_Vat_Amt) tax"
        ' Category is 'F' when the group collected any tax and 'E' when its summed tax is zero.
        ' Example: a group at 5% with 30 of tax gives 'F', and a 0% group gives 'E'.
        Sql += ", case when sum(Dtl.Bill_Vat_Amt) <> 0 then 'F' else 'E' end Category"
        Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
        Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.Bill_Cust_Code"
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Bill_formula_id and Calc_No = 4"
        If Fromdt_Value <> TodtValue Then
            Sql = Sql + " where Bill_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
        Else
            Sql = Sql + " where Bill_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        Sql += " and Bill_Status = 1 and Bill_Book_Type = 1"
        Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " group by"
        Sql += " Bill_Vat_Perc"
        Sql += ", Calc_formula"
        Sql += ", Calc_PartOfRate"
        Sql += ", Head.Bill_Date"
        ' The return branch has to keep the same column order as the sales branch, and
        ' Head.SalRet_Date ends up under the Bill_Date name from the first select.
        Sql += " union all"
        Sql += " select "
        Sql += " Head.SalRet_Date"
        ' Negating after the discount and tax adjustments flips the whole net value. Example: a
        ' return with basic 200, item discount 10 under <<2>>, Calc_PartOfRate 0 yields Amount
        ' -190.
        Sql += ", -1 * (sum(Dtl.SalRet_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.SalRet_Vat_Amt) else 0 end) Amount"
        Sql += ", SalRet_Vat_Perc"
        Sql += ", -1 * (sum(Dtl.SalRet_Vat_Amt)) tax"
        Sql += ", case when sum(Dtl.SalRet_Vat_Amt) <> 0 then 'F' else 'E' end Category"
        Sql += " From Tran_SalesRet_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_SalesRet_Head Head with (nolock) on Head.SalRet_No = Dtl.SalRet_No"
        Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.SalRet_Cust_Code"
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = SalRet_formula_id and Calc_No = 4"
        If Fromdt_Value <> TodtValue Then
            Sql = Sql + " where SalRet_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
        Else
            Sql = Sql + " where SalRet_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        ' Here the company filter is added before the status and book-type tests, while the sales
        ' branch adds it after them. Both are added to the same WHERE clause ahead of GROUP BY.
        Sql += Get_MCL_Filt("and", "Head.SalRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " and SalRet_Status = 1 and SalRet_Book_Type = 1"
        Sql += " group by"
        Sql += " SalRet_Vat_Perc"
        Sql += ", Calc_formula"
        Sql += ", Calc_PartOfRate"
        Sql += ", Head.SalRet_Date"
        Return Sql
    End Function
    Public Sub Set_Report_Purchase_Annexure_2_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Cfg_Dist_Name_Display_Type As Integer)
        ' Bill_Date here also labels the return rows, whose date column takes its name from the
        ' first branch of the union.
        MyRep.Add("Bill_Date", "Invoice Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Amount", "Sales Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Vat_Perc", "Tax Rate", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        ' Tax is summed like the sales value, so for a mixed date range the total shows VAT net of
        ' the negated return rows.
        MyRep.Add("tax", "Vat Collected", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' "C" is used for the single-letter category column, while the text and date columns use
        ' "L" and the amount columns use "R".
        MyRep.Add("Category", "Category", 80, False, "", "", "C", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
End Module
