' Builds SQL text and matching report column layouts for two item-wise purchase detail reports.
' The first reads a prepared table whose name the caller passes. The second joins the purchase
' line, header, item, batch and variant tables itself. Each query builder writes into the Sql
' variable and returns it. The paired column setter then registers one Bp_Report column per
' selected field, keyed by the same column name or alias. The business type and the Is_Var flags
' decide the optional fields in both the query and the layout, so both must be called with the
' same flags or the layout will name fields the result lacks.
Imports ZendeNo

Partial Module Mod_Webservice_Pur

    ''' <summary>
    ''' Returns one row per purchase line from the table named by TmpSqlTable, which must already
    ''' hold every purchase, item, variant, tax split and batch field selected here. The text is
    ''' assigned to Sql, which has no local declaration, so it also stays in that variable after the
    ''' call.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean) As Object
        Sql = "Select "
        Sql += " Purc_No"
        Sql += ", Purc_Date"
        Sql += ", Purc_Ref_No"
        Sql += ", Purc_Sno"
        Sql += ", Purc_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' Item_Weight is selected only for the WineShop type; the column setter adds its Litre(Ml)
        ' column under the same test.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            Sql += ", Item_Weight"
        End If
        ' Each variant attribute is selected only for HyperMarket or Apparel and only when its
        ' flag is True, so for other business types the flags have no effect; the setter repeats
        ' these tests in the same order.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket _
        Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then
                Sql += ", Var_Brand_Name"
            End If
            If Is_Var_Style = True Then
                Sql += ", Var_Style_Name"
            End If
            If Is_Var_Design = True Then
                Sql += ", Var_Design_Code"
            End If
            If Is_Var_Colour = True Then
                Sql += ", Var_Colour_Name"
            End If
            If Is_Var_Size = True Then
                Sql += ", Var_Size_Name"
            End If
            If Is_Var_Gender = True Then
                Sql += ", Var_Gender_Name"
            End If
            If Is_Var_Material = True Then
                Sql += ", Var_Material_Name"
            End If
        End If

        Sql += ", Purc_Billed_Qty"
        Sql += ", Purc_Recd_Qty"
        Sql += ", Purc_Free_Qty"
        Sql += ", Purc_Cost"
        Sql += ", Purc_Net_Cost"
        Sql += ", Purc_Selling"
        Sql += ", Purc_Mrp"
        Sql += ", Purc_Taxable_Cost"
        Sql += ", Purc_Net_Amt"
        Sql += ", Purc_Basic_Amt"
        Sql += ", Purc_Item_Disc_Perc"
        Sql += ", Purc_Item_Disc_Amt"
        Sql += ", Purc_Item_Disc2_Perc"
        Sql += ", Purc_Item_Disc2_Amt"
        Sql += ", Purc_Cash_Disc1_Amt"
        Sql += ", Purc_Cash_Disc2_Amt"
        Sql += ", Purc_Vat_Perc"

        ' The tax split fields are read under their own names, so the source table must carry
        ' columns named exactly GST, SGST, CGST and IGST.
        Sql += ", GST,SGST,CGST,IGST"

        ' The cess amounts are aliased to Cess_Amt and AddlCess_Amt because the column setter keys
        ' those columns by the alias, not by the stored name.
        Sql += ", Purc_Cess_Amt As Cess_Amt"

        Sql += ", Purc_AddlCess_Amt As AddlCess_Amt"
        Sql += ", Purc_Tcs_Amt"
        Sql += ", Purc_Freight_Amt"
        Sql += ", Purc_Packing_Amt"
        Sql += ", Batch_Cust_Off"
        Sql += ", Batchdtl_ROI"
        Sql += ", Batchdtl_Profit"
        ' The previous-batch figures can be NULL when a line has no earlier batch; Isnull turns
        ' them into 0 so these columns always hold a number.
        Sql += ", Isnull(PrvBatchdtl_ROI,0) As PrvBatchdtl_ROI"
        Sql += ", Isnull(PrvBatchdtl_Profit,0) As PrvBatchdtl_Profit"
        ' MRP_ROI takes the tax out of the tax-inclusive MRP and compares the result with the
        ' taxable cost; MRP*Vat/(100+Vat) is the tax contained in the MRP. Example: MRP 118 and
        ' Vat 18 give tax 18 and an ex-tax price of 100; with a taxable cost of 80,
        ' (100-80)/80*100 = 25. NULLIF makes a zero taxable cost yield NULL instead of a
        ' divide-by-zero error.
        Sql += ", (((purc_Mrp-((Purc_Mrp)*Purc_Vat_perc/(100+Purc_Vat_perc)))-Purc_Taxable_Cost)/NULLIF(Purc_Taxable_Cost,0))*100 as MRP_ROI"
        ' MRP_Profit divides the same margin by the ex-tax MRP instead of by the cost: with the
        ' numbers above, (100-80)/100*100 = 20.
        Sql += ", (((purc_Mrp-((Purc_Mrp)*Purc_Vat_perc/(100+Purc_Vat_perc)))-Purc_Taxable_Cost)/(purc_Mrp-((Purc_Mrp)*Purc_Vat_perc/(100+Purc_Vat_perc))))*100 as MRP_Profit"
        Sql += " from " & TmpSqlTable

        ' Sql_Where is the connector for the next filter. It starts as " where " and switches to "
        ' and " once a clause has been appended, so the clauses join correctly whichever of them
        ' are present.
        Sql_Where = " where "
        ' In VB, comparing a String with Nothing using <> treats Nothing as an empty string, so
        ' both Nothing and "" skip this clause; a non-empty condition is pasted in exactly as
        ' written.
        If Drill_Down_Report_Query <> Nothing Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' A book type of zero or below adds no book filter.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Purc_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        ' The default filter is appended last, so Sql_Where needs no update after it; Def_Filter
        ' must be a complete condition.
        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If
        ' Sorting by bill number and then by line number keeps each bill's lines together in entry
        ' order.
        Sql += " Order  By Purc_No,Purc_Sno"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the layout for the prepared-table query, one column per displayed field. Column
    ''' names must match the field names or aliases in the SELECT. The conditional blocks repeat the
    ''' query's tests, so optional fields and their columns appear together.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)
        MyRep.Add("Purc_No", "Purc_No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Date", "Purc Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Ref_No", "Purc No", 70, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Item_Weight", "Litre(Ml)", 70, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        End If
        If Installed_Business_Type = Relax_Business_Type.HyperMarket _
        Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then
                MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Style = True Then
                MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Design = True Then
                MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Colour = True Then
                MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Size = True Then
                MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Gender = True Then
                MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Material = True Then
                MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
        End If

        ' Quantity and amount columns pass "Sum", while the percentage columns further down pass
        ' "Avg". In this layout only Purc_Cost uses the four-decimal format.
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cost", "Cost", 80, False, "#0.0000", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Net_Cost", "NetCost", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Mrp", "MRP", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Perc", "Item Disc %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Perc", "Scheme Disc %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Vat_Perc", "GST %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)

        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("AddlCess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Batch_Cust_Off", "Cust Offer", 150, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Batchdtl_ROI", "R.O.I %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Batchdtl_Profit", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("PrvBatchdtl_ROI", "PrvR.O.I %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("PrvBatchdtl_Profit", "PrvProfit %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("MRP_ROI", "MRP R.O.I%", 120, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("MRP_Profit", "MRP Profit%", 120, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' Json works as a request flag. An empty string stays empty; any other value is replaced
        ' by the exported column layout, which reaches the caller because Json is ByRef.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Unlike the prepared-table version, this builder queries the purchase tables directly, and
    ''' the drill-down condition is the only filter it applies.
    ''' </summary>
    Public Function Get_Report_Purchase_ItemWise_ProdBillDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean) As Object
        Sql = "Select "
        ' Purc_No is qualified with Head because both the Dtl and the Head sources expose a column
        ' of that name.
        Sql += " Head.Purc_No"
        Sql += ", Purc_Date"
        Sql += ", Purc_Ref_No"
        Sql += ", Purc_Sno"
        Sql += ", Purc_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            Sql += ", Item_Weight"
        End If
        If Installed_Business_Type = Relax_Business_Type.HyperMarket _
        Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then
                Sql += ", Var_Brand_Name"
            End If
            If Is_Var_Style = True Then
                Sql += ", Var_Style_Name"
            End If
            If Is_Var_Design = True Then
                Sql += ", Var_Design_Code"
            End If
            If Is_Var_Colour = True Then
                Sql += ", Var_Colour_Name"
            End If
            If Is_Var_Size = True Then
                Sql += ", Var_Size_Name"
            End If
            If Is_Var_Gender = True Then
                Sql += ", Var_Gender_Name"
            End If
            If Is_Var_Material = True Then
                Sql += ", Var_Material_Name"
            End If
        End If

        Sql += ", Purc_Billed_Qty"
        Sql += ", Purc_Recd_Qty"
        Sql += ", Purc_Free_Qty"
        Sql += ", Purc_Cost"
        ' Net cost per unit is recomputed as the line amount divided by all units received, free
        ' units included. Example: an amount of 1000 with 9 received and 1 free gives 100. NULLIF
        ' turns a zero unit count into NULL instead of a divide error.
        Sql += ", Purc_Net_Amt/NULLIF(Purc_Recd_Qty+Purc_Free_Qty,0) As Purc_Net_Cost"
        Sql += ", Purc_Selling"
        Sql += ", Purc_Mrp"
        Sql += ", Purc_Taxable_Cost"
        Sql += ", Purc_Net_Amt"
        Sql += ", Purc_Basic_Amt"
        Sql += ", Purc_Item_Disc_Perc"
        Sql += ", Purc_Item_Disc_Amt"
        Sql += ", Purc_Item_Disc2_Perc"
        Sql += ", Purc_Item_Disc2_Amt"
        Sql += ", Purc_Cash_Disc1_Amt"
        Sql += ", Purc_Cash_Disc2_Amt"
        Sql += ", Purc_Vat_Perc"

        Sql += ", GST,SGST,CGST,IGST"
        Sql += ", Purc_Cess_Amt As Cess_Amt"

        Sql += ", Purc_AddlCess_Amt As AddlCess_Amt"
        Sql += ", Purc_Tcs_Amt"
        Sql += ", Purc_Freight_Amt"
        Sql += ", Purc_Packing_Amt"
        Sql += ", Batch_Cust_Off"
        Sql += ", Batchdtl_ROI"
        Sql += ", Batchdtl_Profit"
        Sql += ", Isnull(PrvBatchdtl_ROI,0) As PrvBatchdtl_ROI"
        Sql += ", Isnull(PrvBatchdtl_Profit,0) As PrvBatchdtl_Profit"
        Sql += ", (((purc_Mrp-((Purc_Mrp)*Purc_Vat_perc/(100+Purc_Vat_perc)))-Purc_Taxable_Cost)/NULLIF(Purc_Taxable_Cost,0))*100 as MRP_ROI"
        Sql += ", (((purc_Mrp-((Purc_Mrp)*Purc_Vat_perc/(100+Purc_Vat_perc)))-Purc_Taxable_Cost)/(purc_Mrp-((Purc_Mrp)*Purc_Vat_perc/(100+Purc_Vat_perc))))*100 as MRP_Profit"

        ' Dtl is the line table and every other source is joined to it. The inner joins drop any
        ' line whose tax split, header, item, batch detail or batch row is not found.
        Sql += " from Tran_purc_dtl Dtl with (nolock)"
        ' Dt computes the tax split for each line, and GST is the line's tax amount. When the
        ' distributor's purchase type is 2, the whole amount is reported as IGST and SGST and CGST
        ' are 0. Otherwise SGST and CGST carry their stored amounts and IGST is 0.
        Sql += " inner join ( Select Dtl.Purc_No As Purcno,Dtl.Purc_Sno as Sno,purc_Item_code as Code,Dtl.Purc_Vat_Amt As GST, Case when Dist_Purc_Type<>2 then Purc_Sgst_Amt else 0 end As SGST,"
        Sql += " Case when Dist_Purc_Type<>2 then Purc_cgst_Amt else 0 end As CGST,case when Dist_Purc_type=2 then Dtl.Purc_Vat_Amt else 0 end IGST"
        Sql += " From Tran_Purc_Dtl Dtl Inner join Tran_Purc_Head Head on Head.Purc_No=Dtl.Purc_No"
        ' The distributor is left-joined, so a bill with no matching distributor still appears.
        ' Its type is then NULL, so both CASE tests fail and SGST, CGST and IGST all come out as
        ' 0, while GST keeps the tax amount.
        Sql += " left join Mast_Distributor On Dist_code=Purc_Dist_Code"
        ' Grouping on every selected field collapses exact duplicate rows. The join back to the
        ' lines matches on bill number, item code and line number.
        Sql += " Group by Dtl.Purc_No,Dist_Purc_type,Purc_Item_code,Dtl.Purc_Vat_Amt,Purc_cgst_Amt,Purc_Sgst_Amt,purc_sno) Dt on Dt.purcno=Dtl.Purc_No And Code=Purc_Item_code and Sno=Dtl.Purc_Sno"
        Sql += " inner join ("
        ' The header subquery is aliased Head, and the SELECT, the drill-down filter and the ORDER
        ' BY all rely on that alias.
        Sql += " Select Purc_No, Purc_Date, Purc_Ref_No, Purc_Book_Type,Purc_inv_no,Purc_Inv_dt,Purc_dist_code from tran_purc_head with (nolock)"
        Sql += " ) Head on Head.Purc_No = Dtl.Purc_No"
        Sql += " inner join (Select Item_Code, Item_ID, Item_Name,Item_Weight, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter,Item_Type,Item_Floor From Mast_Item with (nolock)) Item on Item_Code = Purc_Item_Code"
        ' The batch detail row supplies the ROI and profit of the line's own batch, linked through
        ' Purc_BatchDtl_Code.
        Sql += " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code,BatchDtl_Sal_taxable, BatchDtl_Pur_Taxable + BatchDtl_Pur_Tax_Amt as BatchDtl_NetCost, BatchDtl_ROI, BatchDtl_Profit,Batchdtl_Recd_qty,Batchdtl_cur_stock from mast_item_batch_dtl with (nolock)) BatchDtl on BatchDtl_Code = Purc_BatchDtl_Code"
        ' The previous batch, linked through Purc_Prev_BatchDtl_Code, is left-joined so lines
        ' without one stay in the result. Their figures are NULL, and the Isnull calls above turn
        ' them into 0.
        Sql += " Left Outer join (Select BatchDtl_Code As PrveBatchdtlCode , BatchDtl_ROI As PrvBatchDtl_ROI, BatchDtl_Profit As PrvBatchDtl_Profit from mast_item_batch_dtl with (nolock)) PrvBatchDtl on PrveBatchdtlCode = Purc_Prev_BatchDtl_Code"
        ' Batch_Cust_Off comes from the batch row that owns the batch detail.
        Sql += " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch with (nolock)) BatchSum on Batch_Code = BatchDtl_Batch_Code"
        ' The variant view is joined only for the business types whose SELECT adds Var_ fields, so
        ' the two conditions must stay identical. The left join keeps items that have no variant
        ' row, with NULL attributes.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket _
        Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = BatchDtl_Batch_Code"
        End If
        ' The drill-down text is prefixed with "Head.", so it must begin with a column of the
        ' header subquery, such as one of its Purc_ fields.
        If Drill_Down_Report_Query <> Nothing Then
            Sql += " where Head." & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' Uses the same bill-then-line order as the prepared-table query.
        Sql += " Order  By Head.Purc_No,Purc_Sno"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the same layout as the prepared-table report, so both queries must keep producing
    ''' the same field names, including Purc_Net_Cost, which this query computes.
    ''' </summary>
    Public Sub Set_Report_Purchase_ItemWise_ProdBillDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)
        MyRep.Add("Purc_No", "Purc_No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Date", "Purc Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Ref_No", "Purc No", 70, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Item_Weight", "Litre(Ml)", 70, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        End If
        If Installed_Business_Type = Relax_Business_Type.HyperMarket _
        Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then
                MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Style = True Then
                MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Design = True Then
                MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Colour = True Then
                MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Size = True Then
                MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Gender = True Then
                MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
            If Is_Var_Material = True Then
                MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            End If
        End If

        MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cost", "Cost", 80, False, "#0.0000", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Net_Cost", "NetCost", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Mrp", "MRP", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Perc", "Item Disc %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Perc", "Scheme Disc %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Vat_Perc", "GST %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)

        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("AddlCess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Tcs_Amt", "Tcs Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Freight_Amt", "Freight Amt", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Purc_Packing_Amt", "Packing Amt", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Batch_Cust_Off", "Cust Offer", 150, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Batchdtl_ROI", "R.O.I %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Batchdtl_Profit", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("PrvBatchdtl_ROI", "PrvR.O.I %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("PrvBatchdtl_Profit", "PrvProfit %", 80, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("MRP_ROI", "MRP R.O.I%", 120, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("MRP_Profit", "MRP Profit%", 120, False, "#,##,##,###.00", "Avg", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' Follows the same Json rule as the prepared-table setter: the layout is exported only
        ' when a non-empty string is passed in.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

End Module
