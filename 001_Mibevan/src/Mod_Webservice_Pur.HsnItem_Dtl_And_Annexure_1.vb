' Builds T-SQL query text and report column layouts for HSN-wise item sales reports and two
' purchase annexure reports. Each Get_Report_ function builds a SELECT statement in Sql, adds a
' date filter, status and book-type conditions and the company clause from Get_MCL_Filt, and
' returns the text for the caller to run. Each Set_ column routine registers columns on a
' Bp_Report, and its column keys must match the aliases of the query it displays. Sql is not
' declared inside these functions, so each one starts with a plain assignment that drops any text
' left from an earlier call before appending.
Imports ZendeNo

Partial Module Mod_Webservice_Pur
    ' Hsn Wise Item List Report

    Public Sub Set_Report_Purchase_HsnItem_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        ' These keys use purchase-style names (Purc_Vat_Perc, Purc_Basic_Amt, Cess_Amt,
        ' Addl_Cess_Amt), unlike the sales aliases Bill_Vat_Perc, Bill_Basic_Amt, Bill_Cess_Amt
        ' and Bill_AddlCess_Amt, so this layout lines up only with a query that returns those
        ' names.
        MyRep.Add("Item_code", "Item_code", 80, True,,, "R")
        MyRep.Add("Item_id", "Item Id", 100,,,, "R")
        MyRep.Add("Item_Name", "Item Name", 250,,,, "L")
        MyRep.Add("HSNCODE", "Hsn Code", 120,,,, "L")
        MyRep.Add("Qty", "Item Quantity", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Vat_Perc", "Gst %", 80,,,, "L")
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST_Amt", "GST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST_Amt", "SGST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST_Amt", "CGST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST_Amt", "IGST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cess_Amt", "Cess Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Addl_Cess_Amt", "Addl Cess Amt", 120,, "#,##,##,###.00", "Sum", "L")

        ' Json works as a request flag: an empty string stays empty and no export happens, and any
        ' other value is replaced by the exported column definition.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()


    End Sub

    ''' <summary>
    ''' Returns one row per item, HSN code, GST percentage, bill type and calculation setting,
    ''' totalled over active sales lines of book type 1 in the date range. An item sold at two GST
    ''' rates or under both bill types therefore appears on more than one row.
    ''' </summary>
    Public Function Get_Report_Sales_Hsnitem(ByVal TmpSqlTable As String, _
                                         ByVal Fromdt_Value As Date, ByVal TodtValue As Date, _
                                         ByVal Sql_Where As String, _
                                         ByVal Def_Filter As String, _
                                         ByVal Prop_Multiple_Company_Code As Integer)


        Sql = "select Item_code"
        Sql &= ", Item_id"
        Sql &= ", Item_Name"
        Sql &= ", Item_Gst_Hsn as HSNCODE"
        ' Free quantity is added to billed quantity, but the WHERE clause drops lines whose
        ' Bill_Qty is zero, so lines that are only free goods are not counted.
        Sql &= ", Sum(Bill_Qty+Bill_Free_Qty) as Qty"
        Sql &= ", Bill_Vat_Perc"
        ' The basic amount is the summed Bill_Basic_Amt, less each discount whose token appears in
        ' the line's calculation formula, less the cess amount, and less the tax when the formula
        ' is part of the rate. Example: basic 1000, a formula containing <<2>> with item discount
        ' 50, cess 10 and Calc_PartOfRate 0 gives 1000 - 50 - 10 = 940.
        Sql &= ", sum(d.Bill_Basic_Amt) "
        ' With the left outer join, a bill with no matching formula has a NULL Calc_formula.
        ' CHARINDEX then returns NULL, the comparison is not true, and each CASE adds 0.
        Sql &= "+ sum(case when charindex('<<2>>',Calc_formula) <> 0 then -D.Bill_Item_Disc_Amt else 0 end)"
        Sql &= "+ sum(case when charindex('<<3>>',Calc_formula) <> 0 then -D.Bill_Cash_Disc1_Amt else 0 end)"
        Sql &= "+ sum(case when charindex('<<18>>',Calc_formula) <> 0 then -D.Bill_Item_Disc2_Amt else 0 end)"
        Sql &= "+ sum(case when charindex('<<19>>',Calc_formula) <> 0 then -D.Bill_Cash_Disc2_Amt else 0 end)"
        Sql &= "+ Sum(case when charindex('<<16>>',Calc_formula) <> 0 then -D.Bill_Cess_Rate else 0 end)  "
        Sql &= "- Sum(d.Bill_Cess_Amt) "
        ' This CASE sits outside the aggregate, so Calc_PartOfRate must appear in the GROUP BY.
        Sql &= "+ case when Calc_PartOfRate <> 0 then -sum(D.Bill_Vat_Amt) else 0 end as Bill_Basic_Amt "

        Sql &= ",Sum(D.Bill_Vat_Amt) as GST_Amt"
        ' Bill type 2 puts the whole tax into IGST and zeroes SGST and CGST. Example: tax 18 on a
        ' type 2 bill gives IGST 18, SGST 0 and CGST 0. Any other type reads SGST and CGST from
        ' their own columns, and GST_Amt still holds the full tax.
        Sql &= ",Case When Bill_type<>2 then Sum(Bill_Sgst_Amt) else 0 End as SGST_Amt"
        Sql &= ",Case When Bill_type<>2 then Sum(Bill_cgst_Amt) else 0 End as CGST_Amt"
        Sql &= ",Case When Bill_Type=2 then Sum(d.Bill_Vat_Amt)  Else 0 End as IGST_Amt"
        Sql &= ",Sum(D.Bill_Cess_Amt) as Bill_Cess_Amt"
        ' The additional cess column is taken from Bill_Cess_Rate, the same field the <<16>> token
        ' subtracts from the basic amount.
        Sql &= ",Sum(D.Bill_Cess_Rate) as Bill_AddlCess_Amt"

        Sql &= " From  Tran_Sales_Dtl D "
        Sql &= " Inner join Tran_sales_Head H on H.Bill_No=D.Bill_No"
        Sql &= " left outer join Mast_Calc_Config on Calc_Formula_no=Bill_Formula_Id and calc_no=4"
        Sql &= " Inner join Mast_Item on Item_code=Bill_Item_code"
        ' The WHERE text ends with And, so one of the date conditions below must always follow, or
        ' the statement is incomplete.
        Sql &= " Where Bill_Status=1 And Bill_Qty<>0 And"
        ' A single day uses equality. Otherwise BETWEEN includes both end dates. The dates are
        ' embedded as text in a culture-independent date format.
        If (Fromdt_Value <> TodtValue) Then
            Sql &= "  Bill_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "' "
        Else
            Sql &= "  Bill_Date = '" & Sql_Date_Text(Fromdt_Value) & "' "
        End If
        Sql &= " and Bill_Book_Type = 1"
        ' Adds the company restriction on the head table's company column, with "and" passed as
        ' the joining word.
        Sql &= Get_MCL_Filt("and", "H.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)

        ' Every column selected outside an aggregate, including Bill_Type for the tax-split CASEs,
        ' must be listed here. Calc_formula appears only inside SUM in this query, so it is not
        ' grouped.
        Sql &= " Group by bill_Item_code,Item_id,Item_Name,Item_Gst_Hsn,Bill_Vat_Perc,Item_code,Calc_PartOfRate,Calc_AddTax,Bill_Type"

        Return Sql

    End Function

    Public Sub Set_Report_Sales_HsnItem_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Item_code", "Item_code", 80, True,,, "R")
        MyRep.Add("Item_id", "Item Id", 100,,,, "R")
        MyRep.Add("Item_Name", "Item Name", 250,,,, "L")
        MyRep.Add("HSNCODE", "Hsn Code", 120,,,, "L")
        MyRep.Add("Qty", "Item Quantity", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Vat_Perc", "Gst %", 80,,,, "L")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST_Amt", "GST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST_Amt", "SGST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST_Amt", "CGST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST_Amt", "IGST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 120,, "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()


    End Sub


    ''' <summary>
    ''' Detail form of the sales HSN query: it has no GROUP BY, so it returns one row per qualifying
    ''' sales line, with its bill number, date and prices.
    ''' </summary>
    Public Function Get_Report_Sales_Hsnitem_Dtl(ByVal TmpSqlTable As String, _
                                            ByVal Fromdt_Value As Date, ByVal TodtValue As Date, _
                                            ByVal Sql_Where As String, _
                                            ByVal Def_Filter As String, _
                                            ByVal Prop_Multiple_Company_Code As Integer)


        Sql = "select Item_code"
        ' Builds a readable bill number from counter code, prefix and reference number. Example:
        ' A1, SB and 123 give A1/SB123. A NULL in any part makes the whole value NULL under SQL
        ' Server's default string concatenation.
        Sql &= ", Ctr_code+'/'+Bill_Prefix+convert(varchar(10),Bill_REf_No) As Bill_no"
        Sql &= ", Bill_Date"
        Sql &= ", Item_id"
        Sql &= ", Item_Name"
        Sql &= ", Item_Gst_Hsn as HSNCODE"
        Sql &= ", Bill_Qty+Bill_Free_Qty as Qty"
        Sql &= ", Bill_Vat_Perc"
        Sql &= ", Bill_Selling"
        Sql &= ", Bill_Mrp"
        ' The same basic-amount rule as the summary query, applied to a single line without SUM,
        ' so the detail rows for an item add up to its summary figure.
        Sql &= ", d.Bill_Basic_Amt "
        Sql &= "+ case when charindex('<<2>>',Calc_formula) <> 0 then -D.Bill_Item_Disc_Amt else 0 end"
        Sql &= "+ case when charindex('<<3>>',Calc_formula) <> 0 then -D.Bill_Cash_Disc1_Amt else 0 end"
        Sql &= "+ case when charindex('<<18>>',Calc_formula) <> 0 then -D.Bill_Item_Disc2_Amt else 0 end"
        Sql &= "+ case when charindex('<<19>>',Calc_formula) <> 0 then -D.Bill_Cash_Disc2_Amt else 0 end"
        Sql &= "+ case when charindex('<<16>>',Calc_formula) <> 0 then -D.Bill_Cess_Rate else 0 end  "
        Sql &= "- d.Bill_Cess_Amt "
        Sql &= "+ case when Calc_PartOfRate <> 0 then -D.Bill_Vat_Amt else 0 end as Bill_Basic_Amt "

        Sql &= ", D.Bill_Vat_Amt as GST_Amt"
        Sql &= ",Case When Bill_type<>2 then Bill_Sgst_Amt else 0 End as SGST_Amt"
        Sql &= ",Case When Bill_type<>2 then Bill_cgst_Amt else 0 End as CGST_Amt"
        Sql &= ",Case When Bill_Type=2 then d.Bill_Vat_Amt  Else 0 End as IGST_Amt"
        Sql &= ",D.Bill_Cess_Amt as Bill_Cess_Amt"
        Sql &= ",D.Bill_Cess_Rate as Bill_AddlCess_Amt"

        Sql &= " From  Tran_Sales_Dtl D "
        Sql &= " Inner join Tran_sales_Head H on H.Bill_No=D.Bill_No"
        Sql &= " left outer join Mast_Calc_Config on Calc_Formula_no=Bill_Formula_Id and calc_no=4"
        Sql &= " Inner join Mast_Item on Item_code=Bill_Item_code"
        Sql &= " Where Bill_Status=1 And Bill_Qty<>0 And"
        ' Same date rule as the summary query: equality for a single day, BETWEEN with both ends
        ' included otherwise.
        If (Fromdt_Value <> TodtValue) Then
            Sql &= "  Bill_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "' "
        Else
            Sql &= "  Bill_Date = '" & Sql_Date_Text(Fromdt_Value) & "' "
        End If
        Sql &= " and Bill_Book_Type = 1"
        Sql &= Get_MCL_Filt("and", "H.Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)


        Return Sql
    End Function


    Public Sub Set_Report_Sales_HsnItem_Dtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Item_code", "Item_code", 80, True,,, "R")
        MyRep.Add("Bill_no", "Bill No", 80,,,, "L")
        ' Bill_Date is shown in day/month/year form.
        MyRep.Add("Bill_Date", "Bill Date", 80,, "dd/MM/yyyy",, "L")
        MyRep.Add("Item_id", "Item Id", 100,,,, "R")
        MyRep.Add("Item_Name", "Item Name", 250,,,, "L")
        MyRep.Add("HSNCODE", "Hsn Code", 120,,,, "L")
        MyRep.Add("Qty", "Item Quantity", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Vat_Perc", "Gst %", 80,,,, "R")
        MyRep.Add("Bill_Selling", "Selling", 120,, "#,##,##,###.00",, "R")
        MyRep.Add("Bill_Mrp", "Mrp", 120,, "#,##,##,###.00",, "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST_Amt", "GST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST_Amt", "SGST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST_Amt", "CGST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST_Amt", "IGST Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 120,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 120,, "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Returns purchase tax lines for Annexure 1: one row per purchase, tax rate, commodity,
    ''' calculation setting and seller, restricted to taxed purchases from sellers whose
    ''' Dist_Purc_Type is 1.
    ''' </summary>
    Public Function Get_Report_Purchase_Annexure_1(ByVal TmpSqlTable As String, _
                                          ByVal Fromdt_Value As Date, ByVal TodtValue As Date, _
                                          ByVal Sql_Where As String, _
                                          ByVal Def_Filter As String, _
                                          ByVal Prop_Multiple_Company_Code As Integer, _
                                          ByVal Cfg_Dist_Name_Display_Type As Integer, _
                                          ByVal Cfg_Report_Date As Integer)

        Sql = "Select "
        Sql &= " Dtl.Purc_No"
        ' Cfg_Vat_Format is read from outside the parameter list here, while
        ' Set_Report_Purchase_Annexure_1_Columns receives it as an argument. Both must carry the
        ' same value, or the column key will not match the selected field.
        If (Cfg_Vat_Format = 1) Then Sql &= ", Dist_Tin_Number" Else Sql &= ", Dist_GST_Number"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then Sql &= ",Dist_Name" Else Sql &= ",Dist_Payable_Name"
        Sql &= ", Head.Purc_Inv_no"
        Sql &= ", Head.Purc_Inv_Dt"
        Sql &= ", Item_commodity"
        ' Purchase value is the summed basic amount, less the discounts flagged by <<2>>, <<3>>
        ' and <<18>>, plus freight (<<6>>) and packing (<<7>>). Example: basic 2000, item discount
        ' 100 and freight 50, with both tokens present, gives 2000 - 100 + 50 = 1950.
        Sql &= ", sum(Dtl.Purc_Basic_Amt)"
        Sql &= "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc_Amt) else 0 end"
        Sql &= "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Cash_Disc1_Amt) else 0 end"
        Sql &= "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc2_Amt) else 0 end"
        Sql &= "+ case when charindex('<<6>>',Calc_formula) <> 0 then sum(Dtl.Purc_Freight_Amt) else 0 end"
        Sql &= "+ case when charindex('<<7>>',Calc_formula) <> 0 then sum(Dtl.Purc_Packing_Amt) else 0 end"
        ' Tax is subtracted only when the formula is part of the rate and Calc_AddTax is 0. A NULL
        ' from an unmatched formula leaves the amount unchanged.
        Sql &= "+ case when Calc_PartOfRate <> 0 and Calc_AddTax = 0 then -sum(Dtl.Purc_Vat_Amt) else 0 end Amount"
        Sql &= ", Purc_Vat_Perc"
        Sql &= ", sum((Dtl.Purc_Vat_Amt)) tax"
        Sql &= ", 'R' Category"
        Sql &= " From Tran_Purc_Dtl Dtl with (nolock)"
        Sql &= " inner join Tran_Purc_Head Head with (nolock) on Head.Purc_No = Dtl.Purc_No"
        Sql &= " inner join Mast_Distributor with (nolock) on Dist_Code = Purc_Dist_Code"
        Sql &= " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purc_formula_id and Calc_No = 4"
        Sql &= " Inner join Mast_item with (nolock) on item_code=Purc_Item_code"
        If (Fromdt_Value <> TodtValue) Then
            ' A Cfg_Report_Date of 1 filters on the supplier invoice date; any other value filters
            ' on the purchase entry date.
            If (Cfg_Report_Date = 1) Then Sql &= " where Purc_Inv_Dt between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'" Else Sql &= " where Purc_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
        Else
            If (Cfg_Report_Date = 1) Then Sql &= " where Purc_Inv_Dt = '" & Sql_Date_Text(Fromdt_Value) & "'" Else Sql &= " where Purc_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        ' Only active purchases of book type 1 with a positive tax rate are kept, so zero-rated
        ' lines never reach the annexure.
        Sql &= " and Purc_Status = 1 and Purc_Book_Type = 1 and Purc_Vat_Perc >0 and Dist_Purc_Type=1"
        Sql &= Get_MCL_Filt("and", "Head.Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' Calc_formula is grouped here because CHARINDEX on it sits outside the SUMs in the amount
        ' expression.
        Sql &= " group by Dtl.Purc_No"
        Sql &= ", Purc_Vat_Perc"
        Sql &= ", Calc_formula, Calc_PartOfRate, Calc_AddTax"
        Sql &= ", Head.Purc_Inv_Dt"
        Sql &= ", Head.Purc_Inv_no"
        ' The seller name and tax-number columns grouped here must mirror the choice made in the
        ' SELECT list, or SQL Server rejects the ungrouped column.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then Sql &= ",Dist_Name" Else Sql &= ",Dist_Payable_Name"
        If (Cfg_Vat_Format = 1) Then Sql &= ", Dist_Tin_Number" Else Sql &= ", Dist_GST_Number"
        Sql &= ", Item_Commodity"

        Return Sql

    End Function

    Public Sub Set_Report_Purchase_Annexure_1_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, _
                                                      ByVal Cfg_Dist_Name_Display_Type As Integer, _
                                                      ByVal Cfg_Vat_Format As Integer)

        ' Picks the seller tax-number column to match the field the query selects under the same
        ' Cfg_Vat_Format value.
        If (Cfg_Vat_Format = 1) Then
            MyRep.Add("Dist_Tin_Number", "Seller TIN", 120,,,, "L")
        Else
            MyRep.Add("Dist_GST_Number", "Seller GSTIN", 120,,,, "L")
        End If

        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Name Of Seller", 250,, "", "", "L", False, False, "", 0, True)
        Else
            MyRep.Add("Dist_Payable_Name", "DName Of Seller", 250,, "", "", "L", False, False, "", 0, True)
        End If

        MyRep.Add("Purc_Inv_no", "Invoice No", 80,,,, "L")
        MyRep.Add("Purc_Inv_Dt", "Invoice Date", 80,, "dd/MM/yyyy",, "L")
        MyRep.Add("Item_commodity", "Commodity Code", 80,,,, "L")
        MyRep.Add("Amount", "Purchase Value", 100,, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Vat_Perc", "Tax Rate", 80,, "#0.00",, "R")
        MyRep.Add("tax", "Vat Paid", 80,, "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Same calculation as Annexure 1, but it adds a fixed purpose text and the commodity schedule,
    ''' and it selects sellers whose Dist_Purc_Type is 4.
    ''' </summary>
    Public Function Get_Report_Purchase_Annexure_3(ByVal TmpSqlTable As String, _
                                          ByVal Fromdt_Value As Date, ByVal TodtValue As Date, _
                                          ByVal Sql_Where As String, _
                                          ByVal Def_Filter As String, _
                                          ByVal Prop_Multiple_Company_Code As Integer, _
                                          ByVal Cfg_Dist_Name_Display_Type As Integer, _
                                          ByVal Cfg_Report_Date As Integer)

        Sql = "Select "
        Sql &= " Dtl.Purc_No"
        Sql &= ", 'Others' As Purpose"
        ' Through the left outer join, an item whose commodity has no Mast_Commodity row gets a
        ' NULL Commodity_Schedule, so the whole Schedule text becomes NULL.
        Sql &= ", 'Schelude' + ' ' + Commodity_Schedule  As Schedule"
        If (Cfg_Vat_Format = 1) Then Sql &= ", Dist_Tin_Number" Else Sql &= ", Dist_GST_Number"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then Sql &= ",Dist_Name" Else Sql &= ",Dist_Payable_Name"
        Sql &= ", Head.Purc_Inv_no"
        Sql &= ", Head.Purc_Inv_Dt"
        Sql &= ", Item_commodity"
        Sql &= ", sum(Dtl.Purc_Basic_Amt)"
        Sql &= "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc_Amt) else 0 end"
        Sql &= "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Cash_Disc1_Amt) else 0 end"
        Sql &= "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc2_Amt) else 0 end"
        Sql &= "+ case when charindex('<<6>>',Calc_formula) <> 0 then sum(Dtl.Purc_Freight_Amt) else 0 end"
        Sql &= "+ case when charindex('<<7>>',Calc_formula) <> 0 then sum(Dtl.Purc_Packing_Amt) else 0 end"
        Sql &= "+ case when Calc_PartOfRate <> 0 and Calc_AddTax = 0 then -sum(Dtl.Purc_Vat_Amt) else 0 end Amount"
        Sql &= ", Purc_Vat_Perc"
        Sql &= ", sum((Dtl.Purc_Vat_Amt)) tax"
        Sql &= ", 'R' Category"
        Sql &= " From Tran_Purc_Dtl Dtl with (nolock)"
        Sql &= " inner join Tran_Purc_Head Head with (nolock) on Head.Purc_No = Dtl.Purc_No"
        Sql &= " inner join Mast_Distributor with (nolock) on Dist_Code = Purc_Dist_Code"
        Sql &= " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purc_formula_id and Calc_No = 4"
        Sql &= " Inner join Mast_item with (nolock) on item_code=Purc_Item_code"
        Sql &= " Left outer join Mast_Commodity with  (nolock) on Item_Commodity = commodity_code"
        If (Fromdt_Value <> TodtValue) Then
            If (Cfg_Report_Date = 1) Then Sql &= " where Purc_Inv_Dt between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'" Else Sql &= " where Purc_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
        Else
            If (Cfg_Report_Date = 1) Then Sql &= " where Purc_Inv_Dt = '" & Sql_Date_Text(Fromdt_Value) & "'" Else Sql &= " where Purc_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        ' The seller type 4 filter is what separates these rows from the type 1 rows of Annexure
        ' 1.
        Sql &= " and Purc_Status = 1 and Purc_Book_Type = 1 and Purc_Vat_Perc >0 and Dist_Purc_Type=4"
        Sql &= Get_MCL_Filt("and", "Head.Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql &= " group by Dtl.Purc_No"
        Sql &= ", Purc_Vat_Perc"
        Sql &= ", Calc_formula, Calc_PartOfRate, Calc_AddTax"
        Sql &= ", Head.Purc_Inv_Dt"
        Sql &= ", Head.Purc_Inv_no"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then Sql &= ",Dist_Name" Else Sql &= ",Dist_Payable_Name"
        If (Cfg_Vat_Format = 1) Then Sql &= ", Dist_Tin_Number" Else Sql &= ", Dist_GST_Number"
        ' Commodity_Schedule is used outside an aggregate in the Schedule expression, so it is
        ' grouped along with the commodity code.
        Sql &= ", Item_Commodity, Commodity_Schedule"

        Return Sql

    End Function

End Module
