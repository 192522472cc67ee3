' Defines purchase-status and agent reports. There is a product-level column layout; a distributor
' summary that sets purchase lines against stock-ledger movement within a date range; and a
' bill-wise listing limited to purchases that carry an agent. The distributor query reads base
' tables and derives stock quantities itself, while the agent query reads an already prepared
' TmpSqlTable. Each query builds its text in the shared Sql variable and returns it. Each layout
' sub registers keys that must match the query aliases and exports them to Json only when Json is
' non-empty on entry.
Option Strict Off
Option Explicit On

Imports System.IO.StringReader
Imports System.IO.StringWriter
Imports System.Data.SqlClient
Imports Bp_Panel
Imports ZendeNo

Partial Module Mod_Webservice_Pur

#Region "Purchase Status Report - Overall Report"

    ''' <summary>
    ''' Layout for a product-level purchase status grid, in this order: GRN and invoice columns,
    ''' hidden code columns with width 0, item identity, optional variant columns, quantity and
    ''' value pairs, then the distributor.
    ''' </summary>
    Public Sub Set_Report_Purchase_Stat_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Is_Var_Brand As Boolean, Is_Var_Style As Boolean, Is_Var_Colour As Boolean, Is_Var_Size As Boolean, Is_Var_Design As Boolean, Is_Var_Gender As Boolean, Is_Var_Material As Boolean)

        MyRep.Add("Purc_No", "Purc_No", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Ref_No", "Grn No", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Date", "Grn Date", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_No", "Invoice No", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Invoice_Date", "Invoice Date", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Brand_code", "Brand_code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_code", "Maj Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_code", "Min code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_code", "Int code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_code", "Item_code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        ' Variant columns are added only when the installed business type is Apparel or
        ' HyperMarket and the matching Is_Var_* flag is True; for any other business type every
        ' flag is ignored.
        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
            If Is_Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Gender = True Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Material = True Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If


        ' Each quantity and value column is registered with the "Sum" aggregate except Perc_Sales,
        ' which gets none; Sold_Stock and Closing_stock use the whole-number format "#0".
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Value", "Purchase Value", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Perc_Sales", "%Of Sales", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Other_Inward_Values", "Others Inward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Values", "Others Outward Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub

#End Region

#Region "Purchase Status Report - Sold Dist Detail Report"

    ''' <summary>
    ''' Summarises, per distributor, purchase lines of one status against stock-ledger movement
    ''' between DtpFromDt and DtpToDt. Per-unit cost is batchdtl_pur_taxable plus
    ''' batchdtl_pur_tax_Amt, and per-unit price is batchdtl_sal_taxable plus batchdtl_sal_tax_Amt,
    ''' both taken from the batch row the purchase line points to. Every quantity is multiplied by
    ''' one of these two figures before summing.
    ''' </summary>
    Public Function Get_Report_Purchase_Stat_SoldProdDtl_Query(ByVal TmpSqlTable As String, ByVal DtpFromDt As Date, ByVal DtpToDt As Date, Drill_Down_Report_Book_Type As Integer,
                                          Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Cfg_Dist_Name_Display_Type As Integer, chkcancel As Boolean, Prop_Multiple_Company_Code As Integer)

        Sql = "Select"
        Sql += " Dist_Code,Dist_Id"
        ' Display type 0 shows Dist_Name. Any other value shows Dist_Payable_Name aliased as
        ' Dist_Name, so the layout key stays the same. The group-by further down repeats this
        ' choice and must stay in step with it.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name As Dist_Name"
        End If


        ' Isnull turns a sum of only NULL values into 0; Profit_ROI and Profit_Amt below are not
        ' wrapped this way.
        Sql += ", Isnull(SUM(purchase_inn),0) as Purchase_Stock"
        Sql += ", Isnull(SUM(pvalue),0) As Purchase_Value"

        Sql += ", Isnull(SUM(sales),0) as Sold_Stock"

        Sql += ", Isnull(SUM(Cost_value),0) as Cost_Value"
        Sql += ", Isnull(SUM(sales_value),0) As Sales_Value "

        ' Worked example: cost 100 + 12 tax = 112 per unit, price 150 + 18 = 168 per unit, and 3
        ' units sold. That gives Cost_Value 336, Sales_Value 504, Profit_Amt 168 and Profit_ROI
        ' (504 - 336) / 336 * 100 = 50. NULLIF turns a zero cost sum into NULL, so the division
        ' yields NULL instead of a divide-by-zero error.
        Sql += ", ((Sum(Sales_Value)-Sum(Cost_value))/NULLIF(Sum(Cost_value),0)) * 100 As Profit_ROI "
        Sql += ", SUM(sales_value)-SUM(Cost_value) as Profit_Amt"

        Sql += ", Isnull(Sum(Other_Inn),0) as Other_Inward_Stock"
        Sql += ", Isnull(Sum(Others_out),0) as Others_Outward_Stock"
        Sql += ", Isnull(Sum(clo_stk),0) as Closing_stock"
        Sql += ", Isnull(Sum(closing_value),0) as Closing_Value"

        Sql += " From ("

        ' Derived table A joins each purchase detail line to its head, distributor, batch and
        ' every ledger row for that batch, and computes values per row before the outer grouping.
        Sql += " select Dist_code,Purc_BatchDtl_Code,BatchDtl_Code,batchdtl_cur_stock,Dist_Name,Dist_Payable_Name,dist_id,BatchDtl_Recd_Qty,((batchdtl_pur_taxable+batchdtl_pur_tax_Amt) * Purchase_Inn) As Pvalue,"
        Sql += "(batchdtl_sal_taxable+batchdtl_sal_tax_Amt) as selling,((batchdtl_pur_taxable+batchdtl_pur_tax_Amt) * clo_stk) as closing_value,"
        Sql += "(batchdtl_pur_taxable+batchdtl_pur_tax_Amt) * Sales as Cost_value,((BatchDtl_Sal_Taxable+batchdtl_sal_tax_Amt) * sales ) as sales_value,"
        Sql += "Purchase_Inn,Others_Out,other_inn,sales,clo_stk from tran_purc_dtl dtl inner join Tran_Purc_Head head  on head.Purc_No=dtl.purc_no"
        Sql += " inner join Mast_Distributor on Dist_Code=Purc_Dist_Code"
        Sql += " inner join Mast_Item_Batch_Dtl on BatchDtl_Code=Purc_BatchDtl_Code"

        ' For each item, batch and transaction type, the stkled derived table gives up to two
        ' rows, one from each half of the union all. The first half holds the net quantity as
        ' clo_stk plus the purchase, other-inward and other-outward figures; the second holds only
        ' Sales. Both halves filter StkLed_Tran_Dt by the same inclusive range.
        Sql += " inner join ("
        Sql += "Select  Stkled_Item_code,stkled_batchdtl_code,stkled_tran_type,SUM(stkled_qty) clo_stk,"
        ' A group counts as outward when its smallest quantity is negative, and as inward only
        ' when its smallest quantity is positive, that is, when all its rows are positive. Types 1
        ' and 2 feed Purchase_Inn, types 3 and 4 feed Sales in the second half, and any other type
        ' feeds other_inn or Others_Out. Example: a type 5 group holding +4 and -6 has min -6, so
        ' Others_Out = -(4 - 6) = 2.
        Sql += "Case When stkled_tran_type not in (3,4) and min(stkled_qty)<0 then sum(stkled_qty) *-1 else 0 end as Others_Out,0 as Sales,  "
        Sql += "Case When stkled_tran_type in (1,2) and min(stkled_qty)>0 then sum(stkled_qty) else 0 end Purchase_Inn , "
        Sql += "Case When stkled_tran_type Not in (1,2) and min(stkled_qty)>0 then sum(stkled_qty) else 0 end as other_inn From Tran_stock_Ledger"
        Sql += " where StkLed_Tran_Dt between '" & Sql_Date_Text(DtpFromDt) & "' and '" & Sql_Date_Text(DtpToDt) & "'"
        Sql += " group by Stkled_item_code,Stkled_batchdtl_code,stkled_tran_type     "
        Sql += " union all "
        Sql += " Select  Stkled_Item_code,stkled_batchdtl_code,stkled_tran_type,SUM(0) clo_stk,"
        ' Union all matches columns by position, so the result takes the first half's names;
        ' Other_Out, PPurchase_Inn and Oother_inn here do not change the output column names.
        Sql += "0 as Other_Out,Case When stkled_tran_type in (3,4) and min(stkled_qty)<0 then sum(stkled_qty) *-1 else 0 end as Sales,0 as PPurchase_Inn , "
        Sql += "0 as Oother_inn From Tran_stock_Ledger"
        Sql += " where StkLed_Tran_Dt between '" & Sql_Date_Text(DtpFromDt) & "' and '" & Sql_Date_Text(DtpToDt) & "'"
        Sql += " group by Stkled_item_code,Stkled_batchdtl_code,stkled_tran_type                      "

        ' Ledger rows must match on both item and batch; a purchase line whose batch has no ledger
        ' movement in the range drops out of A.
        Sql += ") stkled on Stkled_Item_Code=BatchDtl_Item_Code and Stkled_BatchDtl_Code=BatchDtl_Code"
        Sql += " Where "
        ' The where clause always opens with a condition, either the book type or 1=1, so every
        ' clause after it can begin with " and ".
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        Else
            Sql += " 1=1"
        End If
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " and " & Drill_Down_Report_Query
        End If
        Sql += Get_MCL_Filt("and", "head.Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' chkcancel True restricts the report to Purc_Status 0 and False to Purc_Status 1; no
        ' setting includes both.
        If chkcancel = True Then
            Sql += " and Purc_Status = 0"
        Else
            Sql += " and Purc_Status = 1"
        End If

        Sql += " ) A "

        ' Grouping on code, id and the chosen name column gives one row per distributor.
        Sql += " Group by Dist_code,Dist_Id"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        ' A distributor is kept only when its summed sales quantity is non-zero, so distributors
        ' with purchases but no sales in the range are omitted.
        Sql += " having SUM(sales)<>0"

        Return Sql

    End Function

    ''' <summary>
    ''' Keys match the distributor query's aliases; Dist_Name holds whichever name source the
    ''' display setting chose.
    ''' </summary>
    Public Sub Set_Report_Purchase_Stat_SoldProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Dist_code", "Dist_code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Stock", "Purchase Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purchase_Value", "Purchase Value", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)

        MyRep.Add("Sold_Stock", "Sales Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Cost_Value", "Cost Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sales_Value", "Sales On Cost Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Profit_ROI", "Profit ROI", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Profit_Amt", "%Profit Amt", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Other_Inward_Stock", "Others Inward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Stock_Update", "Stock Update Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Stock_Update_Value", "Stock Update Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Others_Outward_Stock", "Others Outward Qty", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_stock", "Closing Stock", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Closing_Value", "Closing Value", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub


#End Region

#Region "Purchase Bill Wise - Agent Detail Report"

    ''' <summary>
    ''' Lists bill rows from TmpSqlTable that carry an agent, together with distributor, invoice,
    ''' discount, tax and profit columns. TmpSqlTable must already hold Agent_code, Agent_Id and
    ''' Agent_Name alongside the purchase columns.
    ''' </summary>
    Public Function Get_Report_Purchase_BillWise_AgentDtl_Query(ByVal TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String)

        Sql = "Select Agent_code,Agent_Id,Agent_Name,"

        Sql += " Purc_No, Purc_Ref_No, Purc_Date,Purc_Paym_Type"
        Sql += ", Purc_Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name"
        Sql += ", Purc_Inv_Dt, Purc_Inv_no, Purc_Inv_Amt"

        Sql += ", Purc_Net_Amt, Purc_Basic_Amt"
        Sql += ", Purc_Net_Amt, Purc_Basic_Amt"
        Sql += ", Purc_Item_Disc_Amt, Purc_Item_Disc2_Amt, Purc_Cash_Disc1_Perc, Purc_Cash_Disc1_Amt"
        Sql += ", Purc_Cash_Disc2_Perc, Purc_Cash_Disc2_Amt"

        Sql += ", GST,SGST,CGST,IGST, Purc_Freight_Amt, Purc_Packing_Amt"

        ' Each optional manual column is selected under the same caption test that the agent
        ' layout uses to register it.
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then Sql += ", Purc_Manual_Disc1_Amt"
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then Sql += ", Purc_Manual_Disc2_Amt"
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then Sql += ", Purc_Manual_Disc3_Amt"

        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then Sql += ", Purc_Manual_Add1_Amt"
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then Sql += ", Purc_Manual_Add2_Amt"
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then Sql += ", Purc_Manual_Add3_Amt"


        Sql += ", Purc_Round_Off_Amt"
        Sql += ", Taxable_Sales_Value"
        Sql += ", Profit_Amt"
        Sql += ", Profit_Perc"
        Sql += ", ROI_Perc"
        Sql += ", User_Id, Ctr_Code"

        Sql += " from " & TmpSqlTable

        ' Purc_Agent_Code > 0 opens the where clause, which excludes codes of zero or below and
        ' lets the drill-down and book-type conditions always attach with " and ".
        Sql += " Where Purc_Agent_Code>0"

        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " and " & Drill_Down_Report_Query
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and "
            Sql += " Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If


        Return Sql

    End Function

    ''' <summary>
    ''' Layout for the agent bill listing. The agent columns come first, and Purc_Dist_Code is
    ''' registered last with width 0, even though the query selects it near the start.
    ''' </summary>
    Public Sub Set_Report_Purchase_BillWise_AgentDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Agent_Code", "Agent_Code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Agent_Id", "Agent Id", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Agent_Name", "Agent Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_No", "Purchase Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Ref_No", "Purc No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Paym_Type", "Paym Type", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Dist_Id", "Dist Id", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Area_Name", "Dist Area", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Purc_Inv_Dt", "Inv Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_no", "Inv No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_Amt", "Inv Amount", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Purc_Net_Amt", "Purc Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Purc_Cash_Disc1_Perc", "Cash1 Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Purc_Cash_Disc2_Perc", "Cash2 Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Purc_Packing_Amt", "Packing Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' These six caption tests must match those in the agent query, or a registered column will
        ' have no data behind it.
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then MyRep.Add("Purc_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then MyRep.Add("Purc_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then MyRep.Add("Purc_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then MyRep.Add("Purc_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then MyRep.Add("Purc_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then MyRep.Add("Purc_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Purc_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Taxable_Sales_Value", "SalesAmt WO-Tax", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' ROI_Perc and Profit_Perc use "#0.00" with no "Sum" aggregate, the same as the cash
        ' discount percentage columns above.
        MyRep.Add("ROI_Perc", "R.O.I %", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Profit_Perc", "Profit %", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Dist_Code", "Dist_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub

#End Region

End Module
