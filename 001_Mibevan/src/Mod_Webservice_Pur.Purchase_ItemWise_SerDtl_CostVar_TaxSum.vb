' Builds the SQL text and the matching column layouts for four item-wise purchase reports:
' serial-number detail, product invoice detail, cost variance and tax summary. Each report has a
' Get_..._Query function and a Set_..._Columns routine. The function assigns its statement to Sql,
' which lives outside these functions, so each call overwrites it and returns that same text. The
' routine registers columns on a ZendeNo.Bp_Report, and their keys must match the aliases the
' query selects. A caller runs both for one report, with the same flags and config values so that
' query and layout stay in step.
Imports BillPassBL
Imports Newtonsoft.Json
Partial Module Mod_Webservice_Pur

    ''' <summary>
    ''' Reads the purchase and serial tables directly rather than a prepared temporary table. It
    ''' returns one row per serial number received on a purchase line, and the date range is always
    ''' applied to Purc_Date.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_SerDtl_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Int32, Drill_Down_Report_Query As String, Def_Filter As String,
                                                             Sql_Where As String, DtpFromDt As Date, DtptoDt As Date)

        Sql = "Select Head.Purc_No As Purc_No"
        Sql += ", Purc_Date"
        Sql += ", Purc_Ref_No"
        Sql += ", Dist_Name"
        Sql += ", Dist_Payable_Name"
        Sql += ", Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", ser_No"
        Sql += ", Ser_Serial_no"
        Sql += ", Ser_IMEI_No"
        Sql += ", Ser_Battery_No"
        Sql += ", Ser_Charger_No"
        ' Only a status of 0 reads as Available. Any other value, or NULL (NULL = 0 is not true in
        ' SQL), falls to the else branch and shows Sold.
        Sql += ", Case When Ser_Status=0 then 'Available' else 'Sold' end As Status"
        Sql += "  From Mast_Item with (nolock) "
        Sql += " inner join Tran_purc_dtl dtl with(Nolock) on purc_item_code=item_code"
        Sql += " inner join Tran_purc_head head with (nolock) on head.purc_no=dtl.purc_no"
        Sql += " Inner Join Mast_Distributor with (nolock) on Dist_code=Purc_dist_code"
        Sql += " inner join Mast_item_serial Mser With (nolock) on item_code=Mser.ser_item_code "
        ' Matching on item, line number (Purc_Sno to ser_tran_sno), serial number and purchase
        ' number pins each serial transaction row to one purchase line. Without all of these keys,
        ' a serial of the same item could repeat across lines or bills.
        Sql += " inner join Tran_serial_dtl Tser With (nolock) on Tser.ser_Item_code=Mser.ser_Item_code and purc_sno=ser_tran_sno and ser_ser_no=ser_No"
        Sql += " and Head.Purc_No=Ser_Tran_No"
        ' Between includes both end dates. The date text is placed inside quotes, so Sql_Date_Text
        ' must return a form the server parses as a date.
        Sql += " Where Purc_Date Between '" & Sql_Date_Text(DtpFromDt) & "' and '" & Sql_Date_Text(DtptoDt) & "'"
        ' Keeps only serial movements recorded against purchases, so the same serial's sale or
        ' other transactions add no rows.
        Sql += " and Ser_Tran_Type='Pur'"

        ' The drill-down text is appended as given after And, so it must be a complete condition
        ' over columns visible in this join.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " And " & Drill_Down_Report_Query
        End If


        Return Sql
    End Function

    ''' <summary>
    ''' Keys here must match the aliases in Get_Report_Purchase_ItemWise_SerDtl_Query. The serial
    ''' columns use the selected spellings, such as Ser_Serial_no.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_SerDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Cfg_Dist_Name_Display_Type As Int32)
        MyRep.Add("Purc_No", "Purc_No", 0, True)
        MyRep.Add("Purc_Date", "Purc Date", 80, , "dd/MM/yyyy", , "L")
        ' A setting of 0 shows the distributor name, and any other value shows the payable name
        ' under the same heading. The query selects both, so either choice finds its column.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250, , , , , , , , , True)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250, , , , , , , , , True)
        End If
        MyRep.Add("Purc_Ref_No", "Purc No", 70, , , , "L")
        MyRep.Add("Item_Code", "Item Code", 0, True, , , "L")
        MyRep.Add("Item_Id", "Item Id", 80, , , , "L")
        MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)
        MyRep.Add("Ser_Serial_no", "SERIAL No", 250, , , , "L")
        MyRep.Add("Ser_IMEI_No", "IMEI", 250, , , , "L")
        MyRep.Add("Ser_Battery_No", "BATTERY NO", 250, , , , "L")
        MyRep.Add("Ser_Charger_No", "CHARGER", 250, , , , "L")
        MyRep.Add("Status", "Status", 100, , , , "L")
        ' Json works as a request flag: only a non-empty incoming value is replaced by the
        ' exported column definition, and an empty string is left empty.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub


    ''' <summary>
    ''' Selects from TmpSqlTable, which must already hold the purchase, distributor, item, variant
    ''' and batch columns named here.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdInvDtl_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Int32, Drill_Down_Report_Query As String, Def_Filter As String,
                                                         Sql_Where As String, Profit_Report_Query As String, Order_Report_String As String, Is_Var_Brand As Boolean, Is_Var_Style As Boolean, Is_Var_Colour As Boolean, Is_Var_Size As Boolean,
                                                         Is_Var_Design As Boolean, Is_Var_Gender As Boolean, Is_Var_Material As Boolean)

        Sql = "Select Purc_No "
        Sql &= ", Purc_ref_No"
        Sql &= ", Dist_id"
        Sql &= ", Dist_Name"
        Sql &= ", Dist_Payable_Name"
        Sql &= ", Purc_inv_no"
        Sql &= ", Purc_inv_dt"
        Sql &= ", Item_Id"
        Sql &= ", Item_Name"
        ' Variant columns are added only for HyperMarket or Apparel installs, and then only those
        ' whose flag is set. Set_Report_Purchase_ItemWise_ProdInvDtl_Columns applies the same
        ' test, so both must change together.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand Then Sql &= ", Var_Brand_Name"
            If Is_Var_Style Then Sql &= ", Var_Style_Name"
            If Is_Var_Design Then Sql &= ", Var_Design_Code"
            If Is_Var_Colour Then Sql &= ", Var_Colour_Name"
            If Is_Var_Size Then Sql &= ", Var_Size_Name"
            If Is_Var_Gender Then Sql &= ", Var_Gender_Name"
            If Is_Var_Material Then Sql &= ", Var_Material_Name"
        End If
        Sql &= ", Batchdtl_netcost"
        Sql &= ", Purc_Selling"
        Sql &= ", Purc_Mrp"
        Sql &= ", Batchdtl_Recd_qty"
        Sql &= ", Batchdtl_cur_Stock"
        Sql &= " from " & TmpSqlTable

        ' The incoming Sql_Where is discarded and reused as the connector for the next clause: "
        ' where " until a condition is written, then " and ". For example, with no drill-down,
        ' book type 3 and Def_Filter "X", the tail becomes " where  Purc_Book_Type = 3 and X".
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        ' A book type of 0 or below adds no filter, so every book type is included.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= Sql_Where & " Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then
            Sql &= Sql_Where & Def_Filter
        End If

        Return Sql

    End Function

    ''' <summary>
    ''' The columns mirror the ProdInvDtl query, including the same business-type and per-flag
    ''' variant tests. A mismatch would register a column the query did not select.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdInvDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Is_Var_Brand As Boolean, Is_Var_Style As Boolean, Is_Var_Colour As Boolean, Is_Var_Size As Boolean,
                                                         Is_Var_Design As Boolean, Is_Var_Gender As Boolean, Is_Var_Material As Boolean, Cfg_Dist_Name_Display_Type As Int32)

        MyRep.Add("Purc_No", "Purc_No", 0, True)
        MyRep.Add("Purc_ref_No", "Purc No", 70, , , , "L")
        MyRep.Add("Dist_id", "Dist Id", 80, , , , "L")
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250, , , , , , , , , True)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250, , , , , , , , , True)
        End If
        MyRep.Add("Purc_inv_no", "Invoice No", 70, , , , "L")
        MyRep.Add("Purc_inv_dt", "Invoice Date", 80, , "dd/MM/yyyy", , "L")
        MyRep.Add("Item_Id", "Item Id", 80, , , , "L")
        MyRep.Add("Item_Name", "Item Name", 250, , , , "L")
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, , , , "L")
            If Is_Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, , , , "L")
            If Is_Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, , , , "L")
            If Is_Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, , , , "L")
            If Is_Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, , , , "L")
            If Is_Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, , , , "L")
            If Is_Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, , , , "L")
        End If
        ' Cost is formatted to four decimals, while selling, MRP and quantities use two decimals
        ' with grouped digits. Only the two quantity columns pass "Sum".
        MyRep.Add("Batchdtl_netcost", "Cost", 80, , "#0.0000", , "R")
        MyRep.Add("Purc_Selling", "Selling", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Purc_Mrp", "MRP", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Batchdtl_Recd_qty", "Received Qty", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Batchdtl_cur_Stock", "Invoice Cur Stock", 150, , "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub

    ''' <summary>
    ''' Compares each current purchase line in TmpSqlTable (alias cur) with the batch detail
    ''' referenced by its Purc_Prev_BatchDtl_Code. It lists only the lines where the compared prices
    ''' changed.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_CostVar_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Int32, Drill_Down_Report_Query As String, Def_Filter As String,
                                                         Sql_Where As String, Cfg_Variance_Based_selling As Int32)

        Sql = "Select "
        Sql &= " Purc_No"
        Sql &= ", Purc_Date"
        Sql &= ", Purc_Ref_No"
        Sql &= ", Purc_Sno"
        Sql &= ", Purc_Item_Code"
        Sql &= ", Item_Id"
        Sql &= ", Item_Name"
        Sql &= ", Purc_Billed_Qty"
        Sql &= ", Purc_Recd_Qty"
        Sql &= ", isnull(Prev_Purc_Recd_Qty, 0) Prev_Purc_Recd_Qty"
        Sql &= ", Purc_Free_Qty"
        Sql &= ", isnull(Prev_Purc_Free_Qty, 0) Prev_Purc_Free_Qty"
        Sql &= ", Purc_Cost"
        Sql &= ", isnull(Prev_Purc_Cost, 0) Prev_Purc_Cost"
        Sql &= ", BatchDtl_NetCost"
        Sql &= ", isnull(Prev_BatchDtl_NetCost, 0) Prev_BatchDtl_NetCost"
        Sql &= ", Batch_Selling"
        Sql &= ", isnull(Prev_Batch_Selling, 0) Prev_Batch_Selling"
        Sql &= ", Batch_Mrp"
        Sql &= ", isnull(Prev_Batch_Mrp, 0) Prev_Batch_Mrp"
        Sql &= " from " & TmpSqlTable & " cur"
        ' Left joins keep lines that have no earlier batch. For those, every Prev_ value is NULL
        ' and isnull turns it into 0, so a first purchase with any nonzero cost, selling or MRP
        ' counts as a variance.
        Sql &= " left outer Join ("      'Previous Batch dtl
        Sql &= " Select Purc_BatchDtl_Code"
        Sql &= ", Purc_Recd_Qty as Prev_Purc_Recd_Qty"
        Sql &= ", Purc_Free_Qty as Prev_Purc_Free_Qty"
        Sql &= ", Purc_Cost as Prev_Purc_Cost"
        Sql &= ", Purc_Taxable_Cost as Prev_Purc_Taxable_Cost"
        Sql &= " from Tran_Purc_Dtl"
        Sql &= " ) Prv on Prv.Purc_BatchDtl_Code = Cur.Purc_Prev_BatchDtl_Code"
        ' Previous net cost is the old batch detail's taxable amount plus its tax amount; for
        ' example, 100 taxable and 18 tax give 118. Its batch code then links to the batch header
        ' for the previous MRP and selling.
        Sql &= " left outer join (Select BatchDtl_Code as Prev_BatchDtl_Code, BatchDtl_Batch_Code as Prev_BatchDtl_Batch_Code, BatchDtl_Pur_Taxable + BatchDtl_Pur_Tax_Amt as Prev_BatchDtl_NetCost from mast_item_batch_dtl) BatchDtl on Prev_BatchDtl_Code = Cur.Purc_Prev_BatchDtl_Code"
        Sql &= " left outer join (Select Batch_Code as Prev_Batch_Code, Batch_Mrp as Prev_Batch_Mrp, Batch_Selling as Prev_Batch_Selling from mast_item_batch) BatchSum on Prev_Batch_Code = Prev_BatchDtl_Batch_Code"

        Sql &= " where "
        Sql &= " ("

        ' A setting of 1 flags only selling or MRP changes. Any other value also flags changes in
        ' purchase cost and net cost. Quantities are shown but never compared.
        If Cfg_Variance_Based_selling = 1 Then
            Sql &= " Batch_Selling <> isnull(Prev_Batch_Selling, 0)"
            Sql &= " or Batch_Mrp <> isnull(Prev_Batch_Mrp, 0)"
        Else
            Sql &= " Purc_Cost <> isnull(Prev_Purc_Cost, 0)"
            Sql &= " or Batch_Selling <> isnull(Prev_Batch_Selling, 0)"
            Sql &= " or Batch_Mrp <> isnull(Prev_Batch_Mrp, 0)"
            Sql &= " or BatchDtl_NetCost <> isnull(Prev_BatchDtl_NetCost, 0)"
        End If
        Sql &= " )"

        ' The where clause is already open with the variance test in parentheses, so every later
        ' filter joins with " and ". The parentheses keep the or-chain from absorbing those
        ' filters.
        Sql_Where = " and "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " and " & Drill_Down_Report_Query

        End If

        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= Sql_Where & " Purc_Book_Type = " & Drill_Down_Report_Book_Type

        End If

        If Def_Filter <> "" Then
            Sql &= Sql_Where & Def_Filter
        End If

        Return Sql

    End Function


    ''' <summary>
    ''' Each current value sits beside its Prev_ counterpart, using the same formats as the query's
    ''' compared columns.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_CostVar_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Cfg_Dist_Name_Display_Type As Int32)

        MyRep.Add("Purc_No", "Purc_No", 0, True)
        MyRep.Add("Purc_Date", "Purc Date", 80, , "dd/MM/yyyy", , "L")
        MyRep.Add("Purc_Ref_No", "Purc No", 70, , , , "L")
        MyRep.Add("Purc_Item_Code", "Item Code", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80, , , , "L")
        MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, , , , "R")
        MyRep.Add("Prev_Purc_Recd_Qty", "Prev Qty", 100, , , , "R")
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, , , , "R")
        MyRep.Add("Prev_Purc_Free_Qty", "Prev Free_Qty", 100, , , , "R")
        MyRep.Add("Purc_Cost", "Cost", 80, , "#0.0000", , "R")
        MyRep.Add("Prev_Purc_Cost", "Prev Cost", 80, , "#0.0000", , "R")
        MyRep.Add("BatchDtl_NetCost", "Net Cost", 80, , "#0.0000", , "R")
        MyRep.Add("Prev_BatchDtl_NetCost", "Prev Net_Cost", 80, , "#0.0000", , "R")
        MyRep.Add("Batch_Selling", "Selling", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Prev_Batch_Selling", "Prev Selling", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Batch_Mrp", "MRP", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Prev_Batch_Mrp", "Prev MRP", 80, , "#,##,##,###.00", , "R")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub

    ''' <summary>
    ''' Returns one row per GST rate and tax grouping from the detail and head tables. The Amount
    ''' column is rebuilt from each line's basic amount plus or minus the charges and taxes chosen
    ''' by the line's calculation formula.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_Taxsum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Int32, Drill_Down_Report_Query As String, Def_Filter As String,
                                                          Sql_Where As String, DtpFromDt As Date, DtptoDt As Date, Cfg_Report_Date As Int32,
                                                          Prop_Multiple_Company_Code As Int32)

        Sql = "Select "
        Sql &= " sum(Dtl.Purc_Basic_Amt)"
        ' charindex tests whether a token appears in Calc_formula. When <<2>>, <<3>> or <<18>> is
        ' present, the matching discount is subtracted, and when <<6>> or <<7>> is present,
        ' freight or packing is added. An absent token contributes 0.
        Sql &= "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc_Amt) else 0 end"
        Sql &= "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Cash_Disc1_Amt) else 0 end"
        Sql &= "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc2_Amt) else 0 end"
        Sql &= "+ case when charindex('<<6>>',Calc_formula) <> 0 then sum(Dtl.Purc_Freight_Amt) else 0 end"
        Sql &= "+ case when charindex('<<7>>',Calc_formula) <> 0 then sum(Dtl.Purc_Packing_Amt) else 0 end "
        ' These tests sit inside SUM because the cess settings come from per-line rows. A cess is
        ' subtracted only when its token is absent from the formula and its config row has
        ' Calc_PartOfRate nonzero and Calc_AddTax 0; a line with no config row contributes 0.
        Sql &= "+ sum(case when charindex('<<16>>',Calc_formula) = 0 and adcess.Calc_PartOfRate <> 0 and adcess.Calc_AddTax = 0 then -adcess.Purc_AddlCess_Amt else 0 end)   "
        Sql &= "+ sum(case when charindex('<<22>>',Calc_formula) = 0 and cess.Calc_PartOfRate <> 0 and cess.Calc_AddTax = 0 then -cess.Purc_Cess_Amt else 0 end)   "
        ' The tax amount is removed from the taxable value when the Calc_No 4 row has
        ' Calc_PartOfRate nonzero and Calc_AddTax 0. These columns are grouped, so the test is
        ' made once per group.
        Sql &= "+ case when calc.Calc_PartOfRate <> 0 and calc.Calc_AddTax = 0 then -sum(Dtl.Purc_Vat_Amt) else 0 end as Amount "
        Sql &= ", Purc_Vat_Perc"
        ' A Dist_Purc_Type of 2 reports the whole tax amount as IGST with SGST and CGST at 0. Any
        ' other type, including a NULL from the left join, reports SGST and CGST with IGST at 0.
        Sql &= ", Sum(Dtl.Purc_Vat_Amt) As GST, Case when Dist_Purc_Type<>2 then Sum(Purc_Sgst_Amt) else 0 end As SGST"
        Sql &= ", Case when Dist_Purc_Type<>2 then Sum(Purc_cgst_Amt) else 0 end As CGST,case when Dist_Purc_type=2 then Sum(Dtl.Purc_Vat_Amt) else 0 end IGST"
        Sql &= ", Sum(Dtl.purc_cess_amt) As Cess_Amt,Sum(Dtl.Purc_addlCess_amt) As AddlCess_Amt"
        Sql &= " From Tran_Purc_Dtl Dtl with (nolock)"
        Sql &= " inner join Tran_Purc_Head Head with (nolock) on Head.Purc_No = Dtl.Purc_No"
        Sql &= " left join Mast_Distributor On Dist_code=Purc_Dist_Code"
        ' Each derived table returns purchase lines keyed by Purc_No and Purc_Sno, with the
        ' Calc_No 16 or Calc_No 22 config attached. Lines join one-to-one only while at most one
        ' config row matches a formula number.
        Sql &= " inner join ( "
        Sql &= " Select Purc_No, Purc_Sno, Purc_AddlCess_Amt, Calc_PartOfRate, Calc_AddTax from tran_purc_dtl with (nolock) "
        Sql &= " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purc_Formula_Id and Calc_No = 16 "
        Sql &= " ) adcess on adcess.Purc_No = Dtl.Purc_No and adcess.Purc_Sno = Dtl.Purc_Sno "
        Sql &= " inner join (  "
        Sql &= " Select Purc_No, Purc_Sno, Purc_Cess_Amt, Calc_PartOfRate, Calc_AddTax from tran_purc_dtl with (nolock) "
        Sql &= " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purc_Formula_Id and Calc_No = 22 "
        Sql &= " ) cess on cess.Purc_No = Dtl.Purc_No and cess.Purc_Sno = Dtl.Purc_Sno "
        Sql &= " left outer join Mast_calc_config calc with (nolock) on calc_formula_no = Purc_formula_id and Calc_No = 4"
        ' Equal from and to dates use an equality test instead of Between. Cfg_Report_Date 1
        ' filters on invoice date, and any other value filters on purchase date.
        If DtpFromDt <> DtptoDt Then
            If Cfg_Report_Date = 1 Then
                Sql &= " where Purc_Inv_Dt between '" & Sql_Date_Text(DtpFromDt) & "' and '" & Sql_Date_Text(DtptoDt) & "'"
            Else
                Sql &= " where Purc_Date between '" & Sql_Date_Text(DtpFromDt) & "' and '" & Sql_Date_Text(DtptoDt) & "'"
            End If
        Else
            If Cfg_Report_Date = 1 Then
                Sql &= " where Purc_Inv_dt = '" & Sql_Date_Text(DtpFromDt) & "'"
            Else
                Sql &= " where Purc_Date = '" & Sql_Date_Text(DtpFromDt) & "'"
            End If
        End If
        ' Only purchases with Purc_Status 1 are counted.
        Sql &= " and Purc_Status = 1"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql &= " and Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ' Appends the company restriction on Head.Purc_Comp built by Get_MCL_Filt from
        ' Prop_Multiple_Company_Code.
        Sql &= Get_MCL_Filt("and", "Head.Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)

        ' The grouping must list every non-aggregated value the select uses: the calc flags, rate,
        ' formula and purchase type. So one rate can produce several rows when lines differ in
        ' formula or purchase type.
        Sql &= " group by "

        Sql &= " calc.Calc_PartOfRate, calc.Calc_AddTax, Purc_Vat_Perc"
        Sql &= ", Calc_formula,Dist_Purc_Type"
        Return Sql

    End Function

    ''' <summary>
    ''' Registers only aggregate columns, matching the tax-summary aliases.
    ''' Cfg_Dist_Name_Display_Type is accepted but adds nothing, because this report has no
    ''' distributor column.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_TaxSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Cfg_Dist_Name_Display_Type As Int32)
        MyRep.Add("Amount", "Taxable Value", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Vat_Perc", "GSt Rate", 80, , "#0.00", , "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cess_Amt", "Cess Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("AddlCess_Amt", "AddlCess Amount", 100, , "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub
End Module
