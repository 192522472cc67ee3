' Builds SQL for salesman quantity, sales agent and profit reports over a caller-supplied table,
' and registers matching column layouts on a Bp_Report. Each Get_..._Query has a Set_..._Columns
' partner that adds the same aliases. Query text accumulates in the shared Sql variable and is
' returned through the function name. The agent reports split each bill's net amount evenly across
' that bill's agent rows through a derived table joined back on bill number. The monthly and daily
' profit reports divide summed profit by a caller-supplied SQL expression. Every columns sub
' exports JSON into Json only when it arrives non-empty.
Imports ZendeNo

Partial Module Mod_WebService


    ''' <summary>
    ''' Totals quantity per salesman, split by Item_Meter_conf. The inner query puts summed bill_qty
    ''' in Total_Pcs for flag 0 and in Total_Meter for flag 1. The outer query adds these per
    ''' salesman. For example, 10 piece units and 4.5 metres give inner rows (10, 0) and (0, 4.5),
    ''' which combine into 10 and 4.5.
    ''' </summary>
    Function Get_Report_Sales_BillWise_SalesManSumDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer)

        Sql = "Select"
        Sql += " salesman_code"
        Sql += ", salesman_Id"
        Sql += ", salesman_name"

        ' The aliases depend on the business type. Apparel and HyperMarket use Total_Pcs and
        ' Total_Meter, Bakery_Sweets and MetalShop rename them Total_Units and Total_Kgs, and any
        ' other type selects only the salesman fields. The columns sub branches the same way, so
        ' the two must change together.
        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
            Sql += ", Sum(Total_Pcs) As Total_Pcs"
            Sql += ", sum(Total_Meter) As Total_Meter"
        ElseIf Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Or Installed_Business_Type = Relax_Business_Type.MetalShop Then
            Sql += ", Sum(Total_Pcs) As Total_Units"
            Sql += ", Sum(Total_Meter) As Total_Kgs"
        End If
        Sql += " from ("
        ' Item_Meter_conf is in the inner GROUP BY, which lets the CASE test it outside the
        ' aggregate. Flag values other than 0 and 1 add to neither total.
        Sql += " select salesman_code,salesman_Id,salesman_name,case When Item_Meter_conf=0 then sum(bill_qty) else 0 end as Total_Pcs,"

        Sql += " Case when Item_Meter_conf=1 then sum(bill_qty) else 0 end as Total_Meter"

        Sql += " from " & TmpSqlTable & " dtl"
        Sql += " where salesman_code<>0"
        ' The book filter applies before the inner grouping, so both quantity totals cover the
        ' chosen book type only.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql += " group by salesman_name,item_meter_conf,salesman_code,salesman_Id"

        ' The outer GROUP BY omits Item_Meter_conf, which merges each salesman's pieces row and
        ' metres row into one row.
        Sql += " )J  group by salesman_name,salesman_code,salesman_Id"

        Get_Report_Sales_BillWise_SalesManSumDtl_Query = Sql

    End Function
    ''' <summary>
    ''' The business-type branch mirrors the one in the query, so every field added here exists in
    ''' that query's result.
    ''' </summary>
    Sub Set_Report_Sales_BillWise_SalesManSumDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("salesman_code", "salesman_code", 0, True, "", "", "L", True, False, "")
        MyRep.Add("salesman_Id", "SMan Id", 80, False, "", "", "L", True, False, "")
        MyRep.Add("salesman_name", "Sales Man", 200, False, "", "", "L", True, False, "")

        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
            MyRep.Add("Total_Pcs", "Total Pcs", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "")
            MyRep.Add("Total_Meter", "Meters", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        ElseIf Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Or Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Total_Units", "Total Units", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "")
            MyRep.Add("Total_Kgs", "Total Kgs", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        End If

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' For each bill with agent rows, derived table j computes Bill_Net_amt divided by the number
    ''' of those rows. Total_Bill_Value sums the full net of every row for the agent, while
    ''' Agent_Contribution sums only the agent's share. A 900 bill with three agent rows therefore
    ''' adds 900 to each agent's bill value but 300 to each contribution.
    ''' </summary>
    Function Get_Report_Sales_BillWise_SalesAgentSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = " Select"
        Sql += " Agent_Code,Agent_Id, Agent_Name, Sum(Bill_Net_Amt) as Total_Bill_Value"
        Sql += ",Sum(Contribute_amt) As Agent_Contribution,sum(bill_comm_amt) As Comm_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " left outer join ("
        ' count(*) counts the bill's rows with a non-zero agent code, so the divisor is a row
        ' count, not a count of distinct agents.
        Sql += " select bill_No as Billno,((Bill_Net_amt)/count(*)) as Contribute_amt from " & TmpSqlTable & " where agent_code<>0"
        ' Bill_net_amt is in the GROUP BY so that it can be divided outside an aggregate.
        Sql += " group by bill_no ,bill_comm_amt,bill_net_amt"
        Sql += " )j on Billno=bill_no "
        Sql += " where Agent_Code <> 0"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        ' Comm_Amt sums bill_comm_amt over all of an agent's rows, and Agent_Id is grouped so that
        ' it can be selected.
        Sql += " Group by Agent_Code, Agent_Name,Agent_Id"

        Get_Report_Sales_BillWise_SalesAgentSum_Query = Sql

    End Function
    Sub Set_Report_Sales_BillWise_SalesAgentSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Agent_Code", "Agent_Code", 0, True, "", "", "L", True, False, "")
        MyRep.Add("Agent_Id", "Agent Id", 100, False, "", "", "L", True, False, "")
        MyRep.Add("Agent_Name", "Agent Name", 200, False, "", "", "L", True, False, "")
        MyRep.Add("Total_Bill_Value", "Total Bill Value ", 150, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("Agent_Contribution", "Agent Contribution", 150, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("Comm_Amt", "Commisn Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub
    ''' <summary>
    ''' This is the monthly form of the agent summary. It uses the same contribution split, adds
    ''' grouping by month and year, and takes min(bill_date) as each group's date.
    ''' </summary>
    Function Get_Report_Sales_BillWise_SalesAgentMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = " Select"
        Sql += " Min(Bill_date) as Bill_date,month(bill_date) as Month_Bill_Date,year(bill_date) as Year_Bill_Date,Agent_Code,Agent_Id, Agent_Name, Sum(Bill_Net_Amt) as Total_Bill_Value"
        Sql += ",Sum(Contribute_amt) As Agent_Contribution,sum(bill_comm_amt) As Comm_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " left outer join ("
        Sql += " select bill_No as Billno,((Bill_Net_amt)/count(*)) as Contribute_amt from " & TmpSqlTable & " where agent_code<>0"
        Sql += " group by bill_no ,bill_comm_amt,bill_net_amt"
        Sql += " )j on Billno=bill_no "
        Sql += " where Agent_Code <> 0"
        ' The agent filter has already opened the WHERE, so both optional conditions start with
        ' and.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " and " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql += " Group by Agent_Code, Agent_Name,Agent_Id,month(bill_date) ,year(bill_date) "

        Get_Report_Sales_BillWise_SalesAgentMonSum_Query = Sql

    End Function
    ''' <summary>
    ''' Month and Year get width 0 and the fourth argument True. Bill_date uses MMMM yyyy, so the
    ''' earliest date of each group is shown as a month name and year.
    ''' </summary>
    Sub Set_Report_Sales_BillWise_SalesAgentMonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "")
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "")
        MyRep.Add("Bill_date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "")
        MyRep.Add("Agent_Code", "Agent_Code", 0, True, "", "", "L", True, False, "")
        MyRep.Add("Agent_Id", "Agent Id", 100, False, "", "", "L", True, False, "")
        MyRep.Add("Agent_Name", "Agent Name", 200, False, "", "", "L", True, False, "")
        MyRep.Add("Total_Bill_Value", "Total Bill Value ", 150, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("Agent_Contribution", "Agent Contribution", 150, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("Comm_Amt", "Commisn Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub
    ''' <summary>
    ''' Lists every row with a non-zero agent and no grouping, showing that row's Contribute_Amt
    ''' beside the full bill amount and commission. A bill with three agent rows therefore appears
    ''' three times.
    ''' </summary>
    Function Get_Report_Sales_BillWise_SalesAgentDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select"
        Sql += " Agent_Code, Agent_Id,Agent_Name, Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt"
        Sql += ", Contribute_Amt,Bill_Comm_amt"
        Sql += ", Bill_Cust_Code, Bill_Paym_Type"
        Sql += ", Cash, Cheque, Credit, CreditCard, Coupon, DueBill, CreditNote, Coupon_Excess"
        Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt, Bill_Vat_Amt as GST,SGST As SGST,CGST As CGST,IGST As IGST"
        Sql += ", Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt"
        Sql += ", Cust_Id, Cust_Name"
        Sql += ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        Sql += ", Bill_Paym_Cash_Tender, Bill_Paym_Cash_Return, User_Id, Ctr_Code"
        Sql += " from " & TmpSqlTable
        Sql += " Left outer join ("
        Sql += " select bill_No as Billno,((Bill_Net_amt)/count(*)) as Contribute_amt from " & TmpSqlTable & " where agent_code<>0"
        Sql += " group by bill_no ,bill_comm_amt,bill_net_amt"
        Sql += " )j on Billno=bill_no "
        Sql += " where Agent_Code <> 0"
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " and " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Get_Report_Sales_BillWise_SalesAgentDtl_Query = Sql

    End Function


    ''' <summary>
    ''' Every first argument matches an alias of the detail query, including GST, which the query
    ''' takes from Bill_Vat_Amt.
    ''' </summary>
    Sub Set_Report_Sales_BillWise_SalesAgentDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Agent_Code", "Agent_Code", 0, True, "", "", "L", True, False, "")
        MyRep.Add("Agent_Id", "Agent Id", 80, False, "", "", "L", True, False, "")
        MyRep.Add("Agent_Name", "Agent Name", 200, False, "", "", "L", True, False, "")

        MyRep.Add("Bill_No", "Bill Number", 0, True, "", "", "", False, False, "")
        MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L", False, False, "")
        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "")
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Contribute_Amt", "Agent Contribution", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Comm_amt", "Comisn Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Paym_Type", "Payment Type", 70, False, "", "", "C", False, False, "")
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("DueBill", "DueBill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Coupon_Excess", "Excess Coupon", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer%", 70, False, "#0.00", "", "R", False, False, "")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")

        ' The redeem and exchange columns are always added. Only the width and the fourth argument
        ' change with the loyalty module and the MetalShop business type.
        If Inst_Module_Loyalty Then
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        Else
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "")
        End If

        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "")
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "")
        MyRep.Add("Bill_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "")
        MyRep.Add("Bill_Paym_Cash_Tender", "Cash Recd", 100, False, "#,##,##,###.00", "", "R", False, False, "")
        MyRep.Add("Bill_Paym_Cash_Return", "Balance Return", 100, False, "#,##,##,###.00", "", "R", False, False, "")
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "")
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "")
        MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub
    ''' <summary>
    ''' Profit_Report_Query is inserted inside Sum(...) as the percentage base, so it must be an
    ''' expression that is valid for each row. A zero base divides by 1. For example, profit 2000
    ''' over a base summing to 40000 gives 5.
    ''' </summary>
    Function Get_Report_Sales_BillWise_ProfitMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Profit_Report_Query As String)

        Sql = "Select"
        Sql += " month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date, Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Net_Amt - Bill_Vat_Amt) As AmtWithout_Tax"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql += " from " & TmpSqlTable
        ' Only the book type filters this query. Without it there is no WHERE and every row of the
        ' table is grouped.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ' Produces one row per calendar month, and min(Bill_Date) supplies the date that the
        ' columns sub formats as MMMM yyyy.
        Sql += " Group by month(Bill_Date), year(Bill_Date)"
        Get_Report_Sales_BillWise_ProfitMonSum_Query = Sql

    End Function
    Sub Set_Report_Sales_BillWise_ProfitMonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "")
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "")
        MyRep.Add("Bill_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "")
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("AmtWithout_Tax", "Without Tax", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub
    ''' <summary>
    ''' This is the daily form of the profit summary, with the same caller-supplied percentage base
    ''' and one row per distinct Bill_Date value.
    ''' </summary>
    Function Get_Report_Sales_BillWise_ProfitDailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Profit_Report_Query As String)

        Sql = "Select"
        Sql += " Bill_Date, Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Net_Amt - Bill_Vat_Amt) As AmtWithout_Tax"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
        End If
        ' Neither filter is guaranteed. The book clause opens with where when no drill-down
        ' condition was written and with and otherwise; when both are absent the query has no
        ' WHERE.
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql += " where "
            Else
                Sql += " and "
            End If
            Sql += " Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Sql += " Group by Bill_Date"
        Get_Report_Sales_BillWise_ProfitDailySum_Query = Sql

    End Function
    Sub Set_Report_Sales_BillWise_ProfitDailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "")
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("AmtWithout_Tax", "Without Tax", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub
    ''' <summary>
    ''' Lists profit bill by bill without aggregation. Bill_Profit_Perc comes as stored, and
    ''' AmtWithout_Tax is net minus tax for each row.
    ''' </summary>
    Function Get_Report_Sales_BillWise_ProfitDetail_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Profit_Report_Query As String)
        Sql = "Select"
        Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt"
        Sql += ", Bill_Net_Amt - Bill_Vat_Amt As AmtWithout_Tax"
        Sql += ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Time, User_Id, Ctr_Code, Bill_Cust_Code"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
        End If
        ' This uses the same where/and choice as the daily summary, so any combination of the two
        ' filters yields valid SQL.
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql += " where "
            Else
                Sql += " and "
            End If
            Sql += " Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Get_Report_Sales_BillWise_ProfitDetail_Query = Sql
    End Function
    ''' <summary>
    ''' Bill_No and Bill_Cust_Code get width 0 and the fourth argument True, which keeps both keys
    ''' in every row beside the visible Bill_Ref_No.
    ''' </summary>
    Sub Set_Report_Sales_BillWise_ProfitDetail_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Bill_No", "Bill Number", 0, True, "", "", "", False, False, "")
        MyRep.Add("Bill_Ref_No", "BillNo", 70, False, "", "", "L", False, False, "")
        MyRep.Add("Bill_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "")
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("AmtWithout_Tax", "Without Tax", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R", False, False, "")
        MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "")
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "")
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "")

        MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "")


        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub

End Module
