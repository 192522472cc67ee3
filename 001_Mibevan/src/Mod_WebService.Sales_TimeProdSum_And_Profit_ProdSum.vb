' Builds SQL and column layouts for four item-level sales reports. The first gives sales per item
' split into hourly buckets, the second gives bill-wise item detail read straight from the sales
' tables, and the last two give item-wise profit summary and detail from a temporary table the
' caller supplies. The hourly report pivots amounts and quantities into one column per hour range.
' Its query builds its own time query through Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery,
' while its column sub applies Get_Time_Filed to the Time_sql it is given, so the caller must pass
' text that yields the same list. Each query function writes into the Sql variable declared
' outside these functions and returns it, and each Set_..._Columns sub adds fields under the names
' its paired query returns, exporting JSON when asked.
Imports System.Data.SqlClient
Imports Newtonsoft.Json.Linq
Imports Relax_Data
Imports System.Math
Imports Bpartner.Cls_Main
Imports Newtonsoft.Json
Imports Bpartner.Mod_EnumTypes
Imports System.Linq

Partial Module Mod_WebService
    ''' <summary>
    ''' Produces a month-by-item report with amount and quantity columns per hour of sale. The
    ''' Time_Sql argument is replaced at once, and because it is ByVal, the new text never reaches
    ''' the caller.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_TimeProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer, ByVal Time_Sql As String)
        ' The time query is built with an empty second argument and the same drill-down filter as
        ' the report.
        Time_Sql = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(TmpSqlTable, "", Drill_Down_Report_Query)
        ' The outer select uses the list built with True. Because it groups by month, year and
        ' item, those columns must be aggregates that fold the amount rows and quantity rows of
        ' the union into one row per item and month.
        Sql = " Select Month_Bill_Date,Year_Bill_Date,Min(Bill_Date) as Bill_Date,Bill_Item_code,Item_Id,Item_Name,"
        Sql = Sql & Get_Time_Filed(Time_Sql, True)
        Sql = Sql & " From ("

        Sql = Sql & " Select Month_Bill_Date,Year_Bill_Date,BILL_DATE,Bill_Item_code"
        Sql = Sql & ", " & Get_Time_Filed(Time_Sql, False)
        Sql = Sql & " From ("

        Sql = Sql & "Select"
        Sql = Sql & " month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date,Bill_Item_code"
        ' Builds the hour bucket label: Bill_Time 09:40 gives '09_10', and 23:15 gives '23_00'
        ' because adding an hour wraps to 0. Bills1 puts 'Qty_' in front of the same label, giving
        ' 'Qty_09_10'.
        Sql = Sql & ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as bill_time"
        Sql = Sql & ", 'Qty'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as Bills1"
        Sql = Sql & ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql = Sql & ", Sum(bill_Qty) As Qty"
        Sql = Sql & " from " & TmpSqlTable
        ' When a drill-down condition exists it opens the where clause, and book type is joined
        ' with and; otherwise book type opens the where clause itself.
        If Drill_Down_Report_Query <> String.Empty Then Sql = Sql & " where " & Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & If(Drill_Down_Report_Query = String.Empty, " where ", " and ") & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql = Sql & " Group by month(Bill_Date), year(Bill_Date)"
        Sql = Sql & ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)"
        Sql = Sql & ", 'Qty'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2),Bill_Item_code "
        Sql = Sql & ") d"

        ' This is the amount pivot: each bill_time label becomes a column holding summed net
        ' amount. Labels in the list that never occur as bill_time, such as the Qty_ names, come
        ' out null on these rows.
        Sql = Sql & " pivot"
        Sql = Sql & " ("
        Sql = Sql & " sum(Bill_Net_Amt)"
        Sql = Sql & " for bill_time in ("
        Sql = Sql & Get_Time_Filed(Time_Sql, False)
        Sql = Sql & " )"
        Sql = Sql & " ) piv "

        ' Union all adds the quantity rows; both halves select the same columns in the same order,
        ' as a union requires.
        Sql = Sql & " Union all"

        Sql = Sql & " Select Month_Bill_Date,Year_Bill_Date,BILL_DATE,Bill_Item_code"
        Sql = Sql & ", " & Get_Time_Filed(Time_Sql, False)
        Sql = Sql & " From ( Select"
        Sql = Sql & " month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date,Bill_Item_code"
        Sql = Sql & ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as bill_time"
        Sql = Sql & ", 'Qty'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2) as Qty1"
        Sql = Sql & ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql = Sql & ", Sum(Bill_Qty) As Qty"
        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql = Sql & " where " & Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & If(Drill_Down_Report_Query = String.Empty, " where ", " and ") & "Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql = Sql & " Group by month(Bill_Date), year(Bill_Date)"
        Sql = Sql & ", RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2)"
        Sql = Sql & ", 'Qty'+'_'+RIGHT('0' + CAST(DATEPART(hh, Bill_Time) AS VARCHAR(2)), 2) + '_' + RIGHT('0' + CAST(DATEPART(hh, dateadd(hour,1,Bill_Time)) AS VARCHAR(2)), 2),Bill_Item_code "
        Sql = Sql & ") d"

        ' This is the quantity pivot over the 'Qty_' labels, so only quantity columns are filled
        ' on these rows and the amount columns are null.
        Sql = Sql & " pivot"
        Sql = Sql & " ("
        Sql = Sql & " sum(Qty)"
        Sql = Sql & " for Qty1 in ("
        Sql = Sql & Get_Time_Filed(Time_Sql, False)
        Sql = Sql & " )"
        Sql = Sql & " ) piv )j"
        ' The inner join drops rows whose item code is not in Mast_Item.
        Sql = Sql & " Inner join (Select Item_code,Item_Id,Item_Name From Mast_Item with (nolock) )It on Item_code=Bill_Item_code"
        Sql = Sql & " Group by Month_Bill_Date,Year_Bill_Date,Bill_Item_code,Item_Id,Item_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' Adds the fixed month, year, date and item fields, then one field for each entry of the time
    ''' list. Pivot_Filed_List, Field_Name and Disp_Name are ByVal and are overwritten before use,
    ''' so their passed-in values have no effect.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_TimeProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Pivot_Filed_List As String, ByVal Time_sql As String, ByVal Field_Name As String, ByVal Disp_Name As String)
        MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True)
        MyRep.Add("Bill_Date", "Date", 110, False, "MMMM yyyy", "", "L", True)
        MyRep.Add("Bill_Item_code", "ItemCode", 0, True, "", "", "L", True)
        MyRep.Add("Item_Id", "Item Id", 80, False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True)
        Dim Balc As Integer
        ' Time_sql must yield the same list the query used, or the fields will not line up with
        ' the pivoted columns.
        Pivot_Filed_List = Get_Time_Filed(Time_sql, False)
        ' The list is split on commas. For example, '[09_10]' becomes field Hrs_09_10 shown as
        ' 'Hrs 09-10', and '[Qty_09_10]' becomes Hrs_Qty_09_10 shown as 'Hrs Qty-09-10'.
        For Balc = 0 To Pivot_Filed_List.Split(",").ToArray.Count - 1
            Field_Name = Pivot_Filed_List.Split(",").ToArray(Balc)
            Field_Name = "Hrs_" & Field_Name.Replace("[", "").Replace("]", "")
            Disp_Name = Pivot_Filed_List.Split(",").ToArray(Balc)
            Disp_Name = "Hrs " & Disp_Name.Replace("[", "").Replace("]", "").Replace("_", "-")
            ' Quantity buckets use the seven-argument Add, while amount buckets pass two further
            ' arguments, False and True.
            If Disp_Name.Contains("Qty") Then
                MyRep.Add(Field_Name, Disp_Name, 115, False, "#,##,##,###.00", "Sum", "R")
            Else
                MyRep.Add(Field_Name, Disp_Name, 115, False, "#,##,##,###.00", "Sum", "R", False, True)
            End If
        Next
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Returns one row per sales detail line for the bills selected by Drill_Down_Report_Query,
    ''' reading tran_sales_dtl and tran_sales_head rather than TmpSqlTable. Variant columns are
    ''' added only for HyperMarket and Apparel installs and only for the flags that are set.
    ''' Set_Report_Sales_ItemWise_BillwiseProdDtl_Columns must be given the same flags so fields and
    ''' columns agree.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_BillwiseProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String,
                                ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)
        Sql = "select Dtl.Bill_No"
        Sql = Sql & ", Head.Bill_Date"
        Sql = Sql & ", Head.Bill_Ref_No"
        Sql = Sql & ", Bill_Time"
        Sql = Sql & ", Head.Ctr_Code"
        Sql = Sql & ", Bill_Sno"
        Sql = Sql & ", Bill_Item_Code"
        Sql = Sql & ", Item_Gst_Hsn"
        Sql = Sql & ", Item_id"
        ' A line whose Item_Id is '0' shows the name stored on the bill line instead of the master
        ' item name.
        Sql = Sql & ", Case when Item_Id = '0' then Bill_Item_Name else Item_Name end Item_Name"
        ' The variant name columns come from the View_item_variant_Dtl join below, which is added
        ' under the same business type test.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then
                Sql = Sql & ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
            End If
            If Is_Var_Style = True Then
                Sql = Sql & ", isnull(Var_Style_Name, '') as Var_Style_Name"
            End If
            If Is_Var_Design = True Then
                Sql = Sql & ", isnull(Var_Design_Code, '') as Var_Design_Code"
            End If
            If Is_Var_Colour = True Then
                Sql = Sql & ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
            End If
            If Is_Var_Size = True Then
                Sql = Sql & ", isnull(Var_Size_Name, '') as Var_Size_Name"
            End If
            If Is_Var_Gender = True Then
                Sql = Sql & ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
            End If
            If Is_Var_Material = True Then
                Sql = Sql & ", isnull(Var_Material_Name, '') as Var_Material_Name"
            End If
        End If
        Sql = Sql & ", Bill_Qty"
        Sql = Sql & ", Bill_Free_Qty"
        Sql = Sql & ", Bill_Selling"
        Sql = Sql & ", Bill_MRP"
        Sql = Sql & ", Bill_Net_Amt"
        Sql = Sql & ", Bill_Basic_Amt"
        Sql = Sql & ", Bill_Item_Disc_Perc"
        Sql = Sql & ", Bill_Item_Disc_Amt"
        Sql = Sql & ", Bill_Item_Disc2_Perc"
        Sql = Sql & ", Bill_Item_Disc2_Amt"
        Sql = Sql & ", Bill_Cash_Disc1_Amt"
        Sql = Sql & ", Bill_Cash_Disc2_Amt"
        Sql = Sql & ", Bill_Exchange_amt"
        Sql = Sql & ", Bill_Vat_Perc"
        Sql = Sql & ", Bill_Vat_Amt As GST"
        ' Bill_Type 1 fills SGST and CGST, and Bill_Type 2 puts the whole tax amount in IGST.
        ' Other types show 0 in all three, while GST still shows Bill_Vat_Amt.
        Sql = Sql & ", Case when Bill_Type=1 then Bill_Sgst_Amt else 0 end As SGST"
        Sql = Sql & ", Case when Bill_Type=1 then Bill_cgst_Amt else 0 end As CGST"
        Sql = Sql & ", Case when Bill_type=2 then Bill_Vat_Amt else 0 end IGST"
        Sql = Sql & ", Bill_Cess_Amt,Bill_Cess_Rate As Bill_AddlCess_Amt"
        Sql = Sql & ", Bill_Void_Qty"
        Sql = Sql & ", (Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql = Sql & ", Bill_Profit_Amt"
        ' Profit_Report_Query is a per-row SQL expression used as the base: profit 50 on a base of
        ' 400 gives 12.5. A zero base is replaced by 1.
        Sql = Sql & ", (Bill_Profit_Amt * 100) / case when (" & Profit_Report_Query & ") <> 0 then (" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql & " From tran_sales_dtl dtl with(nolock)"
        Sql = Sql & " inner join ("
        Sql = Sql & " Select Bill_no, Bill_date, Ctr_Code, Bill_Ref_no, Bill_Book_Type,Bill_Type,Bill_Order_Type,Bill_cust_Code,Bill_time from tran_sales_head with (nolock)"
        ' The drill-down text follows " where " with no check, so it must be a non-empty condition
        ' on head columns.
        Sql = Sql & " where " & Drill_Down_Report_Query
        Sql = Sql & " )Head  on Head.Bill_No = Dtl.Bill_no"
        Sql = Sql & " inner join (Select Item_Code, Item_ID, Item_Name,Item_Short_Name,Item_Type,Item_Meter_conf,Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter, Item_Floor , Item_Rack, Item_Shelf,Item_Gst_HSN From Mast_Item with (nolock))"
        Sql = Sql & " Item on Item_Code = Bill_Item_code"
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            ' The left join keeps lines with no variant record; their variant names come out null
            ' and isnull turns them into ''.
            Sql = Sql & " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = Bill_Batch_Code"
        End If
        Get_Report_Sales_ItemWise_BillwiseProdDtl_Query = Sql
    End Function
    ''' <summary>
    ''' The variant fields here follow the same business type and flag tests as the query, so the
    ''' two stay aligned only when both receive identical flags.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_BillwiseProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String,
                            ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)
        MyRep.Add("Bill_No", "Bill_No", , True)
        MyRep.Add("Bill_Date", "Bill Date", 80, , "dd/MM/yyyy")
        MyRep.Add("Bill_Ref_No", "Bill No", 70)
        MyRep.Add("Bill_Time", "Bill Time", 130, , "dd/MM/yyyy HH:mm:ss")
        MyRep.Add("Ctr_Code", "Ctr", 60)
        MyRep.Add("Bill_Item_Code", "Item Code", 0, True)
        MyRep.Add("Item_Gst_Hsn", "Hsn Code", 100)
        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 300, , , , , True)
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then
                MyRep.Add("Var_Brand_Name", "Brand", 100)
            End If
            If Is_Var_Style = True Then
                MyRep.Add("Var_Style_Name", "Style", 100)
            End If
            If Is_Var_Design = True Then
                MyRep.Add("Var_Design_Code", "Design", 100)
            End If
            If Is_Var_Colour = True Then
                MyRep.Add("Var_Colour_Name", "Colour", 100)
            End If
            If Is_Var_Size = True Then
                MyRep.Add("Var_Size_Name", "Size", 100)
            End If
            If Is_Var_Gender = True Then
                MyRep.Add("Var_Gender_Name", "Gender", 100)
            End If
            If Is_Var_Material = True Then
                MyRep.Add("Var_Material_Name", "Material", 100)
            End If
        End If
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Selling", "Selling", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Mrp", "MRP", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Perc", "Item Disc %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Perc", "Item Offer %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Bill_Vat_Perc", "Tax %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' Profit % uses "Avg" while the amount columns use "Sum".
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Returns one row per item from the temporary table, with summed quantity, amount, taxes,
    ''' purchase amount and profit.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_Profit_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql = Sql & " Bill_Item_Code"
        Sql = Sql & ", Item_Id"
        Sql = Sql & ", Item_Name"
        Sql = Sql & ", Sum(Bill_Qty) as Bill_Qty"
        Sql = Sql & ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql = Sql & ", Sum(GST) As GST"
        Sql = Sql & ", Sum(SGST) As SGST"
        Sql = Sql & ", Sum(CGST) As CGST"
        Sql = Sql & ", Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql = Sql & ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql = Sql & ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql = Sql & ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Here Profit_Report_Query is summed over the group before dividing; a zero sum is
        ' replaced by 1.
        Sql = Sql & ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        Sql = Sql & " from " & TmpSqlTable
        ' Sql_Where holds the joiner for the next condition. With no drill-down, book type 3 and a
        ' default filter X, the end of the statement reads " where  Bill_Book_Type = 3 and X".
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter
        ' Because Item_Name is part of the grouping, an item whose name differs between rows of
        ' the temporary table is split into separate rows.
        Sql = Sql & " Group by "
        Sql = Sql & " Bill_Item_Code"
        Sql = Sql & ", Item_Id"
        Sql = Sql & ", Item_Name"
        Get_Report_Sales_ItemWise_Profit_ProdSum_Query = Sql
    End Function
    ''' <summary>
    ''' Field names match the aliases of the profit summary query, and Profit % uses "Avg" rather
    ''' than "Sum".
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_Profit_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_Item_Code", "ItemCode", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 300, , , , , True)
        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchage Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", "Avg", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' This is the detail counterpart of the profit summary: rows come back as stored in the
    ''' temporary table, and Bill_Profit_Perc is read from that table, not recomputed.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_Profit_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Order_List As String, ByVal Profit_Report_Query As String)
        Sql = "Select "

        Sql = Sql & " Bill_No"
        Sql = Sql & ", Bill_Date"
        Sql = Sql & ", Bill_Ref_No"
        Sql = Sql & ", Bill_Sno"
        Sql = Sql & ", Bill_Item_Code"

        Sql = Sql & ", Item_Id"
        Sql = Sql & ", Item_Name"

        Sql = Sql & ", Bill_Qty"
        Sql = Sql & ", Bill_Net_Amt"
        Sql = Sql & ", GST"
        Sql = Sql & ", SGST"
        Sql = Sql & ", CGST"
        Sql = Sql & ", IGST"
        Sql = Sql & ", Bill_Cess_Amt,Bill_Cess_Rate As Bill_AddlCess_Amt"
        Sql = Sql & ", Bill_Taxable_PurcAmt"
        Sql = Sql & ", Bill_Profit_Amt"
        Sql = Sql & ", Bill_Profit_Perc"
        Sql = Sql & ", Ctr_Code"

        Sql = Sql & " from " & TmpSqlTable
        ' Uses the same where/and chaining as the summary query; with no conditions at all, the
        ' statement has no where clause and returns the whole table.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then Sql = Sql & Sql_Where & Def_Filter
        Get_Report_Sales_ItemWise_Profit_ProdDtl_Query = Sql
    End Function
End Module
