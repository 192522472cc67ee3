' Builds the distributor-level sales queries and registers the columns for these reports and for a
' floor/month report. Each distributor query links a bill line through the stock ledger to the
' purchase and distributor that supplied its batch. All three query builders share one inner
' query, which apportions each bill line's net and profit amounts to the stock drawn from each
' purchase, grouped per distributor, purchase and item. An outer query then re-sums those rows per
' distributor, per distributor and item, or per distributor and purchase. Each builder writes into
' Sql, which is not local, and returns it. Each column routine adds columns keyed by the outer
' aliases and fills Json only when the caller passes a non-empty value.
Imports System.Data.SqlClient
Imports Newtonsoft.Json.Linq
Imports ZendeNo.Bp_Report
Imports ZendeNo.Relax_var
Imports ZendeNo
Imports Newtonsoft.Json

Partial Module Mod_WebService
    ''' <summary>
    ''' Registers columns for a floor and month summary. Arguments left blank take Add's defaults.
    ''' The tax column here is keyed "GST", so the query feeding it must return that name rather
    ''' than Bill_vat_Amt.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_FloorMonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Floor_Code", "FloorCode", 0, True)
        MyRep.Add("Month_Date", "Month", 0, True, , , , True)
        MyRep.Add("Year_Date", "Year", 0, True, , , , True)
        MyRep.Add("Floor_Id", "Floor Id", 80)
        MyRep.Add("Floor_Name", "Floor Name", 250, , , , , True)
        ' The "MMMM yyyy" format shows Bill_Date as the full month name and four-digit year.
        MyRep.Add("Bill_Date", "Month", 110, , "MMMM yyyy", , "L", True)
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 125, , "#,##,##,###.00", "Sum", "R", , True)
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 125, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")

        ' Only MetalShop gets the exchange column with width 100. Other types get width 0 and True
        ' as the fourth argument.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If

        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")

        ' A non-empty Json asks for the column definition, which replaces it. An empty string is
        ' left as it is.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If


    End Sub
    ''' <summary>
    ''' Returns one row per distributor with the bill net and profit amounts apportioned to stock
    ''' bought from that distributor. The incoming Sql_Where is ignored because it is reset before
    ''' use.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_DistSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                  ByVal Def_Filter As String, ByVal Sql_Where As String)
        Sql = "Select "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Dist_Area_Name"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' The inner query produces per-purchase, per-item rows, which the outer query then
        ' collapses to one row per distributor.
        Sql += " from ("

        Sql += "Select "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Dist_Area_Name"
        Sql += ", Purc_No"
        Sql += ", Purc_Inv_Dt"
        Sql += ", Purc_Inv_no"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Sql += ", Sum(StkLed_Qty) as Bill_Qty"
        ' The per-unit amount is Sum(Bill_Net_Amt) divided by billed plus free quantity, times the
        ' ledger quantity. Example: net 120 on 10 + 2 units is 10 per unit, so 4 units give 40. A
        ' zero quantity total uses a divisor of 1.
        Sql += ", Sum(StkLed_Qty) * (Sum(Bill_Net_Amt) / case when Sum(Bill_Qty + Bill_Free_Qty) = 0 then 1 else Sum(Bill_Qty + Bill_Free_Qty) end) as Bill_Net_Amt"
        Sql += ", Sum(StkLed_Qty) * (Sum(Bill_Profit_Amt) / case when Sum(Bill_Qty + Bill_Free_Qty) = 0 then 1 else Sum(Bill_Qty + Bill_Free_Qty) end) as Bill_Profit_Amt"
        Sql += ", Purc_Date"
        Sql += ", Purc_Ref_No"

        Sql += " from " & TmpSqlTable

        Sql += " inner join ("
        Sql += " select Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name, Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, StkLed_BatchDtl_Code, StkLed_Tran_No, StkLed_Tran_Slno,"
        ' Multiplying by -1 turns ledger quantities stored as negative into positive quantities
        ' drawn.
        Sql += " sum(StkLed_Qty * -1) as StkLed_Qty from tran_stock_ledger with (nolock)"
        Sql += " inner join ("
        Sql += " Select Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name, d.Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, Purc_BatchDtl_Code"
        Sql += " from Tran_Purc_Dtl d with (nolock)"
        Sql += " inner join (Select Purc_No, Purc_Ref_No, Purc_Date, Purc_Inv_Dt, Purc_Inv_no, Purc_Dist_Code from Tran_Purc_Head with (nolock)) h on h.Purc_No = d.Purc_No"
        Sql += " inner join Mast_Distributor with (nolock) on Dist_Code = Purc_Dist_Code"
        Sql += " Inner join ( Select Dist_Area_Code, Dist_Area_Name From Mast_Dist_Area) Area on Dist_Area_Code=Dist_Area "
        ' Matching on batch code gives each ledger movement the purchase, distributor and area of
        ' the batch it came from. The area join is inner, so distributors without an area row are
        ' dropped.
        Sql += " ) Pur On Purc_BatchDtl_Code = StkLed_BatchDtl_Code"

        ' Ledger types 3 and 4 are the only movements that are kept.
        Sql += " where StkLed_Tran_Type = 3 or StkLed_Tran_Type = 4"
        Sql += " group by Dist_Code, Dist_Id, Dist_Name, Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, StkLed_BatchDtl_Code, StkLed_Tran_No, StkLed_Tran_Slno, Dist_Area_Name"
        ' Links each stock movement to the bill line with the same number and serial. Bill lines
        ' without ledger rows are excluded, and a line drawn from several batches joins once per
        ' batch.
        Sql += " ) stk on  StkLed_Tran_No = Bill_No and StkLed_Tran_Slno = Bill_Sno "

        ' The book type, when positive, opens the where clause, and Def_Filter then joins with "
        ' and ". Def_Filter is appended as given and must be a valid condition.
        Sql_Where = " where "

        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        ' The inner grouping includes Dist_Area_Name because the inner select lists it. SQL Server
        ' requires every unaggregated selected column to be grouped.
        Sql += " Group by "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Purc_Date"
        Sql += ", Purc_No"
        Sql += ", Purc_Ref_No"
        Sql += ", Purc_Inv_Dt"
        Sql += ", Purc_Inv_no"

        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Dist_Area_Name"
        ' SQL Server requires an alias on a derived table in FROM, so the inner query is named
        ' main.
        Sql += ") main "
        ' Re-summing the inner rows here adds up each purchase's and item's apportioned amounts
        ' into the distributor total.
        Sql += " Group by "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Dist_Area_Name"

        Return Sql

    End Function


    ''' <summary>
    ''' Registers the distributor-summary columns. The keys match the outer aliases of
    ''' Get_Report_Sales_ItemWise_DistSum_Query.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_DistSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Dist_Code", "Dist Code", 0, True)
        MyRep.Add("Dist_Id", "Dist Id", 80)
        MyRep.Add("Dist_Name", "Dist Name", 250, , , , , True)
        MyRep.Add("Dist_Area_Name", "Dist Area", 150)

        MyRep.Add("Bill_Net_Amt", "Item Amount", 125, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If


    End Sub

    ''' <summary>
    ''' Returns one row per distributor and item, with the quantity drawn from that distributor's
    ''' stock and the apportioned amount and profit.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_DistProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                  ByVal Def_Filter As String, ByVal Sql_Where As String)
        Sql = "Select "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Dist_Area_Name"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' The outer Bill_Qty adds up the inner per-purchase ledger quantities, not the billed
        ' quantities from the temp table.
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += " from ("

        Sql += "Select "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Dist_Area_Name"
        Sql += ", Purc_No"
        Sql += ", Purc_Inv_Dt"
        Sql += ", Purc_Inv_no"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Sql += ", Sum(StkLed_Qty) as Bill_Qty"
        Sql += ", Sum(StkLed_Qty) * (Sum(Bill_Net_Amt) / case when Sum(Bill_Qty + Bill_Free_Qty) = 0 then 1 else Sum(Bill_Qty + Bill_Free_Qty) end) as Bill_Net_Amt"
        Sql += ", Sum(StkLed_Qty) * (Sum(Bill_Profit_Amt) / case when Sum(Bill_Qty + Bill_Free_Qty) = 0 then 1 else Sum(Bill_Qty + Bill_Free_Qty) end) as Bill_Profit_Amt"
        Sql += ", Purc_Date"
        Sql += ", Purc_Ref_No"

        Sql += " from " & TmpSqlTable

        Sql += " inner join ("
        Sql += " select Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name, Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, StkLed_BatchDtl_Code, StkLed_Tran_No, StkLed_Tran_Slno,"
        Sql += " sum(StkLed_Qty * -1) as StkLed_Qty from tran_stock_ledger with (nolock)"
        Sql += " inner join ("
        Sql += " Select Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name, d.Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, Purc_BatchDtl_Code"
        Sql += " from Tran_Purc_Dtl d with (nolock)"
        Sql += " inner join (Select Purc_No, Purc_Ref_No, Purc_Date, Purc_Inv_Dt, Purc_Inv_no, Purc_Dist_Code from Tran_Purc_Head with (nolock)) h on h.Purc_No = d.Purc_No"
        Sql += " inner join Mast_Distributor with (nolock) on Dist_Code = Purc_Dist_Code"
        Sql += " Inner join (Select Dist_Area_Code, Dist_Area_Name From Mast_Dist_Area) Area on Dist_Area_Code=Dist_Area "
        Sql += " ) Pur On Purc_BatchDtl_Code = StkLed_BatchDtl_Code"

        Sql += " where StkLed_Tran_Type = 3 or StkLed_Tran_Type = 4"
        Sql += " group by Dist_Code, Dist_Id, Dist_Name, Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, StkLed_BatchDtl_Code, StkLed_Tran_No, StkLed_Tran_Slno, Dist_Area_Name"
        Sql += " ) stk on  StkLed_Tran_No = Bill_No and StkLed_Tran_Slno = Bill_Sno "

        Sql_Where = " where "

        ' The drill-down condition, when present, opens the where clause, and the book type and
        ' Def_Filter follow with " and ". Without it, the book type opens the clause.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        Sql += " Group by "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Purc_Date"
        Sql += ", Purc_No"
        Sql += ", Purc_Ref_No"
        Sql += ", Purc_Inv_Dt"
        Sql += ", Purc_Inv_no"

        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Dist_Area_Name"
        Sql += ") main "
        ' The purchase fields are left out here, so all purchases of one item from one distributor
        ' merge into a single row.
        Sql += " Group by "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Dist_Area_Name"

        Return Sql

    End Function


    ''' <summary>
    ''' Registers the distributor and item columns. Bill_Qty is summed, and the amounts use the
    ''' two-decimal grouped format.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_DistProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Dist_Code", "Dist Code", 0, True)
        MyRep.Add("Dist_Id", "Dist Id", 80)
        MyRep.Add("Dist_Name", "Dist Name", 250, , , , , True)
        MyRep.Add("Dist_Area_Name", "Dist Area", 150)

        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 300)
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")

        MyRep.Add("Bill_Net_Amt", "Item Amount", 125, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")


        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If


    End Sub


    ''' <summary>
    ''' Returns one row per distributor and purchase, with the bill net and profit amounts
    ''' apportioned to stock from that purchase. The inner query does not return a quantity column.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_DistInvSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                  ByVal Def_Filter As String, ByVal Sql_Where As String)
        Sql = "Select "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Dist_Area_Name"
        Sql += ", Purc_No"
        Sql += ", Purc_Inv_Dt"
        Sql += ", Purc_Inv_no"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", Purc_Date"
        Sql += ", Purc_Ref_No"
        Sql += " from ("

        Sql += "Select "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Dist_Area_Name"
        Sql += ", Purc_No"
        Sql += ", Purc_Inv_Dt"
        Sql += ", Purc_Inv_no"

        Sql += ", Item_Id"
        Sql += ", Item_Name"

        ' The amount is apportioned in the same way as the other distributor queries: the ledger
        ' quantity times the net amount per billed plus free unit, with 1 as the divisor when that
        ' total is 0.
        Sql += ", Sum(StkLed_Qty) * (Sum(Bill_Net_Amt) / case when Sum(Bill_Qty + Bill_Free_Qty) = 0 then 1 else Sum(Bill_Qty + Bill_Free_Qty) end) as Bill_Net_Amt"
        Sql += ", Sum(StkLed_Qty) * (Sum(Bill_Profit_Amt) / case when Sum(Bill_Qty + Bill_Free_Qty) = 0 then 1 else Sum(Bill_Qty + Bill_Free_Qty) end) as Bill_Profit_Amt"
        Sql += ", Purc_Date"
        Sql += ", Purc_Ref_No"

        Sql += " from " & TmpSqlTable
        Sql += " inner join ("
        Sql += " select Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name, Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, StkLed_BatchDtl_Code, StkLed_Tran_No, StkLed_Tran_Slno,"
        Sql += " sum(StkLed_Qty * -1) as StkLed_Qty from tran_stock_ledger with (nolock)"
        Sql += " inner join ("
        Sql += " Select Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name, d.Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, Purc_BatchDtl_Code"
        Sql += " from Tran_Purc_Dtl d with (nolock)"
        Sql += " inner join (Select Purc_No, Purc_Ref_No, Purc_Date, Purc_Inv_Dt, Purc_Inv_no, Purc_Dist_Code from Tran_Purc_Head with (nolock)) h on h.Purc_No = d.Purc_No"
        Sql += " inner join Mast_Distributor with (nolock) on Dist_Code = Purc_Dist_Code"
        Sql += " Inner join (Select Dist_Area_Code, Dist_Area_Name From Mast_Dist_Area) Area on Dist_Area_Code=Dist_Area"
        Sql += " ) Pur On Purc_BatchDtl_Code = StkLed_BatchDtl_Code"
        Sql += " where StkLed_Tran_Type = 3 or StkLed_Tran_Type = 4"
        Sql += " group by Dist_Code, Dist_Id, Dist_Name, Purc_No, Purc_Date, Purc_Ref_No, Purc_Inv_Dt, Purc_Inv_no, StkLed_BatchDtl_Code, StkLed_Tran_No, StkLed_Tran_Slno, Dist_Area_Name"
        Sql += " ) stk on  StkLed_Tran_No = Bill_No and StkLed_Tran_Slno = Bill_Sno "

        Sql_Where = " where "

        ' The drill-down condition, book type and Def_Filter are chained with the same where/and
        ' connector as in Get_Report_Sales_ItemWise_DistProdSum_Query.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        Sql += " Group by "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Purc_Date"
        Sql += ", Purc_No"
        Sql += ", Purc_Ref_No"
        Sql += ", Purc_Inv_Dt"
        Sql += ", Purc_Inv_no"

        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Sql += ", Dist_Area_Name"
        Sql += ") main "

        ' The outer query groups on Purc_No together with the invoice and GRN fields, so each
        ' purchase stays a separate row while its items are added together.
        Sql += " Group by "
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Purc_No"
        Sql += ", Purc_Date"
        Sql += ", Purc_Ref_No"
        Sql += ", Purc_Inv_Dt"
        Sql += ", Purc_Inv_no"
        Sql += ", Dist_Area_Name"

        Return Sql

    End Function


    ''' <summary>
    ''' Registers the distributor and purchase columns. Purc_No is added with width 0 and True,
    ''' while the invoice and GRN dates use the dd/MM/yyyy format.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_DistInvSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Dist_Code", "Dist Code", 0, True)
        MyRep.Add("Dist_Id", "Dist Id", 80)
        MyRep.Add("Dist_Name", "Dist Name", 250, , , , , True)
        MyRep.Add("Dist_Area_Name", "Dist Area", 150)
        MyRep.Add("Purc_No", "Purc No", 0, True)

        MyRep.Add("Purc_Inv_Dt", "Invoice Date", 110, , "dd/MM/yyyy")
        MyRep.Add("Purc_Inv_no", "Invoice No", 90)

        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Purc_Date", "GRN Date", 110, , "dd/MM/yyyy")
        MyRep.Add("Purc_Ref_No", "GRN No", 80)


        ' The column definition is exported only when the caller passed a non-empty Json.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If


    End Sub


End Module
