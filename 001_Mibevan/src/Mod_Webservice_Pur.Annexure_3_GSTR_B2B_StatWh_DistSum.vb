' Builds the SQL text and report column layouts for three reports: a GST B2B invoice listing drawn
' from sales tables, distributor stock and value summaries (overall and per month) read from a
' caller-named table, and an Annexure 3 column layout. Each Get_ function assembles its query in
' the shared Sql string and returns it. The matching Set_..._Columns routine registers columns on
' a ZendeNo.Bp_Report, and the column keys must equal that query's aliases. After adding columns,
' each Set_ routine replaces Json with MyRep.Export_Columns_2_Json unless Json came in empty.
' Wherever a setting picks Dist_Name or Dist_Payable_Name, the select list and grouping follow the
' same choice.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Module Mod_Webservice_Pur

    ''' <summary>
    ''' Adds the Annexure 3 columns in display order. The seller id and name fields depend on the
    ''' two settings, so the data behind the report must carry whichever fields the settings select.
    ''' </summary>
    Public Sub Set_Report_Purchase_Annexure_3_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Vat_Format As Integer)


        MyRep.Add("Purpose", "Purchased Purpose Of", 150, False, "", "", "", False)
        MyRep.Add("Schedule", "Schedule", 120, False, "", "", "", False)


        ' Cfg_Vat_Format 1 binds the seller id column to Dist_Tin_Number; any other value binds it
        ' to Dist_GST_Number.
        If Cfg_Vat_Format = 1 Then
            MyRep.Add("Dist_Tin_Number", "Seller TIN", 120, False, "", "", "L", False)
        Else
            MyRep.Add("Dist_GST_Number", "Seller GSTIN", 120, False, "", "", "L", False)
        End If

        ' Display type 0 shows Dist_Name; any other value shows Dist_Payable_Name under the same
        ' heading.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Name Of Seller", 250, False, "", "", "L", False, False, "", 0, True)
        Else
            MyRep.Add("Dist_Payable_Name", "Name Of Seller", 250, False, "", "", "L", False, False, "", 0, True)
        End If

        MyRep.Add("Purc_Inv_no", "Invoice No", 80)
        MyRep.Add("Purc_Inv_Dt", "Invoice Date", 80, False, "dd/MM/yyyy")
        MyRep.Add("Item_commodity", "Commodity Code", 80)
        ' Purchase value and tax paid carry a Sum aggregate and so total in the report; the tax
        ' rate column is formatted but not totalled.
        MyRep.Add("Amount", "Purchase Value", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Purc_Vat_Perc", "Tax Rate", 80, Format:="#0.00", align:="R")
        MyRep.Add("tax", "Vat Paid", 80, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")


        ' An empty Json, or Nothing (which VB compares equal to ""), means no export. Any other
        ' value only acts as a signal and is overwritten with the column JSON.
        If Json = "" Then Exit Sub
        Json = MyRep.Export_Columns_2_Json

    End Sub


    ''' <summary>
    ''' Returns a query listing sales invoices to customers that have a GST number. It gives one row
    ''' per invoice, tax rate and commodity group, with the taxable value and the GST split.
    ''' </summary>
    Public Function Get_Report_Purchase_GSTR_B2B(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal Todt_Value As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)


        ' The invoice number combines the counter code and the reference number: counter 'C1' with
        ' ref 57 gives 'C1 / 57'.
        Sql = "select Ctr_code +' / '+Convert(varchar(55),Bill_Ref_No)  As Bill_Ref_No"
        Sql = Sql + ", Isnull(Cust_Name, '') as Cust_Name"
        Sql = Sql + ", Cust_Gst_Number"
        Sql = Sql + ", Dtl.Bill_No"
        Sql = Sql + ", Head.Bill_Date As Bill_Date"
        Sql = Sql + ", Head.Bill_Net_Amt As Bill_Amt"
        Sql = Sql + ", Bill_Vat_Perc"
        ' Amount is the taxable value: the summed basic amount less each component whose marker
        ' appears in the invoice formula's Calc_formula text. For a line with basic 1000, an item
        ' discount of 50 under <<2>> and VAT of 90 where calc row 4 is part of rate, Amount is
        ' 1000 - 50 - 90 = 860.
        Sql = Sql + ", sum(Dtl.Bill_Basic_Amt)"
        Sql = Sql + "+ sum(case when charindex('<<2>>',Calc_formula) <> 0 then -Dtl.Bill_Item_Disc_Amt else 0 end)"
        Sql = Sql + "+ Sum(case when charindex('<<3>>',Calc_formula) <> 0 then -Dtl.Bill_Cash_Disc1_Amt else 0 end)"
        Sql = Sql + "+ sum(case when charindex('<<18>>',Calc_formula) <> 0 then -Dtl.Bill_Item_Disc2_Amt else 0 end)"
        Sql = Sql + "+ sum(case when charindex('<<19>>',Calc_formula) <> 0 then -Dtl.Bill_Cash_Disc2_Amt else 0 end)"
        ' Additional cess and cess are taken out only when three conditions hold: their marker is
        ' absent from the formula, the matching config row is part of rate, and it is not added
        ' tax. A missing config row leaves the condition unmet, so nothing is subtracted.
        Sql = Sql + "+ sum(case when charindex('<<16>>',Calc_formula) = 0 and adcess.Calc_PartOfRate <> 0 and adcess.Calc_AddTax = 0 then -adcess.Bill_Cess_Rate else 0 end)"
        Sql = Sql + "+ sum(case when charindex('<<22>>',Calc_formula) = 0 and cess.Calc_PartOfRate <> 0 and cess.Calc_AddTax = 0 then -cess.bill_Cess_Amt else 0 end)"
        Sql = Sql + "+ sum(case when charindex('<<AMOUNT-WITHOUTLEVY>>',Calc_formula) <> 0 then -Dtl.Bill_Levy_Amt else 0 end)"
        ' A null Calc_PartOfRate from an absent calc row 4 fails the <> 0 test, so the VAT stays
        ' in the amount.
        Sql = Sql + "+ case when calc.Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end Amount"
        ' Bill_Type 2 reports the whole VAT as IGST, and Bill_Type 1 reports the SGST and CGST
        ' columns. Any other type shows 0 in all three.
        Sql = Sql + ", Case when Bill_type=2 then Sum(Dtl.Bill_Vat_Amt) else 0 end IGST"
        Sql = Sql + ", Case when Bill_Type=1 then Sum(Bill_Sgst_Amt) else 0 end As SGST"
        Sql = Sql + ", Case when Bill_Type=1 then Sum(Bill_cgst_Amt) else 0 end As CGST"
        Sql = Sql + ", sum(dtl.Bill_Cess_Amt ) as Cess_Amt"
        ' Place of supply reads as the state code and name: 32 with 'Kerala' gives '32-Kerala'. A
        ' customer without a matching state gives null.
        Sql = Sql + ", Cast(State_code As Varchar(5))+'-'+State_Name as State_Name"
        Sql = Sql + ", 'N' As Reverse_charge"
        Sql = Sql + ", 'Regular' As Invoice_Type"
        Sql = Sql + ", '' As ECommerce_GST_No"
        Sql = Sql + " From Tran_Sales_Dtl Dtl with (nolock)"
        Sql = Sql + " Inner join Mast_item on Item_code=Bill_Item_code"
        Sql = Sql + " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
        Sql = Sql + " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.Bill_Cust_Code"
        Sql = Sql + " Left outer join Mast_State on State_code=cust_State_code"
        ' Calc row 4 of the line's formula drives the VAT test in Amount; the left join keeps
        ' lines without such a row.
        Sql = Sql + " left outer join Mast_calc_config calc with (nolock) on calc_formula_no = Bill_formula_id and Calc_No = 4"
        ' The adcess and cess subqueries re-read each detail line joined to its formula's row 16
        ' or row 22. Matching on Bill_No and Bill_Sno pairs each line with its own config row.
        Sql = Sql + " inner join ( "
        Sql = Sql + " Select Bill_No, Bill_Sno, Bill_Cess_Rate, Calc_PartOfRate, Calc_AddTax from tran_sales_dtl with (nolock) "
        Sql = Sql + " left outer join Mast_calc_config with (nolock) on calc_formula_no = bill_Formula_Id and Calc_No = 16 "
        Sql = Sql + "  ) adcess on adcess.bill_No = dtl.bill_No and adcess.bill_Sno = dtl.bill_Sno "
        Sql = Sql + " inner join ( "
        Sql = Sql + "  Select Bill_No, Bill_Sno, Bill_Cess_Amt, Calc_PartOfRate, Calc_AddTax from Tran_Sales_Dtl with (nolock)  "
        Sql = Sql + " left outer join Mast_calc_config with (nolock) on calc_formula_no = Bill_Formula_Id and Calc_No = 22  "
        Sql = Sql + "  ) cess on cess.Bill_No = dtl.Bill_No and cess.Bill_Sno = dtl.Bill_Sno  "

        ' Equal dates produce an equality test; different dates produce a between range that
        ' includes both ends.
        If Fromdt_Value <> Todt_Value Then
            Sql = Sql & " where Bill_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(Todt_Value) & "'"
        Else
            Sql = Sql & " where Bill_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        ' Only customers whose GST number is longer than 6 characters are listed; a null number
        ' also fails this test.
        Sql = Sql + " and len(cust_Gst_number)>6"
        Sql = Sql + " and Bill_Status = 1 and Bill_Book_Type = 1"
        ' The company condition is whatever Get_MCL_Filt returns for Head.Bill_Comp and
        ' Prop_Multiple_Company_Code, appended as is.
        Sql = Sql + Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' Item_commodity is grouped but not selected. An invoice with two commodities at one rate
        ' therefore gives two rows, each repeating the invoice's Bill_Amt.
        Sql = Sql + " group by"
        Sql = Sql + " isnull(Cust_Name, '')"
        Sql = Sql + ", calc.Calc_formula"
        Sql = Sql + ", calc.Calc_PartOfRate"
        Sql = Sql + ", Dtl.Bill_No"
        Sql = Sql + ", Head.Bill_Ref_No"
        Sql = Sql + ", Head.Bill_Date"
        Sql = Sql + ", Bill_Vat_Perc"
        Sql = Sql + ", Item_commodity"
        Sql = Sql + ", Cust_Gst_Number"
        Sql = Sql + ", Head.Ctr_code"
        Sql = Sql + ", Head.Bill_Net_Amt"
        Sql = Sql + ", Bill_Type"
        Sql = Sql + ", State_code"
        Sql = Sql + ", State_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Column keys match the aliases returned by Get_Report_Purchase_GSTR_B2B.
    ''' </summary>
    Public Sub Set_Report_Purchase_GSTR_B2B_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Bill_Ref_No", "Invoice No", 120)
        MyRep.Add("Cust_Name", "Receiver Name", 250)
        MyRep.Add("Cust_Gst_Number", "GSTIN Of Recipient", 250)
        MyRep.Add("Bill_Date", "Invoice Date", 80, False, "dd/MM/yyyy")
        MyRep.Add("Bill_Amt", "Invoice Value", 100, Format:="#,##,##,###.00", Aggregate:="Sum", align:="R")
        ' Only the alignment is set for the tax rate, by position. Cess_Amt further down gets
        ' neither a format nor a total.
        MyRep.Add("Bill_Vat_Perc", "Rate of Tax", 80, , , , "R")
        MyRep.Add("Amount", "Taxable Value", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("IGST", "IGST", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("SGST", "SGST", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("CGST", "CGST", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Cess_Amt", "Cess Amount", 120)
        MyRep.Add("State_Name", "Place Of Supply", 150)
        MyRep.Add("Reverse_charge", "Reverse Charge", 100)
        MyRep.Add("Invoice_Type", "Invoice Type", 150)
        MyRep.Add("ECommerce_GST_No", "ECommerce GSTIN", 80)

        If Json = "" Then Exit Sub
        Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Returns a per-distributor summary over the caller's TmpSqlTable. It sums purchase, stock
    ''' transfer, sales, other movements, stock updates and closing figures. The table name is
    ''' placed in the SQL text exactly as given.
    ''' </summary>
    Public Function Get_Report_Purchase_StatWh_DistSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Sql = "Select"

        Sql = Sql + " Dist_code,Dist_Id"
        ' Display type 0 selects Dist_Name; any other value selects Dist_Payable_Name aliased as
        ' Dist_Name, so the report's column key stays the same.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql + ",Dist_Name"
        Else
            Sql = Sql + ",Dist_Payable_Name As Dist_Name"
        End If
        ' The Isnull around each Sum turns a distributor whose values are all null into 0.
        Sql = Sql + ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql + ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql + ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql = Sql + ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        Sql = Sql + ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql + ", Isnull(Sum(sales_value),0) as Sales_Value"
        ' Perc_Sales is the sales value as a percentage of the purchase value: 250 over 1000 gives
        ' 25.
        Sql = Sql + ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql = Sql + ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql = Sql + ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql = Sql + ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql + ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql + ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql + ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql + ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql + ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql = Sql + ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql + ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql = Sql + " From " & TmpSqlTable
        ' A positive Drill_Down_Report_Book_Type adds a Purc_Book_Type test. Here
        ' Drill_Down_Report_Query only picks the joining word (' where ' when empty, ' and '
        ' otherwise); its text is not added.
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql = Sql + " where "
            Else
                Sql = Sql + " and "
            End If
            Sql = Sql + " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        ' A non-empty Def_Filter is added after ' and '. The incoming sql_Where is replaced, but
        ' since it is ByVal the caller's copy is unchanged.
        If Def_Filter <> "" Then
            sql_Where = " and "
            Sql = Sql & sql_Where & Def_Filter
        End If

        ' The grouping repeats the name column chosen for the select list, so the select list and
        ' the group by always agree.
        Sql = Sql + " Group by Dist_Id, Dist_code"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql + ",Dist_Name"
        Else
            Sql = Sql + ",Dist_Payable_Name"
        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Keys match the aliases of Get_Report_Purchase_StatWh_DistSum_Query, including Closing_stock
    ''' with a lower-case s.
    ''' </summary>
    Public Sub Set_Report_Purchase_StatWh_DistSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Dist_code", "Dist_code", 0, True, , , , True)
        MyRep.Add("Dist_Id", "Dist Id", 80, , , , , True)
        MyRep.Add("Dist_Name", "Dist Name", 250)

        ' Quantity columns are set by position (aggregate, then alignment), and value columns
        ' mostly by name; both give summed, right-aligned columns.
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, , , "sum", "R", True)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, , "#,##,##,###.00", "Sum", "R", True, True)
        MyRep.Add("Sto_Stock", "Sto Qty", 100, , , "sum", "R")
        MyRep.Add("Sto_Value", "Sto Value", 140, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum", isTotalRowBackColor:=True)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, , , "Sum", "R")
        MyRep.Add("Sales_Value", "Sales On Cost Value", 160, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Perc_Sales", "%Of Sales", 100, , , , "R")
        MyRep.Add("Sti_Qty", "Sti Qty", 100, , , "Sum", "R")
        MyRep.Add("Sti_Value", "Sti Value", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, , , "Sum", "R")
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, , , "Sum", "R")
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, , , "Sum", "R")
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Closing_stock", "Closing Stock", 100, , , "Sum", "R")
        MyRep.Add("Closing_Value", "Closing Value", 140, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")

        If Json = "" Then Exit Sub
        Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Computes the same measures as the overall summary, also grouped by the month and year of
    ''' purchase_date, so each distributor gets one row per month that has data.
    ''' </summary>
    Public Function Get_Report_Purchase_StatWh_DistMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Sql = "Select"

        Sql = Sql + " Dist_code,Dist_Id"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql + ",Dist_Name"
        Else
            Sql = Sql + ",Dist_Payable_Name As Dist_Name"
        End If

        Sql = Sql + ", Month(purchase_date) as Month_Date"
        Sql = Sql + ", Year(purchase_date) as Year_Date"
        ' Min(Purchase_Date) supplies a real date inside each month for the Month column. Rows on
        ' the 3rd and the 12th of a month show the 3rd, formatted as month and year.
        Sql = Sql + ", Min(Purchase_Date) As Date"
        Sql = Sql + ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql = Sql + ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql = Sql + ", Isnull(Sum(Sto_Qty),0) as Sto_Stock"
        Sql = Sql + ", Isnull(Sum(Sto_Value),0) As Sto_Value"
        Sql = Sql + ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql = Sql + ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql = Sql + ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql = Sql + ", Isnull(Sum(Sti_Qty),0) as Sti_Qty"
        Sql = Sql + ", Isnull(Sum(Sti_Value),0) as Sti_Value"
        Sql = Sql + ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql = Sql + ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql = Sql + ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql = Sql + ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql = Sql + ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql = Sql + ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql = Sql + ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql = Sql + ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql = Sql + " From " & TmpSqlTable
        ' Where is always written. The book type test follows it, then Drill_Down_Report_Query and
        ' Def_Filter, each joined with and.
        Sql = Sql + " Where"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql + " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql + " and " & Drill_Down_Report_Query
        End If
        If Def_Filter <> "" Then
            sql_Where = " And "
            Sql = Sql & sql_Where & Def_Filter
        End If

        ' Grouping by both month and year keeps the same month of different years apart.
        Sql = Sql + " Group by Dist_Id, Dist_code,Month(purchase_date),Year(purchase_date)"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql + ",Dist_Name"
        Else
            Sql = Sql + ",Dist_Payable_Name"
        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Month_Date and Year_Date are added at width 0 beside the formatted Date column; all keys
    ''' match the monthly query's aliases.
    ''' </summary>
    Public Sub Set_Report_Purchase_StatWh_DistMonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Dist_code", "Dist_code", 0, True, , , , True)
        MyRep.Add("Dist_Id", "Dist Id", 80, , , , , True)
        MyRep.Add("Dist_Name", "Distributor Name", 200, , , , , True)

        MyRep.Add("Month_Date", "Month_Date", 0, True, , , , True)
        MyRep.Add("Year_Date", "Year_Date", 0, True, , , , True)
        MyRep.Add("Date", "Month", 110, , "MMMM yyyy", , , True)

        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, , , "Sum", "R")
        MyRep.Add("Purchase_Value", "Purchase Value", 140, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum", IsTotalRowBackColor:=True)
        MyRep.Add("Sto_Stock", "Sto Qty", 100, , , "sum", "R")
        MyRep.Add("Sto_Value", "Sto Value", 140, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum", IsTotalRowBackColor:=True)
        ' Sold and closing quantities use the whole-number format #0, while the other-inward and
        ' other-outward quantities use the two-decimal money format.
        MyRep.Add("Sold_Stock", "Sales Qty", 100, Format:="#0", align:="R", Aggregate:="Sum")
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Perc_Sales", "%Of Sales", 100, , , , "R")
        MyRep.Add("Sti_Qty", "Sti Qty", 100, , , "Sum", "R")
        MyRep.Add("Sti_Value", "Sti Value", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, , , "Sum", "R")
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")
        MyRep.Add("Closing_stock", "Closing Stock", 100, Format:="#0", align:="R", Aggregate:="Sum")
        MyRep.Add("Closing_Value", "Closing Value", 130, Format:="#,##,##,###.00", align:="R", Aggregate:="Sum")

        ' Follows the same Json rule as the other column routines: an empty value means no export.
        If Json = "" Then Exit Sub
        Json = MyRep.Export_Columns_2_Json

    End Sub
End Module
