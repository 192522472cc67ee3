' Builds SQL SELECT text for tax annexure reports and registers the matching report columns. Each
' Get_ function writes its query into a Sql variable declared outside these functions, so every
' call overwrites the same text before returning it. Each Set_ sub adds columns to a Bp_Report
' whose field names must equal the aliases the matching query returns, or the grid will find no
' data for them. The V3 purchase pair both take Cfg_Dist_Name_Display_Type, and both calls must
' get the same value so the chosen name column appears in the query and in the layout.
Partial Module Mod_Webservice_Pur

    ''' <summary>
    ''' Returns one row per bill, VAT rate, commodity and customer from the sales head and detail
    ''' tables. Rows are kept only for active bills of book type 1 with a positive VAT rate and a
    ''' TIN longer than six characters. Amounts are summed within each group.
    ''' </summary>
    Public Function Get_Report_Purchase_Annexure_15(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)
        Sql = "select Cust_Tin_Number"
        Sql += ", isnull(Cust_Name, '') as Cust_Name"
        Sql += ", Dtl.Bill_No "
        Sql += ", Bill_Ref_No"
        Sql += ", Head.Bill_Date"
        Sql += ", Item_Commodity"
        ' Amount starts from the summed basic amount and subtracts discounts or VAT according to
        ' the formula's config row. Example: basic 1000, item discount 50, cash discount 20,
        ' formula containing both '<<2>>' and '<<3>>', Calc_PartOfRate 0, gives 1000 - 50 - 20 =
        ' 930.
        Sql += ", sum(Dtl.Bill_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
        ' When the left join finds no config row, Calc_formula and Calc_PartOfRate are NULL. The
        ' CASE tests are then not true, so nothing is subtracted and Amount is the plain basic
        ' sum.
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end Amount"
        Sql += ", Bill_Vat_Perc"
        Sql += ", sum(Dtl.Bill_Vat_Amt) tax"
        ' Total_Amount repeats the Amount expression and adds the summed VAT. Continuing the
        ' example with VAT 46.50, the total is 976.50. If Calc_PartOfRate were nonzero, Amount
        ' would be 883.50 and the total 930.
        Sql += ",((sum(Dtl.Bill_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end )+ (Sum(Dtl.Bill_Vat_Amt))) as Total_Amount"
        Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
        Sql += " Inner join Mast_item on Item_code=Bill_Item_code"
        Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
        Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.Bill_Cust_Code"
        ' Calc_No = 4 sits in the ON clause rather than the WHERE clause, so bills without a
        ' matching config row stay in the result.
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Bill_formula_id and Calc_No = 4"
        ' Between is inclusive of both ends. Equal dates use a plain equality test. The dates are
        ' inserted as invariant yyyyMMdd HH:mm:ss text (Sql_Date_Text), which the database reads
        ' the same whatever the client's culture.
        If Fromdt_Value <> TodtValue Then
            ' len(cust_tin_number) is NULL for bills whose customer is not found, so this
            ' condition also drops those bills despite the left join.
            Sql = Sql & " where Bill_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "' and Dtl.Bill_Vat_Perc >0 and len(cust_tin_number)>6"
        Else
            Sql = Sql & " where Bill_Date = '" & Sql_Date_Text(Fromdt_Value) & "' and Dtl.Bill_Vat_Perc >0 and len(cust_tin_number)>6"
        End If
        Sql += " and Bill_Status = 1 and Bill_Book_Type = 1"

        ' The company restriction is appended straight after the WHERE conditions and before GROUP
        ' BY. The helper is given "and" as its connector, so its text must fit there.
        Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)

        ' Calc_formula and Calc_PartOfRate are used outside the aggregates in the SELECT, so they
        ' must stay in this list for the query to be valid.
        Sql += " group by"
        Sql += " isnull(Cust_Name, '')"
        Sql += ", Calc_formula"
        Sql += ", Calc_PartOfRate"
        Sql += ", Dtl.Bill_No"
        Sql += ", Head.Bill_Ref_No"
        Sql += ", Head.Bill_Date"
        Sql += ", Bill_Vat_Perc"
        Sql += ", Item_commodity"
        Sql += ", Cust_Tin_Number"

        Return Sql
    End Function

    ''' <summary>
    ''' Each Add call takes, in order, the query alias, caption, width, a flag, display format,
    ''' total type and alignment. "Sum" columns get a report total.
    ''' </summary>
    Public Sub Set_Report_Purchase_Annexure_15_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Cust_Tin_Number", "Buyer Taxpayer Identification Number", 250, False, "", "", "L")
        MyRep.Add("Cust_Name", "Name Of Buyer", 250, False, "", "", "L")
        MyRep.Add("Bill_Ref_No", "Invoice No", 120, False, "", "", "L")
        MyRep.Add("Bill_Date", "Invoice Date", 80, False, "dd/MM/yyyy", "", "L")
        MyRep.Add("Item_Commodity", "Commodity Code", 80, False, "", "", "L")
        MyRep.Add("Amount", "Sale Value", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Vat_Perc", "Rate Of Tax", 80, False, "#0.00", "", "R")
        MyRep.Add("tax", "Tax Charged", 80, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Total_Amount", "Total Value", 120, False, "#,##,##,###.00", "Sum", "R")
        ' Json is ByRef and is replaced only when the caller passes a non-empty string. An empty
        ' string means no JSON is wanted and it is left empty.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Returns one row per purchase detail line, with no grouping or ordering. GST figures come
    ''' from the stored detail amounts, and many return-format fields are filled with constants or
    ''' empty strings.
    ''' </summary>
    Public Function Get_Report_Purchase_Annexure_V3(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)
        Sql = "SElect Purc_Inv_Dt,Purc_Inv_No,"
        ' A setting of 0 selects Dist_Name and any other value selects Dist_Payable_Name. The
        ' columns sub applies the same test, so both must receive the same setting.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql & "Dist_Name"
        Else
            Sql = Sql & "Dist_Payable_Name"
        End If
        Sql = Sql & ",Dist_Gst_Number,State_Name as State,'G' as Goods,Item_Name,ITem_Gst_Hsn,"
        ' Purc_Taxable_cost is multiplied by the received quantity and keeps its own name as the
        ' alias. Example: 100 per unit times 3 gives 300 in the output column.
        Sql = Sql & " Purc_Recd_Qty,'UNIT' as UOM,purc_cost,(dtl.purc_item_Disc_amt+dtl.Purc_cash_disc1_amt+dtl.Purc_cash_disc2_amt) As Disc,Purc_Taxable_cost * Purc_Recd_Qty as Purc_Taxable_cost,"
        ' CGST and SGST rates are each half the stored rate, for example 18 becomes 9 and 9. These
        ' rate columns do not depend on dist_purc_type.
        Sql = Sql & " (purc_vat_Perc/2) as Cgst_Rate,purc_cgst_amt,(purc_vat_Perc/2) as Sgst_Rate,Purc_Sgst_Amt,case when dist_purc_type=2 then"
        ' IGST rate and amount are filled only when dist_purc_type is 2. For every other type they
        ' are 0.
        Sql = Sql & " purc_vat_Perc else 0 end  IGST_RAte, case when dist_purc_type=2 then dtl.Purc_Vat_Amt else 0 end as IGST_Amt,"
        Sql = Sql & " Purc_Cess_Perc as Cess_Rate,dtl.Purc_Cess_Amt as Cess_Amount,1 as Claim_type,Purc_Cgst_Amt as CGST_ITC_Claim_Amt,Purc_Sgst_Amt as SGsT_ITC_Claim_Amt,"
        Sql = Sql & " case when dist_purc_type=2 then dtl.Purc_Vat_Amt else 0 end as IGST_ITC_Claim_Amt,0 as Cess_ITC_Claim_Amt,'Y' as Bill_Of_Supply,'N' as REverse_charge,"
        Sql = Sql & " 'Nill Rated' As Nill_Rated,"
        Sql = Sql & " '' As Original_date,'' as Original_Number,'' As SGSTIn,'' As Advance_Payment,'' as Voucher_Number,'' As Adjusted_Amount,"
        ' With SQL Server's + operator, a NULL in either address part makes Supplier_Address NULL.
        Sql = Sql & " '' As Import_Goods,'' As Port_Code,'' As Number,'' as Entry_date,'333312121211' As GSTIn,Dist_Address_1+' ' +Dist_address_2 as Supplier_Address"
        Sql = Sql & " ,Dist_City as Supplier_city,State_Name As Supp_State,Purc_Ref_No as GRN_No,Purc_DAte As GRN_Date,Purc_Recd_Qty as Received_qty,"
        Sql = Sql & " 0 as REceipt_Amt,Case When purc_Status=0 Then 'Y' Else 'N' End As Cancelled from tran_purc_head head inner join tran_purc_Dtl dtl on dtl.purc_no=head.purc_no"
        Sql = Sql & " inner join mast_distributor on dist_code=Purc_Dist_code inner join mast_item on item_code=purc_Item_code"
        Sql = Sql & " left outer join Mast_State on State_code=Dist_State "
        ' When Cfg_Report_Date is 1 the range is applied to the invoice date. Otherwise it is
        ' applied to Purc_Date, the value shown as GRN_Date.
        If Fromdt_Value <> TodtValue Then
            If Cfg_Report_Date = 1 Then
                Sql = Sql & " where Purc_Inv_Dt between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
            Else
                Sql = Sql & " where Purc_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
            End If
        Else
            If Cfg_Report_Date = 1 Then
                Sql = Sql & " where Purc_Inv_Dt = '" & Sql_Date_Text(Fromdt_Value) & "'"
            Else
                Sql = Sql & " where Purc_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
            End If
        End If
        Sql += " And Purc_Book_Type=1 and Purc_Status=1"
        Sql += Get_MCL_Filt("and", "Head.Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Return Sql
    End Function

    ''' <summary>
    ''' Lists columns in the order the V3 purchase query returns them.
    ''' </summary>
    Public Sub Set_Report_Purchase_Annexure_V3_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("Purc_Inv_Dt", "Purc Inv Dt", 100, False, "dd/MM/yyyy", "", "L")
        MyRep.Add("Purc_Inv_No", "Purc Inv No", 120, False, "", "", "L")
        ' The field name must match the alias the query chose with the same setting. The caption
        ' stays "Dist Name" in either case.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, True)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, True)
        End If
        MyRep.Add("Dist_Gst_Number", "Dist Gst Number", 150, False, "", "", "L")
        MyRep.Add("State", "State", 80, False, "", "", "L")
        MyRep.Add("Goods", "Goods", 100, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L")
        MyRep.Add("ITem_Gst_Hsn", "Hsn Code", 250, False, "", "", "L")
        MyRep.Add("Purc_Recd_Qty", "Purc Billed Qty", 120, False, "", "", "R")
        MyRep.Add("UOM", "UOM", 60, False, "", "", "L")
        MyRep.Add("purc_cost", "Purc Cost", 250, False, "#,##,##,###.00", "", "L")
        MyRep.Add("Disc", "TotalDisc", 120, False, "", "", "L")
        MyRep.Add("Purc_Taxable_cost", "Purc Taxable Cost", 120, False, "#,##,##,###.00", "", "L")
        MyRep.Add("Cgst_Rate", "Cgst Rate", 120, False, "#,##,##,###.00", "", "L")
        MyRep.Add("purc_cgst_amt", "Purc Cgst Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Sgst_Rate", "Sgst Rate", 120, False, "#0.00", "", "R")
        MyRep.Add("Purc_Sgst_Amt", "Purc Sgst Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST_RAte", "IGST Rate", 120, False, "", "", "R")
        MyRep.Add("IGST_Amt", "IGST Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cess_Rate", "Cess Rate", 120, False, "#,##,##,###.00", "", "L")
        MyRep.Add("Cess_Amount", "Cess Amount", 120, False, "#,##,##,###.00", "", "L")
        MyRep.Add("Claim_type", "Claim Type", 80, False, "", "", "L")
        MyRep.Add("CGST_ITC_Claim_Amt", "CGST ITC Claim Amt", 120, False, "#,##,##,###.00", "sum", "R")
        MyRep.Add("SGsT_ITC_Claim_Amt", "SGsT ITC Claim Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST_ITC_Claim_Amt", "IGST ITC Claim Amt", 80, False, "#0.00", "", "R")
        MyRep.Add("Cess_ITC_Claim_Amt", "Cess ITC Claim Amt", 80, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Of_Supply", "Bill Of Supply", 120, False, "", "", "L")
        MyRep.Add("REverse_charge", "Reverse Charge", 100, False, "", "", "L")
        MyRep.Add("Nill_Rated", "Nill Rated", 100, False, "", "", "L")
        MyRep.Add("Original_date", "Original Date", 120, False, "dd/MM/yyyy", "", "L")
        MyRep.Add("Original_Number", "Original Number", 100, False, "", "", "L")
        MyRep.Add("SGSTIn", "SGSTIn", 150, False, "", "", "L")
        MyRep.Add("Advance_Payment", "Advance Payment", 150, False, "", "", "R")
        MyRep.Add("Voucher_Number", "Voucher Number", 150, False, "", "", "R")
        MyRep.Add("Adjusted_Amount", "Adjusted Amount", 150, False, "", "", "R")
        MyRep.Add("Import_Goods", "Import Goods", 120, False, "", "", "L")
        MyRep.Add("Port_Code", "Port Code", 100, False, "", "", "L")
        MyRep.Add("Number", "Bill Number", 100, False, "", "", "L")
        MyRep.Add("Entry_date", "Entry date", 120, False, "", "", "L")
        MyRep.Add("GSTIn", "MYGSTIN", 120, False, "", "", "L")
        MyRep.Add("Supplier_Address", "Supplier Address", 250, False, "", "", "L")
        MyRep.Add("Supplier_city", "Supplier City", 100, False, "", "", "L")
        MyRep.Add("Supp_State", "Supp State", 120, False, "", "", "L")
        MyRep.Add("GRN_No", "GRN No", 80, False, "", "", "L")
        MyRep.Add("GRN_Date", "GRN Date", 120, False, "dd/MM/yyyy", "", "R")
        MyRep.Add("Received_qty", "Received Qty", 120, False, "", "", "L")
        MyRep.Add("REceipt_Amt", "Receipt Amt", 150, False, "", "", "L")
        MyRep.Add("Cancelled", "Cancelled", 120, False, "", "", "L")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Returns one row per sales detail line with a positive quantity and book type 1, cancelled
    ''' bills included. Bill_Type decides whether tax is reported as CGST/SGST or IGST.
    ''' </summary>
    Public Function Get_Report_Sales_Annexure_V3(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)
        ' Invoice_Number joins counter code, '/', prefix and reference number. For example, 'C1',
        ' 'INV' and 125 give 'C1/INV125' when the first two are text. Bills with customer code 0
        ' show 'NA' as the name.
        Sql = "Select Bill_Date as Invoice_Date,Ctr_code+'/'+Bill_Prefix+convert(varchar(10),Bill_REf_No) as Invoice_Number,Bill_Paym_Type,case when bill_cust_code=0 then 'NA' else Cust_Name End As Customer_Billing_Name,"
        Sql = Sql & "Isnull(Cust_Gst_Number,'') as Customer_Billing_GSTIN,"
        ' Items of type 12 are marked 'S' and all others 'G'.
        Sql = Sql & " State_Name as State,Case when Item_Type=12 Then 'S' else 'G'  End as Goods,Item_Name,ITem_Gst_Hsn,Bill_Qty as Item_Quantity,'UNIT' as UOM,Bill_Selling as ITem_Rate,dtl.bill_Net_Amt as Net_Amt,(dtl.bill_Item_Disc2_Amt+dtl.Bill_cash_disc2_amt) as Total_ITem_Discount,"
        ' Taxable value is net minus VAT. For example, net 1180 with VAT 180 gives 1000.
        Sql = Sql & " (Dtl.Bill_Net_Amt-Dtl.Bill_Vat_Amt) as Item_Taxable_Value"
        Sql = Sql & ", Bill_Vat_Perc"
        ' Bill_Type 1 reports half the rate as CGST and half as SGST, for example 18 becomes 9 and
        ' 9, and takes the stored CGST and SGST amounts. Other types show 0 here.
        Sql = Sql & ", Case when Bill_type=1 then (Dtl.Bill_vat_Perc/2) else 0 End as Cgst_Rate"
        Sql = Sql & ", Case when Bill_Type=1 then (Bill_cgst_Amt) else 0 end As bill_cgst_amt"
        Sql = Sql & ", Case When Bill_Type=1 then (dtl.bill_vat_Perc/2) else 0 End as Sgst_Rate"
        Sql = Sql & ", Case when Bill_Type=1 then (Bill_Sgst_Amt) else 0 end As Bill_Sgst_Amt"
        ' Bill_Type 2 or 5 reports the full rate and VAT amount as IGST. A type that is neither 1,
        ' 2 nor 5 shows no GST split at all.
        Sql = Sql & ", case when Bill_type in (2,5) then (Dtl.Bill_Vat_Perc) else 0 end IGST_RAte"
        Sql = Sql & ", case when Bill_type in (2,5) then (Dtl.Bill_Vat_Amt) else 0 end IGST_Amt"
        Sql = Sql & ", (Dtl.Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql = Sql & ", (Dtl.Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql = Sql & ", 1 as Claim_type,case when Bill_Type=1 Then Bill_Cgst_Amt else 0 End as CGST_ITC_Claim_Amt,case when Bill_Type=1 Then Bill_Sgst_Amt else 0 End as SGsT_ITC_Claim_Amt,"
        Sql = Sql & " case when Bill_type in (2,5) then dtl.bill_Vat_Amt else 0 end as IGST_ITC_Claim_Amt,0 as Cess_ITC_Claim_Amt,'Y' as Bill_Of_Supply,'N' as REverse_charge,'Nill Rated' As Nill_Rated,"
        Sql = Sql & " '' As Original_date,'' as Original_Number,'' As SGSTIn,'' As Advance_Payment,'' as Voucher_Number,'' As Adjusted_Amount,"
        Sql = Sql & " '' As Type_Of_Export,'' As Shippng_Port_Code,'' As Shipping_Bill_Number,'' as Shipping_Bill_date,0 as Has_GstIDT,'' as MY_GSTIN,"
        ' A NULL in any address part makes the whole concatenation NULL, which isnull turns into
        ' an empty string rather than a partial address.
        Sql = Sql & " isnull((cust_address_1+' ' +Cust_Address_2+' ' +Cust_Address_3),'') As Customer_Billing_Address,isnull(Cust_city,'') as Customer_Billing_city,'' as Customer_Billing_State,"
        Sql = Sql & " Case When Bill_Status=0 Then 'Y' Else 'N' End As Documnet_Cancelled"
        Sql = Sql & " from tran_Sales_head head with (nolock)  inner join tran_sales_Dtl dtl with(nolock) on dtl.Bill_no=head.Bill_no"
        Sql = Sql & " left join MAst_customer with (nolock) on Cust_code=Bill_cust_code inner join mast_item with (nolock) on item_code=Bill_Item_code"
        Sql = Sql & " Left join Mast_State with (nolock) on state_code=cust_state_code"
        If Fromdt_Value <> TodtValue Then
            Sql += " where Bill_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
        Else
            Sql += " where Bill_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        ' There is no Bill_Status filter here, so cancelled bills appear and are marked 'Y' in
        ' Documnet_Cancelled.
        Sql += " and bill_qty>0 and  Bill_Book_Type = 1 "

        Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' Ordering by bill number keeps all lines of one bill together in the output.
        Sql += " order by head.Bill_no"
        Return Sql
    End Function

End Module
