' Builds the SQL text for item-wise sales reports and registers the report columns that show their
' results. Each query function reads bill lines from a table the caller names. Some of them also
' link those lines through the stock ledger to the purchase and distributor that supplied the
' stock. Each then adds the caller's filters with a where/and connector and groups the result. The
' Set_..._Columns routines register columns on a Bp_Report under the same aliases the queries
' return, and can export them as JSON. The query text is built in Sql, which is not local, so each
' call overwrites what the previous call left there. Installed_Business_Type and the short-name
' flag change the select list and the group-by together.
Imports Newtonsoft.Json

Partial Module Mod_WebService

    ''' <summary>
    ''' Returns one row per distributor, purchase and item, with the stock quantity that bills drew
    ''' from that purchase's batches and the bill amounts apportioned to it. The incoming Sql_Where
    ''' value is discarded because the parameter is reset before use.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_DistInvProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String)
        Sql = "Select "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Dist_Area_Name"
        Sql += ", Purc_Inv_Dt"
        Sql += ", Purc_Inv_no"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(StkLed_Qty) as Bill_Qty"
        ' The bill amount is shared out by stock quantity: Sum(Bill_Net_Amt) divided by the billed
        ' plus free quantity gives a per-unit amount, which is then multiplied by the ledger
        ' quantity. Example: net 120 on 10 billed plus 2 free is 10 per unit, so 4 units from one
        ' purchase give 40. When billed plus free is 0 the divisor becomes 1, and the result is
        ' ledger quantity times the whole net amount.
        Sql += ", Sum(StkLed_Qty) * (Sum(Bill_Net_Amt) / case when Sum(Bill_Qty + Bill_Free_Qty) = 0 then 1 else Sum(Bill_Qty + Bill_Free_Qty) end) as Bill_Net_Amt"
        ' Profit is apportioned with the same per-unit division, so the amount and profit columns
        ' stay in proportion for each purchase.
        Sql += ", Sum(StkLed_Qty) * (Sum(Bill_Profit_Amt) / case when Sum(Bill_Qty + Bill_Free_Qty) = 0 then 1 else Sum(Bill_Qty + Bill_Free_Qty) end) as Bill_Profit_Amt"
        Sql += ", Purc_Date"
        Sql += ", Purc_Ref_No"
        ' TmpSqlTable is inserted as given, so it must name a table that has the Bill_* and Item_*
        ' columns this query reads.
        Sql += " from " & TmpSqlTable
        Sql += " inner join ("
        ' The stk derived table sums ledger quantity per batch, ledger transaction and serial
        ' number, and multiplies it by -1 so that rows stored as negative quantities come out
        ' positive.
        Sql += " select Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name, Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, StkLed_BatchDtl_Code, StkLed_Tran_No, StkLed_Tran_Slno, sum(StkLed_Qty * -1) as StkLed_Qty from tran_stock_ledger with (nolock)"
        Sql += " inner join ("
        ' The Pur derived table links each purchased batch code to its purchase header,
        ' distributor and area. This is what lets a ledger movement be credited to the supplier of
        ' that batch.
        Sql += " Select Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name, d.Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, Purc_BatchDtl_Code from Tran_Purc_Dtl d with (nolock)"
        Sql += " inner join (Select Purc_No, Purc_Ref_No, Purc_Date, Purc_Inv_Dt, Purc_Inv_no, Purc_Dist_Code from Tran_Purc_Head with (nolock)) h on h.Purc_No = d.Purc_No"
        Sql += " inner join Mast_Distributor with (nolock) on Dist_Code = Purc_Dist_Code"
        ' This is an inner join, so purchases from a distributor with no matching area row drop
        ' out of the report.
        Sql += " Inner join (Select Dist_Area_Code, Dist_Area_Name From Mast_Dist_Area) Area on Dist_Area_Code=Dist_Area "
        Sql += " ) Pur On Purc_BatchDtl_Code = StkLed_BatchDtl_Code"
        ' These two ledger types are the only ledger rows that are kept. Because the clause has no
        ' other condition, the OR needs no parentheses.
        Sql += " where StkLed_Tran_Type = 3 or StkLed_Tran_Type = 4"
        Sql += " group by Dist_Code, Dist_Id, Dist_Name, Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, StkLed_BatchDtl_Code, StkLed_Tran_No, StkLed_Tran_Slno, Dist_Area_Name"
        ' Links each ledger movement to the bill line with the same number and serial. Bill lines
        ' with no matching ledger rows are dropped. A line that drew stock from several batches
        ' gives one joined row per batch.
        Sql += " ) stk on  StkLed_Tran_No = Bill_No and StkLed_Tran_Slno = Bill_Sno "

        ' Sql_Where holds the connector: the first condition added gets " where " and later ones
        ' get " and ". Example: drill query "X=1", book type 2 and filter "Y" give " where X=1 and
        ' Bill_Book_Type = 2 and Y".
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        ' Def_Filter is appended as given and must be a complete SQL condition.
        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        ' Grouping on Purc_No as well as the invoice fields keeps separate purchases apart even
        ' when their invoice number and date match.
        Sql += " Group by "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Dist_Area_Name"
        Sql += ", Purc_Date"
        Sql += ", Purc_No"
        Sql += ", Purc_Ref_No"
        Sql += ", Purc_Inv_Dt"
        Sql += ", Purc_Inv_no"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the columns for the distributor, invoice and item query. The keys match that
    ''' query's aliases.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_DistInvProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_Code", "Dist Code", 0, True, "", "", "L")
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L")
        MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", True)
        MyRep.Add("Dist_Area_Name", "Dist Area", 150, False, "", "", "L")
        MyRep.Add("Purc_Inv_Dt", "Invoice Date", 110, False, "dd/MM/yyyy", "", "L")
        MyRep.Add("Purc_Inv_no", "Invoice No", 90, False, "", "", "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L")
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Purc_Date", "GRN Date", 110, False, "dd/MM/yyyy", "", "L")
        MyRep.Add("Purc_Ref_No", "GRN No", 80, False, "", "", "L")
        ' Json works as a request flag. A non-empty value is replaced with the exported column
        ' definition, and an empty string comes back unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Returns bill totals per manufacturer and item straight from the temp table, without the
    ''' stock-ledger join. Profit_Report_Query supplies the expression used as the base for the
    ''' profit percentage.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_MfrGrpSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Cfg_Shortname As Integer)

        Sql = "Select "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"
        Sql += ", Item_Id"
        ' When Cfg_Shortname is 1, the short name is returned under the alias Item_Name. This
        ' keeps the column key the same for the column setup.
        If Cfg_Shortname = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else
            Sql += ", Item_Name"
        End If
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        ' For wine shops the unaggregated Bill_Selling splits each item into one row per selling
        ' price. It must also appear in the group-by, or SQL Server rejects the query.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then Sql += ", Bill_Selling"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        ' These aliases turn the temp-table column names into the keys registered by
        ' Set_Report_Sales_ItemWise_MfrGrpSum_Columns.
        Sql += ", Sum(GST) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' The void amount is multiplied row by row before summing, so each void quantity is priced
        ' at its own selling price.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit_Report_Query is inserted twice as given and must be a summable expression.
        ' Example: profit 250 on a base of 1000 gives 25. A base of 0 falls back to a divisor of
        ' 1, so 250 gives 25000.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql += " from " & TmpSqlTable

        ' The book type, when positive, opens the where clause, and Def_Filter then joins with "
        ' and ".
        Sql_Where = " where "
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        Sql += " Group by "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"
        Sql += ", Item_Id"
        ' The group-by has to use the same item expression as the select list. That is why the
        ' short-name choice is repeated here.
        If Cfg_Shortname = 1 Then
            Sql += ", Item_Short_Name "
        Else
            Sql += ", Item_Name"
        End If
        ' This mirrors the wine-shop Bill_Selling added to the select list. The two conditions
        ' must stay the same.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then Sql += ", Bill_Selling"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers columns for the manufacturer query. The wine-shop set includes Bill_Selling,
    ''' because only that business type's query returns it.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_MfrGrpSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L")
            MyRep.Add("Mfr_Id", "Mfr Id", 80, True, "", "", "L")
            MyRep.Add("Mfr_Name", "Mfr Name", 250, False, "", "", "L", True, False, "", 0, True)
            MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L")
            ' The last numeric arguments on the four wine-shop columns Item_Name, Bill_Qty,
            ' Bill_Selling and Bill_Net_Amt add up to 1.0 (0.48 + 0.14 + 0.18 + 0.2).
            MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", False, False, "", 0, False, 0.48)
            MyRep.Add("Bill_Qty", "Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.14)
            MyRep.Add("Bill_Free_Qty", "Free Qty", 100, True, "", "Sum", "R")
            MyRep.Add("Bill_Selling", "Selling", 100, False, "#0", "", "R", False, False, "", 0, False, 0.18)
            MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.2)
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_vat_Amt", "GST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("SGST", "SGST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("CGST", "CGST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("IGST", "IGST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cess_Amt", "Cess Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, True, "", "Sum", "R")
            MyRep.Add("Void_Amt", "Void Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, True, "#,##,##,###.00", "", "R")
        Else
            MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L")
            MyRep.Add("Mfr_Id", "Mfr Id", 80, True, "", "", "L")
            MyRep.Add("Mfr_Name", "Mfr Name", 250, False, "", "", "L", True, False, "", 0, True)
            MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L")
            MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L")
            MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
            MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
            MyRep.Add("Bill_Net_Amt", "Item Amount", 125, False, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 125, False, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
            ' Only MetalShop gets the exchange column with width 100 and a fourth argument of
            ' False. Other types get width 0 and True.
            If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
            Else
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            End If
            MyRep.Add("Bill_vat_Amt", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R")
            MyRep.Add("Void_Amt", "Void Amt", 100, False, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
            ' Profit % uses the "Avg" aggregate here, but an empty aggregate in the wine-shop set.
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "Avg", "R")
        End If
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Same structure as the manufacturer query, but rows are grouped per brand and item. The
    ''' short-name and wine-shop branches work the same way on both the select list and the
    ''' group-by.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_BrandGrpSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Cfg_ShortName As Integer)
        Sql = "Select "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"
        Sql += ", Item_Id"
        If Cfg_ShortName = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else
            Sql += ", Item_Name"
        End If
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        If Installed_Business_Type = Relax_Business_Type.WineShop Then Sql += ", Bill_Selling"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql += " from " & TmpSqlTable

        Sql_Where = " where "
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        Sql += " Group by "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"
        Sql += ", Item_Id"
        If Cfg_ShortName = 1 Then
            Sql += ", Item_Short_Name "
        Else
            Sql += ", Item_Name"
        End If
        If Installed_Business_Type = Relax_Business_Type.WineShop Then Sql += ", Bill_Selling"
        Return Sql
    End Function

End Module
