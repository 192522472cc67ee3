' Builds the SQL text for several purchase reports and sets up the matching column layouts on a
' Bp_Report. Each Get_..._Query function assigns its statement to Sql and returns it, and its
' Set_..._Columns partner adds columns whose field keys must equal the aliases that query selects.
' The item-wise tax query reads the purchase tables directly, while the statistics queries read an
' already-filled table named by TmpSqlTable. The reorder query is only a stored procedure name.
' Each Set routine writes the column definitions back into Json only when the caller passes a
' non-empty Json.
Imports ZendeNo

Partial Module Mod_Webservice_Pur
    ''' <summary>
    ''' Returns one row per purchase, GST rate and distributor, with the taxable value rebuilt from
    ''' detail amounts. Cfg_Dist_Name_Display_Type picks which distributor name column is selected
    ''' and grouped. Cfg_Report_Date picks whether the date range applies to the invoice date or the
    ''' purchase date.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_TaxDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal DtpFromDt As Date, ByVal DtptoDt As Date, ByVal Cfg_Report_Date As Integer, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer)
        'Purchase ItemWise Tax Details
        Sql = "Select "
        Sql += " Dtl.Purc_No"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        Sql += ", Dist_Tin_Number"
        Sql += ", Dist_GST_Number"
        Sql += ", Head.Purc_Inv_no"
        Sql += ", Head.Purc_Inv_Dt"
        Sql += ", Purc_Inv_Amt"
        Sql += ", sum(Dtl.Purc_Basic_Amt)"
        ' Each discount or charge counts only when its token appears in the row's Calc_formula.
        ' Example: with "<<2>>" and "<<6>>" present, basic 1000, item discount 50 and freight 20
        ' give 970.
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc2_Amt) else 0 end"
        Sql += "+ case when charindex('<<6>>',Calc_formula) <> 0 then sum(Dtl.Purc_Freight_Amt) else 0 end"
        Sql += "+ case when charindex('<<7>>',Calc_formula) <> 0 then sum(Dtl.Purc_Packing_Amt) else 0 end "
        ' Cess is subtracted per detail row only when the formula lacks the token and the matching
        ' config row is part of the rate but not added tax. When no config row exists,
        ' Calc_PartOfRate is null, so the test is not true and 0 is added.
        Sql += "+ sum(case when charindex('<<16>>',Calc_formula) = 0 and adcess.Calc_PartOfRate <> 0 and adcess.Calc_AddTax = 0 then -adcess.Purc_AddlCess_Amt else 0 end)   "
        Sql += "+ sum(case when charindex('<<22>>',Calc_formula) = 0 and cess.Calc_PartOfRate <> 0 and cess.Calc_AddTax = 0 then -cess.Purc_Cess_Amt else 0 end)   "
        ' GST is taken back out when calc number 4 is configured as part of rate and not added
        ' tax. Continuing the example, VAT of 100 turns 970 into 870.
        Sql += "+ case when calc.Calc_PartOfRate <> 0 and calc.Calc_AddTax = 0 then -sum(Dtl.Purc_Vat_Amt) else 0 end as Amount    "
        Sql += ", Purc_Vat_Perc"

        ' SGST and CGST are filled only when Dist_Purc_Type is not 2. Type 2 sends the whole
        ' Purc_Vat_Amt into IGST and zeroes the other two, so GST always equals SGST plus CGST or
        ' equals IGST.
        Sql += ", Sum(Dtl.Purc_Vat_Amt) As GST, Case when Dist_Purc_Type<>2 then Sum(Purc_Sgst_Amt) else 0 end As SGST"
        Sql += ", Case when Dist_Purc_Type<>2 then Sum(Purc_cgst_Amt) else 0 end As CGST,case when Dist_Purc_type=2 then Sum(Dtl.Purc_Vat_Amt) else 0 end IGST"
        Sql += ", Sum(Dtl.purc_cess_amt) As Cess_Amt,Sum(Dtl.Purc_addlCess_amt) As AddlCess_Amt"

        Sql += " From Tran_Purc_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_Purc_Head Head with (nolock) on Head.Purc_No = Dtl.Purc_No"
        Sql += " inner join Mast_Distributor with (nolock) on Dist_Code = Purc_Dist_Code"
        Sql += " inner join ( "
        ' Joining tran_purc_dtl to itself, with a left join to the config row for calc 16, yields
        ' exactly one row per Purc_No and Purc_Sno. The inner join on both keys therefore neither
        ' drops nor duplicates detail rows.
        Sql += " Select Purc_No, Purc_Sno, Purc_AddlCess_Amt, Calc_PartOfRate, Calc_AddTax from tran_purc_dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purc_Formula_Id and Calc_No = 16 "
        Sql += " ) adcess on adcess.Purc_No = Dtl.Purc_No and adcess.Purc_Sno = Dtl.Purc_Sno "
        Sql += " inner join (  "
        Sql += " Select Purc_No, Purc_Sno, Purc_Cess_Amt, Calc_PartOfRate, Calc_AddTax from tran_purc_dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purc_Formula_Id and Calc_No = 22 "
        Sql += " ) cess on cess.Purc_No = Dtl.Purc_No and cess.Purc_Sno = Dtl.Purc_Sno "
        ' The left join keeps purchases whose formula has no calc 4 row. Their calc columns are
        ' null, so the GST-removal branch yields 0.
        Sql += " left outer join Mast_calc_config calc with (nolock) on calc_formula_no = Purc_formula_id and Calc_No = 4"
        ' Equal From and To dates produce an equality test, and different dates produce an
        ' inclusive BETWEEN. The date text comes from Sql_Date_Text.
        If DtpFromDt <> DtptoDt Then
            If Cfg_Report_Date = 1 Then
                Sql += " where Purc_Inv_Dt between '" & Sql_Date_Text(DtpFromDt) & "' and '" & Sql_Date_Text(DtptoDt) & "'"
            Else
                Sql += " where Purc_Date between '" & Sql_Date_Text(DtpFromDt) & "' and '" & Sql_Date_Text(DtptoDt) & "'"
            End If
        Else
            If Cfg_Report_Date = 1 Then
                Sql += " where Purc_Inv_Dt = '" & Sql_Date_Text(DtpFromDt) & "'"
            Else
                Sql += " where Purc_Date = '" & Sql_Date_Text(DtpFromDt) & "'"
            End If
        End If
        ' Every later filter starts with "and" because the date condition above always opens the
        ' WHERE clause.
        Sql += " and Purc_Status = 1"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and Purc_Book_Type = " & Drill_Down_Report_Book_Type & ""
        End If
        ' Get_MCL_Filt is given "and" and Head.Purc_Comp, and its text is placed before GROUP BY
        ' so it stays inside the WHERE clause.
        Sql += Get_MCL_Filt("and", "Head.Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' Every non-aggregated select item must be grouped. Calc_formula and calc.Calc_PartOfRate
        ' / Calc_AddTax appear here because they are used in CASE tests outside the sums. The name
        ' column repeats the same config branch used in the select list.
        Sql += " group by Dtl.Purc_No"
        Sql += ", Purc_Vat_Perc"
        Sql += ", Calc_formula"
        Sql += ", Head.Purc_Inv_Dt"
        Sql += ", Head.Purc_Inv_no"
        Sql += ", Purc_Inv_Amt"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        Sql += ",Dist_Tin_Number,calc.Calc_PartOfRate,calc.Calc_AddTax,Dist_Purc_Type,Dist_GSt_Number"
        Return Sql
    End Function
    ''' <summary>
    ''' Adds the item-wise tax columns in display order. "Sum" on the amount columns asks for
    ''' totals, and the format strings group digits for currency.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_TaxDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        ' The query selects Dist_Name or Dist_Payable_Name without an alias, so the column key
        ' switches on the same setting to match.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, True)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, True)
        End If
        MyRep.Add("Dist_Tin_Number", "Tin", 100, False, , , "C")
        MyRep.Add("Dist_GST_Number", "GST No", 150, False, , , "C")
        MyRep.Add("Purc_Inv_no", "Invoice No", 80, False,,,)
        MyRep.Add("Purc_Inv_Dt", "Invoice Date", 80, False, "dd/MM/yyyy",,)
        MyRep.Add("Purc_Inv_Amt", "Inovice Amt", 100, False, "#,##,##,###.00",,"R")
        MyRep.Add("Amount", "Taxable Value", 120, False, "#,##,##,###.00", "Sum", "R",)
        MyRep.Add("Purc_Vat_Perc", "GST Rate", 80, False, "#0.00", , "R")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R",)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R",)
        MyRep.Add("AddlCess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R",)

        ' Json is an in/out flag. If it is empty, only MyRep is configured. If it is not empty, it
        ' is replaced by the exported column JSON.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
    ''' <summary>
    ''' The statement returned is only the stored procedure name "sp_reorder", so the caller runs it
    ''' as a procedure call rather than a SELECT.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_Reorder_Query(ByVal TmpSqlTable As String)
        Sql = "sp_reorder"
        Return Sql
    End Function
    ''' <summary>
    ''' The item and distributor codes are added with width 0, presumably carrying keys rather than
    ''' display text.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_Reorder_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Default_Filter As String)
        MyRep.Add("distitem_item_code", "Item_Code", 0, True, , , "L", True,)
        MyRep.Add("DistItem_Dist_Code", "Dist_Code", 0, True, , , "L", True,)
        ' A Default_Filter of exactly "0" gives the distributor column a width of 250. Any other
        ' value, including empty, uses the same width-0 form as the code columns.
        If Default_Filter = "0" Then
            MyRep.Add("Dist_Name", "Distributor", 250, False, , , "L", True,)
        Else
            MyRep.Add("Dist_Name", "Distributor", 0, True, , , "L", True,)
        End If

        MyRep.Add("Item_id", "Item Id", 80, False, , , "L", True,)
        MyRep.Add("Item_Name", "Item Name", 200, False, , , "L", True,)
        MyRep.Add("Net_Cost", "Net Cost", 80, False, "#,##,##,###.00", , "R",)
        MyRep.Add("mrp", "MRP", 100, False, "#0.00", ,"R",)
        MyRep.Add("pur_dt", "Pur Date", 80, False, "dd/MM/yyyy", , "L",)
        MyRep.Add("Pur_Qty", "Pur Qty", 80, False, , , "R",)
        MyRep.Add("Sal_Qty", "Sale Qty", 80, False, , , "R",)
        MyRep.Add("Cur_Stock", "Stock", 80, False, , , "R",)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub
    ''' <summary>
    ''' Totals the movement figures per distributor from the table named TmpSqlTable. That table
    ''' must already hold the summed columns, Purc_Book_Type and the distributor name columns.
    ''' Isnull turns a group with no values into 0.
    ''' </summary>
    Public Function Get_Report_Purchase_Stat_DistSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        'Purchase Statistics
        Sql = "Select"
        Sql += " Dist_code,Dist_Id"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            ' Aliasing the payable name to Dist_Name lets the column layout keep one fixed key
            ' whichever name setting is used.
            Sql += ",Dist_Payable_Name As Dist_Name"
        End If
        Sql += ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql += ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql += ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql += ", Isnull(Sum(sales_value),0) as Sales_Value"
        ' Perc_Sales is sales value as a percentage of purchase value. For example, sales 450
        ' against purchase 600 gives 75.
        Sql += ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql += ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql += ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql += ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql += ", Isnull(Sum(Stkupdt_Value),0) as Stock_Update_Value"
        Sql += ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql += ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql += ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql += ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql += " From " & TmpSqlTable
        ' The book-type condition opens with WHERE when Drill_Down_Report_Query is empty, and with
        ' "and" otherwise.
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql += " where "
            Else
                Sql += " and "
            End If
            Sql += " Purc_Book_Type = " & Drill_Down_Report_Book_Type & ""
        End If
        ' The sql_Where argument is overwritten with " and " before Def_Filter is appended, so the
        ' passed value never reaches the statement.
        If Def_Filter <> "" Then
            sql_Where = " and "
            Sql += sql_Where & Def_Filter
        End If
        ' The grouping repeats the underlying name column chosen above, not its alias.
        Sql += " Group by Dist_Id, Dist_code"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        Return Sql
    End Function
    ''' <summary>
    ''' The field keys here match the aliases of the distributor summary query, including Dist_Name
    ''' in both name modes. Dist_code is carried with width 0.
    ''' </summary>
    Public Sub Set_Report_Purchase_Stat_DistSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_code", "Dist_code", 0, True, , , "L", True,)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, , , "L", True,)
        MyRep.Add("Dist_Name", "Dist Name", 250, False, , , "L",,)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, , "sum", "R", True,)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R",, True)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, , "Sum", "R",,)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 160, False, "#,##,##,###.00", "Sum", "R",,)
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, , , "R",,)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, , "Sum", "R",,)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 100, False, "#,##,##,###.00", "Sum", "R",,)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, , "Sum", "R",,)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R",,)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, , "Sum", "R",,)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 100, False, "#,##,##,###.00", "Sum", "R",,)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, , "Sum", "R",,)
        MyRep.Add("Closing_Value", "Closing Value", 140, False, "#,##,##,###.00", "Sum", "R",,)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    ''' <summary>
    ''' Same totals as the distributor summary, but split into one row per distributor per calendar
    ''' month. Month and year are both grouped, so the same month in different years stays separate.
    ''' </summary>
    Public Function Get_Report_Purchase_Stat_DistMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        'Purchase Statistics Distributor Month Wise
        Sql = "Select"
        Sql += " Dist_code,Dist_Id"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name As Dist_Name"
        End If
        Sql += ", Month(purchase_date) as Month_Date"
        Sql += ", Year(purchase_date) as Year_Date"
        ' Min(Purchase_Date) gives each group a real date that the "MMMM yyyy" column can format.
        ' For example, purchases on days 3 and 17 of a month yield day 3, shown as that month and
        ' year.
        Sql += ", Min(Purchase_Date) As Date"
        Sql += ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql += ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql += ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql += ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql += ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql += ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql += ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql += ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql += ", Isnull(Sum(Stkupdt_Value),0) as stock_Update_Value"
        Sql += ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql += ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql += ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql += ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        Sql += " From " & TmpSqlTable
        ' WHERE is always written here. The book-type test, when present, is the first condition,
        ' and the drill-down query and Def_Filter follow with "and".
        Sql += " Where"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " Purc_Book_Type = " & Drill_Down_Report_Book_Type & ""
        End If
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " and " & Drill_Down_Report_Query
        End If
        If Def_Filter <> "" Then
            sql_Where = " And "
            Sql += sql_Where & Def_Filter
        End If
        Sql += " Group by Dist_Id, Dist_code,Month(purchase_date),Year(purchase_date)"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        Return Sql
    End Function
    ''' <summary>
    ''' Month_Date and Year_Date are width 0. The visible month label comes from the Date column
    ''' instead.
    ''' </summary>
    Public Sub Set_Report_Purchase_Stat_DistMonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_code", "Dist_code", 0, True, , , "L", True,)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, , , "L", True,)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, , , "L", True,)
        MyRep.Add("Month_Date", "Month_Date", 0, True, , , "L", True,)
        MyRep.Add("Year_Date", "Year_Date", 0, True, , , "L", True,)
        MyRep.Add("Date", "Month", 110, False, "MMMM yyyy", , "L", True,)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, , "Sum", "R", True,)
        MyRep.Add("Purchase_Value", "Purchase Value", 140, False, "#,##,##,###.00", "Sum", "R",, True)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R",,)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 140, False, "#,##,##,###.00", "Sum", "R",,)
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, , , "R",,)

        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#,##,##,###.00", "Sum", "R",,)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R",,)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, , "Sum", "R",,)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R",,)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#,##,##,###.00", "Sum", "R",,)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R",,)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R",,)
        MyRep.Add("Closing_Value", "Closing Value", 130, False, "#,##,##,###.00", "Sum", "R",,)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
    ''' <summary>
    ''' Same totals broken down per purchase bill, keyed by purchase number, reference, dates and
    ''' invoice number within each distributor.
    ''' </summary>
    Public Function Get_Report_Purchase_Stat_DistInvSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal sql_Where As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        'Purchase Statistics - Distributor Bill Wise
        Sql = "Select"
        Sql += " Purc_No"
        Sql += ", Purc_Ref_No"
        Sql += ", Purchase_Date"
        Sql += ", Purc_Inv_No"
        Sql += ", Invoice_Date"
        Sql += ", Dist_code,Dist_Id"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name As Dist_Name"
        End If
        Sql += ", Isnull(Sum(Purchase_stock),0) as Purchase_Stock"
        Sql += ", Isnull(Sum(Purchase_value),0) As Purchase_Value"
        Sql += ", Isnull(Sum(Sold_Stock),0) as Sold_Stock"
        Sql += ", Isnull(Sum(sales_value),0) as Sales_Value"
        Sql += ", (Isnull(Sum(sales_value),0)/Isnull(Sum(Purchase_value),0))*100 As Perc_Sales"
        Sql += ", Isnull(Sum(Others_Inn),0) as Other_Inward_Stock"
        Sql += ", Isnull(Sum(Otherinn_values),0) as Other_Inward_Values"
        Sql += ", Isnull(Sum(Stkupdt),0) as Stock_Update"
        Sql += ", Isnull(Sum(Stkupdt_Value),0) as stock_Update_Value"
        Sql += ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql += ", Isnull(Sum(OtherOut_values),0) as Others_Outward_Values"
        Sql += ", Isnull(Sum(closing_Stock),0) as Closing_stock"
        Sql += ", Isnull(Sum(closting_Stock_values),0) as Closing_Value"
        ' Amount and Days are not summed. Max returns a single value per bill group, the largest
        ' one present.
        Sql += ", Max(Amount) as Amount"
        Sql += ", Max(Days) as Days"
        Sql += " From " & TmpSqlTable
        Sql += " Where"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " Purc_Book_Type = " & Drill_Down_Report_Book_Type & ""
        End If
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " and " & Drill_Down_Report_Query
        End If
        If Def_Filter <> "" Then
            sql_Where = " and "
            Sql += sql_Where & Def_Filter
        End If
        ' Every bill-level column selected without an aggregate is listed here so that each
        ' purchase forms its own group.
        Sql += " Group by Dist_code,Dist_Id,Purc_No,Purc_Ref_No,Purchase_Date,Purc_Inv_No,Invoice_Date"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name "
        End If

        Return Sql
    End Function

End Module
