' Builds SQL Server query text for four tax reports: purchase returns that carry tax, purchases
' taxed at zero rate, e-invoiced sales, and purchases per item with HSN code. Each Get_Report_
' function writes its SELECT into the Sql variable declared outside these functions, so every call
' overwrites the previous text, and then returns it for the caller to run. Each paired
' Set_..._Columns sub adds one report column per result column to a Bp_Report, and the key it
' passes must match the alias the query produces. Cfg_Vat_Format and Cfg_Dist_Name_Display_Type
' choose between alternative supplier columns, and that choice has to be made the same way in the
' select list, the GROUP BY and the column setup.
Imports System.Linq
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ZendeNo

Partial Module Mod_Webservice_Pur

    ''' <summary>
    ''' Lists purchase returns with a positive tax rate from suppliers whose Dist_Purc_Type is 1,
    ''' limited to stock ledger entries of type 13. It traces each return line back to its original
    ''' purchase through the ledger's batch code so that the original invoice number and date can be
    ''' shown.
    ''' </summary>
    Function Get_Report_Purchase_Annexure_5(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)
        Sql = "select "
        Sql += " isnull(Tran_purc_dtl.purc_no,stkled_tran_no) as No"
        Sql += ", stkled_batchdtl_code"
        ' The GROUP BY below and Set_Report_Purchase_Annexure_5_Columns test the same flag, so a
        ' query with TIN in its select list is also grouped by TIN and gets the TIN column.
        If Cfg_Vat_Format = 1 Then
            Sql += ", Dist_Tin_Number"
        Else
            Sql += ", Dist_GST_Number"
        End If
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        ' When no purchase line matches the batch, the left joins yield NULL and the stock
        ' ledger's own transaction number and date are used instead.
        Sql += ", Isnull(Purc_inv_no,stkled_tran_no) Purchase_Invoice_No"
        Sql += ", isnull(purc_inv_dt,stkled_tran_dt) Purc_Inv_Date"
        Sql += ", Item_Commodity"
        ' Starts from the summed basic amount and adjusts it by the tokens found in Calc_formula:
        ' it subtracts each discount whose token is present and adds freight when <<6>> is
        ' present. Example: basic 1000, item discount 50, freight 20, with <<2>> and <<6>> in the
        ' formula, gives 970. If no config row joins, Calc_formula is NULL, charindex returns
        ' NULL, every case falls to 0, and the value is the basic amount alone.
        Sql += ", sum(Dtl.PurRet_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Item_Disc2_Amt) else 0 end"
        Sql += "+ case when charindex('<<6>>',Calc_formula) <> 0 then sum(Dtl.PurRet_Freight_Amt) else 0 end"
        ' Tax is taken out only when it is included in the rate and not added on top. With tax 46
        ' in the example above, 970 becomes 924.
        Sql += "+ case when Calc_PartOfRate <> 0 and Calc_AddTax = 0 then -sum(Dtl.PurRet_Vat_Amt) else 0 end Purchase_value"
        Sql += ", PurRet_Vat_Perc"
        Sql += ", sum((Dtl.PurRet_Vat_Amt)) Tax_Amt"
        ' This column is not aggregated, so it also appears in the GROUP BY, and lines of one
        ' return with different net amounts stay on separate rows.
        Sql += ", dtl.purRet_Net_Amt"
        Sql += ", Purret_date"
        Sql += ", Dtl.PurRet_No"
        ' Uses the same expression as Purc_Inv_Date, so both columns show the same date.
        Sql += ", isnull(purc_inv_dt,stkled_tran_dt) Debit_note_date"
        ' Ret_Value uses exactly the same expression as Purchase_value, and tax_ReversalAmt uses
        ' the same sum as Tax_Amt, so each pair carries equal figures.
        Sql += ", sum(Dtl.PurRet_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Item_Disc2_Amt) else 0 end"
        Sql += "+ case when charindex('<<6>>',Calc_formula) <> 0 then sum(Dtl.PurRet_Freight_Amt) else 0 end"
        Sql += "+ case when Calc_PartOfRate <> 0 and Calc_AddTax = 0 then -sum(Dtl.PurRet_Vat_Amt) else 0 end Ret_Value"
        Sql += ", sum((Dtl.PurRet_Vat_Amt)) tax_ReversalAmt "
        Sql += " From Tran_PurcRet_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_PurcRet_Head Head with (nolock) on Head.PurRet_No = Dtl.PurRet_No"
        Sql += " inner join Mast_Distributor on Dist_Code = PurRet_Dist_Code"
        ' Only config rows with Calc_No 4 join. Because this is a left join, a return with no
        ' matching formula is kept and follows the NULL path described above.
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = PurRet_formula_id and Calc_No = 4"
        Sql += " Inner Join Mast_Item on Item_code=PurRet_item_code "
        ' Pairs each return line with ledger rows for the same item and return number. The
        ' ledger's batch code is then matched to the purchase line that created that batch.
        Sql += " Inner join Tran_stock_ledger on Stkled_item_code=Purret_item_code and dtl.purret_no=stkled_tran_no"
        Sql += " Left Outer join Tran_purc_dtl on purc_batchdtl_code=stkled_batchdtl_code"
        Sql += " Left outer join Tran_purc_head  on Tran_purc_head.purc_no=Tran_purc_dtl.Purc_no"

        ' When both dates are equal the query uses an equality test, otherwise an inclusive
        ' BETWEEN. A start date later than the end date matches no rows.
        If Fromdt_Value <> TodtValue Then
            Sql += " where PurRet_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
        Else
            Sql += " where PurRet_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        Sql += " and PurRet_Status = 1 and PurRet_Book_Type = 1 and Dist_Purc_Type=1 and stkled_tran_type=13 and Purret_vat_Perc>0 "
        ' Appends whatever company condition Get_MCL_Filt builds for Prop_Multiple_Company_Code
        ' against the return head's company column.
        Sql += Get_MCL_Filt("and", "Head.PurRet_Comp", Prop_Multiple_Company_Code, "", 0, False)

        ' Every column that appears outside an aggregate in the select list, including the Calc_
        ' fields used inside the case expressions, must be listed here, or SQL Server rejects the
        ' query.
        Sql += " group by Dtl.PurRet_No,purRet_Date"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        If Cfg_Vat_Format = 1 Then
            Sql += ", Dist_Tin_Number"
        Else
            Sql += ", Dist_GST_Number"
        End If
        Sql += ", PurRet_Vat_Perc"
        Sql += ", Calc_formula, Calc_PartOfRate, Calc_AddTax"
        Sql += ", Item_Commodity"
        Sql += ", stkled_batchdtl_code,Tran_purc_dtl.purc_no"
        Sql += ", purc_inv_no,purc_inv_dt,stkled_tran_no,stkled_tran_dt,dtl.purRet_net_amt"

        Return Sql


    End Function
    ''' <summary>
    ''' Each key passed to MyRep.Add matches a result column from Get_Report_Purchase_Annexure_5.
    ''' The amount columns pass "Sum" together with a numeric format mask.
    ''' </summary>
    Sub Set_Report_Purchase_Annexure_5_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("No", "No", 100, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("stkled_batchdtl_code", "stkled_batchdtl_code", 100, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Cfg_Vat_Format = 1 Then
            MyRep.Add("Dist_Tin_Number", "Seller TIN", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Dist_GST_Number", "Seller GSTIN", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Distributor Name", 250, False, "", "", "L", False, False, "", 0, True, 0, False, "", False)
        Else
            MyRep.Add("Dist_Payable_Name", "Distributor Name", 250, False, "", "", "L", False, False, "", 0, True, 0, False, "", False)
        End If
        MyRep.Add("Purchase_Invoice_No", "Purchase Invoice No", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_Date", "Purchase Invoice Date", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Commodity", "Commodity Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_value", "Purchase Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurRet_Vat_Perc", "Tax Rate", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Tax_Amt", "Tax Paid", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("purRet_Net_Amt", "Total Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purret_date", "PurRet Date", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurRet_No", "PurRet No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Debit_note_date", "Debit Note Date", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ret_Value", "Reversal Value", 80, False, "#,##,##,###.00", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("tax_ReversalAmt", "Reversal Credit", 80, False, "#,##,##,###.00", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' Json works as a request flag. It is replaced with the exported column layout only when
        ' the caller passes a non-empty string, and an empty string comes back unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Lists purchases whose line tax rate is zero, one row per purchase, supplier, invoice and
    ''' commodity. Unlike the return report, it can filter on either the invoice date or the entry
    ''' date.
    ''' </summary>
    Function Get_Report_Purchase_Annexure_7(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)
        ' The CASE has no ELSE branch, so any supplier type other than 1 or 4 gives a NULL Seller.
        Sql = "Select Case When Dist_purc_type=1 then 'Registered' "
        Sql += " when Dist_Purc_type=4 then 'Unregistered' end As Seller"
        Sql += ", Dtl.Purc_No"
        If Cfg_Vat_Format = 1 Then
            Sql += ", Dist_Tin_Number"
        Else
            Sql += ", Dist_GST_Number"
        End If
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        Sql += ", Head.Purc_Inv_no"
        Sql += ", Head.Purc_Inv_Dt"
        Sql += ", Item_commodity"
        ' The same token rules as in the return report apply here, plus packing added when <<7>>
        ' is present. Example: basic 500, packing 10, formula containing only <<7>>, gives 510.
        Sql += ", sum(Dtl.Purc_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc2_Amt) else 0 end"
        Sql += "+ case when charindex('<<6>>',Calc_formula) <> 0 then sum(Dtl.Purc_Freight_Amt) else 0 end"
        Sql += "+ case when charindex('<<7>>',Calc_formula) <> 0 then sum(Dtl.Purc_Packing_Amt) else 0 end"
        Sql += "+ case when Calc_PartOfRate <> 0 and Calc_AddTax = 0 then -sum(Dtl.Purc_Vat_Amt) else 0 end Amount"
        ' A constant empty column, so the layout always has an Excemption_Type field.
        Sql += " ,'' As Excemption_Type"
        Sql += " From Tran_Purc_Dtl Dtl with (nolock)"
        Sql += " Inner join Tran_Purc_Head Head with (nolock) on Head.Purc_No = Dtl.Purc_No"
        Sql += " Inner join Mast_Distributor with (nolock) on Dist_Code = Purc_Dist_Code"
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purc_formula_id and Calc_No = 4"
        Sql += " Inner join Mast_item with (nolock) on item_code=Purc_Item_code"
        If Fromdt_Value <> TodtValue Then
            ' A Cfg_Report_Date of 1 filters on the supplier invoice date; any other value filters
            ' on the purchase entry date.
            If Cfg_Report_Date = 1 Then
                Sql += " where Purc_Inv_Dt between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
            Else
                Sql += " where Purc_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
            End If
        Else
            If Cfg_Report_Date = 1 Then
                Sql += " where Purc_Inv_Dt = '" & Sql_Date_Text(Fromdt_Value) & "'"
            Else
                Sql += " where Purc_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
            End If
        End If
        Sql += " and Purc_Status = 1 and Purc_Book_Type = 1 and Purc_Vat_Perc =0"
        Sql += Get_MCL_Filt("and", "Head.Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)

        ' Dist_Purc_type is grouped because the Seller label is derived from it. Purc_Vat_Perc is
        ' grouped even though the WHERE clause already fixes it at 0.
        Sql += " group by Dtl.Purc_No"
        Sql += ", Purc_Vat_Perc"
        Sql += ", Calc_formula, Calc_PartOfRate, Calc_AddTax"
        Sql += ", Head.Purc_Inv_Dt"
        Sql += ", Head.Purc_Inv_no"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        If Cfg_Vat_Format = 1 Then
            Sql += ", Dist_Tin_Number"
        Else
            Sql += ", Dist_GST_Number"
        End If
        Sql += " ,Item_Commodity"
        Sql += ",Dist_Purc_type"
        Return Sql


    End Function
    Sub Set_Report_Purchase_Annexure_7_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("Seller", "Type Of Seller", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Cfg_Vat_Format = 1 Then
            MyRep.Add("Dist_Tin_Number", "Seller TIN", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Dist_GST_Number", "Seller GSTIN", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Name Of Seller", 250, False, "", "", "L", False, False, "", 0, True, 0, False, "", False)
        Else
            MyRep.Add("Dist_Payable_Name", "Name Of Seller", 250, False, "", "", "L", False, False, "", 0, True, 0, False, "", False)
        End If
        MyRep.Add("Purc_Inv_no", "Invoice No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' Only this report's invoice date column has a dd/MM/yyyy display format.
        MyRep.Add("Purc_Inv_Dt", "Invoice Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_commodity", "Commodity Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Amount", "Purchase Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Excemption_Type", "Excemption Type", 100, False, "", "", "", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' The inner join to Tran_Einvoice_Head limits the rows to bills that have an e-invoice header,
    ''' and that header supplies IRN, AckNo and AckDate.
    ''' </summary>
    Function Get_Report_Sales_Einvoice(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)
        ' Produces text such as "C1 / 123". Under SQL Server's default NULL concatenation, a NULL
        ' Ctr_code makes the whole value NULL.
        Sql = "select Ctr_code +' / '+Convert(varchar(55),Bill_Ref_No)  As Bill_Ref_No"
        Sql += ", IRN As IRN"
        Sql += ", AckNo"
        Sql += ", AckDate"
        Sql += ", Isnull(Cust_Name, '') as Cust_Name"
        Sql += ", Cust_Gst_Number"
        Sql += ", Dtl.Bill_No"
        Sql += ", Head.Bill_Date As Bill_Date"
        Sql += ", Head.Bill_Net_Amt As Bill_Amt"
        Sql += ", Bill_Vat_Perc"
        Sql += ", sum(Dtl.Bill_Basic_Amt)"
        ' Unlike the purchase formulas, both cash discount amounts depend on the single <<3>>
        ' token, freight and packing are never added, and tax is subtracted whenever
        ' Calc_PartOfRate is nonzero, whatever Calc_AddTax holds.
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Bill_Cash_Disc2_Amt) else 0 end"
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.Bill_Vat_Amt) else 0 end Amount"
        ' A bill type of 2 reports all tax as IGST, and a type of 1 splits it into SGST and CGST.
        ' Any other type shows 0 in all three columns.
        Sql += ", Case when Bill_type=2 then Sum(Dtl.Bill_Vat_Amt) else 0 end IGST"
        Sql += ", Case when Bill_Type=1 then Sum(Bill_Sgst_Amt) else 0 end As SGST"
        Sql += ", Case when Bill_Type=1 then Sum(Bill_cgst_Amt) else 0 end As CGST"
        ' Cess is always an empty string here, not a number.
        Sql += ", '' as Cess_Amt"
        ' Prefixes the state code to the name. For example, code 7 gives "7-" followed by the
        ' name. A customer with no state match gives NULL.
        Sql += ", Cast(State_code As Varchar(5))+'-'+State_Name as State_Name"
        Sql += " From Tran_Sales_Dtl Dtl with (nolock)"
        Sql += " Inner join Mast_item on Item_code=Bill_Item_code"
        Sql += " inner join Tran_Sales_Head Head with (nolock) on Head.Bill_No = Dtl.Bill_No"
        Sql += " Inner join Tran_Einvoice_Head EV On Ev.Bill_No=Head.Bill_no "
        Sql += " left outer join Mast_Customer Cust with (nolock) on Cust_Code = Head.Bill_Cust_Code"
        Sql += " Left outer join Mast_State on State_code=cust_State_code"
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Bill_formula_id and Calc_No = 4"
        If Fromdt_Value <> TodtValue Then
            Sql += " where Bill_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
        Else
            Sql += " where Bill_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        Sql += " and Bill_Status = 1 and Bill_Book_Type = 1"
        Sql += Get_MCL_Filt("and", "Head.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)

        ' Item_commodity is grouped but not selected, so a bill with several commodities or rates
        ' produces several rows, and the head-level Bill_Amt repeats on each of them.
        Sql += " group by"
        Sql += " isnull(Cust_Name, '')"
        Sql += ", Calc_formula"
        Sql += ", Calc_PartOfRate"
        Sql += ", Dtl.Bill_No"
        Sql += ", Head.Bill_Ref_No"
        Sql += ", Head.Bill_Date"
        Sql += ", Bill_Vat_Perc"
        Sql += ", Item_commodity"
        Sql += ", Cust_Gst_Number"
        Sql += ", Head.Ctr_code"
        Sql += ", Head.Bill_Net_Amt"
        Sql += ", Bill_Type"
        Sql += ", State_code"
        Sql += ", State_Name"
        Sql += ", IRN,Ackno,Ackdate"
        Return Sql


    End Function

    ''' <summary>
    ''' The keys must match the aliases from Get_Report_Sales_Einvoice. Cess_Amt is left-aligned
    ''' with no number format because the query returns it as text.
    ''' </summary>
    Sub Set_Report_Sales_Einvoice_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_Ref_No", "Invoice No", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IRN", "IRN", 300, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("AckNo", "AckNo", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("AckDate", "AckDate", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Receiver Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Gst_Number", "GSTIN Of Recipient", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Date", "Invoice Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Amt", "Invoice Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Vat_Perc", "Rate of Tax", 80, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Amount", "Taxable Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("State_Name", "Place Of Supply", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Totals purchases per item and tax rate, with no status filter, and splits tax into state and
    ''' central parts or integrated tax depending on Purc_Type.
    ''' </summary>
    Function Get_Report_Purchase_Hsnitem(ByVal TmpSqlTable As String, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)
        Sql = "select Item_code"
        Sql += ", Item_id"
        Sql += ", Item_Name"
        Sql += ", Item_Gst_Hsn as HSNCODE"
        ' Quantity counts both received and free units, so free goods raise Qty without adding
        ' value.
        Sql += ", Sum(Purc_Recd_Qty+Purc_Free_Qty) as Qty"
        Sql += ", Purc_Vat_Perc"
        Sql += ", sum(d.Purc_Basic_Amt) "
        ' Here each CASE is evaluated per line inside the SUM, so Calc_formula is not grouped.
        ' Lines with different formulas can share one item row, and each line applies its own
        ' discount tokens.
        Sql += "+ sum(case when charindex('<<2>>',Calc_formula) <> 0 then -D.Purc_Item_Disc_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<18>>',Calc_formula) <> 0 then -D.Purc_Item_Disc2_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<3>>',Calc_formula) <> 0 then -D.Purc_Cash_Disc1_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<6>>',Calc_formula) <> 0 then D.Purc_Freight_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<7>>',Calc_formula) <> 0 then D.Purc_Packing_Amt else 0 end) "
        ' Calc_PartOfRate and Calc_AddTax sit outside any aggregate, so they are grouped. An item
        ' bought under both settings therefore appears on separate rows.
        Sql += "+ case when Calc_PartOfRate <> 0 and Calc_AddTax = 0 then -sum(D.Purc_Vat_Amt) else 0 end as Purc_Basic_Amt "
        Sql += ",Sum(D.Purc_Vat_Amt) as GST_Amt"
        ' Any Purc_Type other than 2 reports SGST and CGST, while type 2 reports the full tax
        ' amount as IGST.
        Sql += ",Case When Purc_type<>2 then Sum(Purc_Sgst_Amt) else 0 End as SGST_Amt"
        Sql += ",Case When Purc_type<>2 then Sum(Purc_cgst_Amt) else 0 End as CGST_Amt"
        Sql += ",Case When Purc_Type=2 then Sum(d.Purc_Vat_Amt)  Else 0 End as IGST_Amt"
        Sql += ",Sum(D.purc_cess_Amt) As Cess_Amt"
        Sql += ",Sum(D.Purc_Addlcess_Amt) As Addl_Cess_Amt"
        Sql += " From  Tran_purc_Dtl D "
        Sql += " Inner join Tran_Purc_Head H on H.Purc_No=D.Purc_No"
        Sql += " left outer join Mast_Calc_Config on Calc_Formula_no=Purc_Formula_Id and calc_no=4"
        Sql += " Inner join Mast_Item on Item_code=Purc_Item_code"
        If Fromdt_Value <> TodtValue Then
            Sql += " where Purc_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "' "
        Else
            Sql += " where Purc_Date = '" & Sql_Date_Text(Fromdt_Value) & "' "
        End If
        Sql += " and Purc_Book_Type = 1"
        Sql += Get_MCL_Filt("and", "H.Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' Purc_Type is grouped because the tax-split columns test it outside an aggregate.
        Sql += " Group by Purc_Item_code,Item_id,Item_Name,Item_Gst_Hsn,Purc_Vat_Perc,Item_code,Calc_PartOfRate,Calc_AddTax,Purc_Type"
        Return Sql

    End Function

End Module
