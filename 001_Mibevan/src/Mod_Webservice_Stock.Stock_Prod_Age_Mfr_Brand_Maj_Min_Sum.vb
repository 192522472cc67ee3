' Builds the SQL text and the matching report column layout for several stock summary reports. The
' reports are per item, by stock age bucket, per item with open serial numbers, and totals by Mfr,
' Brand, Maj and Min groups. Each Get_..._Query function reads from the temp table named by
' TmpSqlTable and returns a SELECT. Its Set_..._Columns partner registers columns on a Bp_Report
' under the same names the query aliases, so the two must be changed together. Several branches
' also depend on Installed_Business_Type and on Cfg_Stock_Display_By being 2.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Math
Imports System.Security.Cryptography
Imports Newtonsoft.Json

Imports ZendeNo
Imports Bp_Panel
Imports Bp_Panel.ModCommon_MDF

Partial Module Mod_Webservice_Stock
    ''' <summary>
    ''' Returns the per-item stock query. Sql is not declared inside these functions, so the text is
    ''' built in a variable that outlives the call. Sql_Where is passed by value and is reset below,
    ''' so whatever the caller passes is ignored and the caller's copy never changes. When
    ''' Cfg_Stock_Without_TAg is 1 and Display_By is 2, the query switches to an aggregated form,
    ''' and four separate blocks below must stay in step for it: the ItemId alias, the Sums, the
    ''' join and the Group by.
    ''' </summary>
    Function Get_Report_Stock_Prodsum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Without_TAg As Integer, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean, Sql_Where As String)

        Sql = "Select "
        Sql += " Item_Code"

        ' In aggregated mode the id comes from the Mast_Item join added below as ItemId. It is
        ' aliased back to Item_Id so the column name matches the one registered in
        ' Set_Report_Stock_Prodsum_Columns.
        If Val(Cfg_Stock_Without_TAg) = 1 And Cfg_Stock_Display_By = 2 Then
            Sql += ", ItemId as Item_Id"
        Else
            Sql += ", Item_Id"
        End If

        Sql += ", Item_Name"

        ' Variant and batch price columns are selected only when Display_By is 2.
        ' Set_Report_Stock_Prodsum_Columns applies the same conditions, so column lists and select
        ' lists line up.
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand = True Then Sql += ", Var_Brand_Name"
                If Var_Style = True Then Sql += ", Var_Style_Name"
                If Var_Design = True Then Sql += ", Var_Design_Code"
                If Var_Colour = True Then Sql += ", Var_Colour_Name"
                If Var_Size = True Then Sql += ", Var_Size_Name"
                If Var_Gender = True Then Sql += ", Var_Gender_Name"
                If Var_Material = True Then Sql += ", Var_Material_Name"
            End If

            Sql += ", Batch_Mrp"
            Sql += ", Batch_Selling"

            If LCfg_Show_BatchNo = True Then Sql += ", Batch_Batch_No"
        End If

        ' Aggregated mode sums quantity and amount. Without the Group by added later, SQL Server
        ' would reject these Sums next to the plain columns.
        If Val(Cfg_Stock_Without_TAg) = 1 And Cfg_Stock_Display_By = 2 Then
            Sql += ", Sum(clo_qty)clo_qty"
            Sql += ", Sum(clo_amt)clo_amt"
        Else
            Sql += ", clo_qty"
            Sql += ", clo_amt"
        End If

        ' Value columns are the unit price times the closing quantity. For example, Batch_Mrp 120
        ' with Clo_Qty 5 gives Mrp_Amt 600. In aggregated mode these products are summed per
        ' group. The alias Sellling_Amt must be spelled exactly as in the column sub.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Val(Cfg_Stock_Without_TAg) = 1 And Cfg_Stock_Display_By = 2 Then
                Sql += ", sum((Batch_Mrp) * Clo_Qty) as Mrp_Amt"
                Sql += ", Sum((Batch_Selling) * Clo_Qty) As Sellling_Amt"
            Else
                Sql += ", (Batch_Mrp) * Clo_Qty as Mrp_Amt"
                Sql += ", (Batch_Selling) * Clo_Qty As Sellling_Amt"
            End If
        End If

        Sql += " from " & TmpSqlTable

        If Val(Cfg_Stock_Without_TAg) = 1 And Cfg_Stock_Display_By = 2 Then
            ' The derived table exposes Mast_Item's Item_Id as ItemId, which keeps it distinct
            ' from any Item_Id column in the temp table. It is matched on item code.
            Sql += " inner join (Select Item_code Icode,Item_Id as ItemId From Mast_Item with(nolock)) It on It.Icode=Item_code"
        End If

        ' Sql_Where holds the connector for the next condition. It starts as " where " and becomes
        ' " and " after the first condition is appended. With a drill-down query of Item_Id='A1'
        ' and book type 3, this yields " where Item_Id='A1' and  Batch_Book_Type = 3".
        Sql_Where = " where "

        If Drill_Down_Report_Query <> String.Empty Then
            Sql += Sql_Where & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        ' The book type filter applies only in batch display mode, and only for a positive type.
        ' Zero or a negative value adds no filter.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += Sql_Where & " Batch_Book_Type = " & Drill_Down_Report_Book_Type
                Sql_Where = " and "
            End If
        End If

        If Val(Cfg_Stock_Without_TAg) = 1 And Cfg_Stock_Display_By = 2 Then
            ' The Group by must list every non-aggregated selected column. That is why it repeats
            ' the base item columns, the batch prices and the same optional variant and batch
            ' number flags used in the select list.
            Sql += " Group by Item_Code,ItemId,Item_Name,Batch_Selling,Batch_Mrp"

            If Var_Brand = True Then Sql += ", Var_Brand_Name"
            If Var_Style = True Then Sql += ", Var_Style_Name"
            If Var_Design = True Then Sql += ", Var_Design_Code"
            If Var_Colour = True Then Sql += ", Var_Colour_Name"
            If Var_Size = True Then Sql += ", Var_Size_Name"
            If Var_Gender = True Then Sql += ", Var_Gender_Name"
            If Var_Material = True Then Sql += ", Var_Material_Name"

            If LCfg_Show_BatchNo = True Then Sql += ", Batch_Batch_No"
        End If

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the per-item report columns in the same order and under the same conditions as
    ''' Get_Report_Stock_Prodsum_Query. A column added here without a matching select column, or the
    ''' reverse, leaves the report and the data out of step.
    ''' </summary>
    Sub Set_Report_Stock_Prodsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean)

        ' The key column is given width 0. The third and eighth arguments differ from the other
        ' item columns, and only Item_Name sets the eighth to True.
        MyRep.Add("StkLed_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        ' These conditions mirror those in the query builder. Display_By 2 adds variant columns
        ' (HyperMarket or Apparel only), the MRP and Selling prices, and the batch number when
        ' LCfg_Show_BatchNo is set.
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Gender = True Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Material = True Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If

            MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

            If LCfg_Show_BatchNo = True Then MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If

        ' Quantity and amount pass "Sum" as the sixth argument, as do the value columns below. The
        ' price and name columns pass an empty string there.
        MyRep.Add("clo_qty", "Qty", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' The value columns exist only for HyperMarket and Apparel installs, which matches the
        ' query, where Mrp_Amt and Sellling_Amt are selected under the same business type test.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            MyRep.Add("Mrp_Amt", "Mrp Value", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Sellling_Amt", "Selling Value", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If

        ' Json is used as a request flag. Passing any non-empty string gets it replaced by the
        ' exported column definitions. An empty string skips the export and comes back unchanged.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If

    End Sub

    ''' <summary>
    ''' Returns the stock age query, which keeps one row per temp table row and spreads clo_qty into
    ''' fixed age bands. Drill_Down_Report_Book_Type, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By
    ''' and Sql_Where are accepted but not read. Variant columns depend only on business type, not
    ''' on display mode.
    ''' </summary>
    Function Get_Report_Stock_Agesum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Without_TAg As Integer, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean, Sql_Where As String)

        Sql = "Select "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand = True Then Sql += ", Var_Brand_Name"
            If Var_Style = True Then Sql += ", Var_Style_Name"
            If Var_Design = True Then Sql += ", Var_Design_Code"
            If Var_Colour = True Then Sql += ", Var_Colour_Name"
            If Var_Size = True Then Sql += ", Var_Size_Name"
            If Var_Gender = True Then Sql += ", Var_Gender_Name"
            If Var_Material = True Then Sql += ", Var_Material_Name"
        End If

        Sql += ", Batch_Mrp"
        Sql += ", Batch_Selling"

        If LCfg_Show_BatchNo = True Then Sql += ", Batch_Batch_No"
        Sql += ", StockAge"
        ' Each band is a CASE that copies clo_qty into one column and puts 0 in the others. For
        ' example, StockAge 45 with clo_qty 10 gives L60Days 10 and every other band 0. Summing
        ' all eight bands for a row therefore gives back clo_qty for whole-number ages from 0 up.
        Sql += ", case when StockAge >= 0 and StockAge <= 30 then clo_qty else 0 end L30Days"
        Sql += ", case when StockAge >= 31 and StockAge <= 60 then clo_qty else 0 end L60Days"
        Sql += ", case when StockAge >= 61 and StockAge <= 90 then clo_qty else 0 end L90Days"
        Sql += ", case when StockAge >= 91 and StockAge <= 120 then clo_qty else 0 end L120Days"
        Sql += ", case when StockAge >= 121 and StockAge <= 150 then clo_qty else 0 end L150Days"
        Sql += ", case when StockAge >= 151 and StockAge <= 180 then clo_qty else 0 end L180Days"
        ' The last closed band is wider than the earlier 30-day steps, covering 181 to 365.
        ' Anything from 366 up falls in G365Days.
        Sql += ", case when StockAge >= 181 and StockAge <=365 then Clo_qty else 0 end L365Days"
        Sql += ", case when StockAge >= 366 then clo_qty else 0 end G365Days"

        Sql += " from " & TmpSqlTable

        ' Rows with a negative StockAge are dropped, so they appear in no band. Because a WHERE
        ' always exists here, the drill-down condition is always appended with " and ".
        Sql += " where StockAge >= 0"

        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " and " & Drill_Down_Report_Query
        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the age report columns to match Get_Report_Stock_Agesum_Query, including the same
    ''' business-type test for variant columns and the same batch number flag. Cfg_Stock_Display_By
    ''' is not read.
    ''' </summary>
    Sub Set_Report_Stock_Agesum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean)

        MyRep.Add("StkLed_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Gender = True Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Material = True Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If

        MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

        If LCfg_Show_BatchNo = True Then MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' StockAge itself has no "Sum" argument, while each band does, so totals are taken per
        ' band only. The headers say "<30 Days" and so on, but the query bands are inclusive
        ' ranges such as 0 to 30.
        MyRep.Add("StockAge", "Stock Age", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L30Days", "<30 Days", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L60Days", "<60 Days", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L90Days", "<90 Days", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L120Days", "<120 Days", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L150Days", "<150 Days", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L180Days", "<180 Days", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L365Days", "<365 Days", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("G365Days", ">365 Days", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If

    End Sub


    ''' <summary>
    ''' Returns per-item stock joined to serial records, giving one row per matching serial with its
    ''' IMEI number. An item with three serials at ser_status 0 produces three rows, each repeating
    ''' that item's clo_qty. Items with no such serial are excluded by the inner join.
    ''' </summary>
    Function Get_Report_Stock_ProdGrpsum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Without_TAg As Integer, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean, Sql_Where As String)

        Sql = "Select "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", clo_qty"
        Sql += ", Ser_IMEI_No"
        Sql += " from " & TmpSqlTable
        ' The join is on the item code against the serial item code. ser_status = 0 is always
        ' applied, so the WHERE clause exists before any optional filter.
        Sql += " inner join Mast_item_serial  With (nolock) on item_code=ser_item_code "
        Sql += " where ser_status=0 "
        ' Since WHERE is already present, the connector starts as " And ". The drill-down query
        ' and book type filter then follow the same chaining as in the per-item query.
        Sql_Where = " And "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += Sql_Where & Drill_Down_Report_Query
            Sql_Where = " and "
        End If

        ' The book type filter is only added in batch display mode with a positive type. It reads
        ' Batch_Book_Type from the temp table.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += Sql_Where & " Batch_Book_Type = " & Drill_Down_Report_Book_Type
                Sql_Where = " and "
            End If
        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the serial report columns. Unlike the other column subs, Item_Id and clo_qty pass
    ''' True as the twelfth argument, and Item_Name and Ser_IMEI_No pass 0.45 and 0.5 as the
    ''' thirteenth. The variant flags and display mode arguments are not read.
    ''' </summary>
    Sub Set_Report_Stock_ProdGrpsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean)

        MyRep.Add("StkLed_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 100, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", True, False, "", 0, False, 0.45, False, "", False)
        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, True, 0, False, "", False)
        MyRep.Add("Ser_IMEI_No", "IMEI No", 200, False, "", "", "L", False, False, "", 0, False, 0.5, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If

    End Sub

    ''' <summary>
    ''' Returns closing quantity and amount summed per Mfr code, id and name. Only the book type
    ''' filter is applied, and the drill-down query and Sql_Where are ignored. With no qualifying
    ''' book type, the sums cover every row of the temp table.
    ''' </summary>
    Function Get_Report_Stock_Mfrsum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Without_TAg As Integer, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean, Sql_Where As String)

        Sql = "Select "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"
        Sql += ", sum(clo_qty) clo_qty"
        Sql += ", sum(clo_amt) clo_amt"
        Sql += " from " & TmpSqlTable

        ' The filter is added directly as " where " because it is the only possible condition in
        ' this query. The Group by that follows must come after it in the SQL text.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If

        ' Grouping on code, id and name together gives one row per distinct combination. The same
        ' code stored with two different names would therefore appear twice.
        Sql += " Group by"
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the Mfr summary columns with names matching the query aliases. Only the amount
    ''' uses the currency format, and quantity is left unformatted. Every parameter after Json is
    ''' unused.
    ''' </summary>
    Sub Set_Report_Stock_Mfrsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean)

        MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Mfr_Id", "Mfr Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Mfr_Name", "Mfr Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If

    End Sub

    ''' <summary>
    ''' Returns closing quantity and amount summed per Brand code, id and name. It uses the same
    ''' rules as the Mfr query: only a positive book type in Display_By 2 mode filters, and the
    ''' drill-down query is not applied.
    ''' </summary>
    Function Get_Report_Stock_Brandsum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Without_TAg As Integer, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean, Sql_Where As String)

        Sql = "Select "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"
        Sql += ", sum(clo_qty) clo_qty"
        Sql += ", sum(clo_amt) clo_amt"
        Sql += " from " & TmpSqlTable

        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If

        Sql += " Group by"
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the Brand summary columns, with names matching the aliases in
    ''' Get_Report_Stock_Brandsum_Query. "Sum" is set on quantity and amount so totals are taken on
    ''' those two.
    ''' </summary>
    Sub Set_Report_Stock_Brandsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean)

        MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Brand_Id", "Brand Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Brand_Name", "Brand Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If

    End Sub

    ''' <summary>
    ''' Returns closing quantity and amount summed per Maj code, id and name. Filtering follows the
    ''' Mfr and Brand queries, with only the book type condition in Display_By 2 mode.
    ''' </summary>
    Function Get_Report_Stock_Majsum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Without_TAg As Integer, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean, Sql_Where As String)

        Sql = "Select "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        Sql += ", sum(clo_qty) clo_qty"
        Sql += ", sum(clo_amt) clo_amt"
        Sql += " from " & TmpSqlTable

        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If

        Sql += " Group by"
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the Maj summary columns to match Get_Report_Stock_Majsum_Query. The code column is
    ''' given width 0, and Json is filled only when passed non-empty.
    ''' </summary>
    Sub Set_Report_Stock_Majsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean)

        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If

    End Sub

    ''' <summary>
    ''' Returns closing quantity and amount summed per Min code, id and name. It uses the same book
    ''' type filter and grouping rules as the other group summaries.
    ''' </summary>
    Function Get_Report_Stock_Minsum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Without_TAg As Integer, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean, Sql_Where As String)

        Sql = "Select "
        Sql += " Min_Code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"
        Sql += ", sum(clo_qty) clo_qty"
        Sql += ", sum(clo_amt) clo_amt"
        Sql += " from " & TmpSqlTable

        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If

        Sql += " Group by"
        Sql += " Min_Code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the Min summary columns to match Get_Report_Stock_Minsum_Query. The layout is the
    ''' same as the Mfr, Brand and Maj summaries apart from the column names and headers.
    ''' </summary>
    Sub Set_Report_Stock_Minsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean, Cfg_Stock_Display_By As Integer, LCfg_Show_BatchNo As Boolean)

        MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If

    End Sub

End Module
