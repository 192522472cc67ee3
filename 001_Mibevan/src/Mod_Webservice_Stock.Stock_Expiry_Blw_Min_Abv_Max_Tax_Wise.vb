' Registers the columns for the expiring-products list, then builds queries and columns for four
' more reports: items below minimum stock, items above maximum stock, stock totalled by purchase
' tax rate, and non-moving stock per product. Each Get_..._Query builds its statement in Sql,
' overwriting the previous text, and returns it. Each Set_..._Columns adds Bp_Report columns named
' after the query's result columns and replaces Json with the exported column list only when Json
' arrives non-empty. The minimum, maximum and tax queries join the temporary stock table to
' Mast_Item by item code to read item master values.
Imports ZendeNo
Partial Module Mod_Webservice_Stock
#Region "Report"
#Region "Stock Report - Stock Expiry - Product Summary"
    ''' <summary>
    ''' The expiring-products layout always has the item, major, minor and inter columns. Variant
    ''' columns are added only for HyperMarket or Apparel in display-by-2 mode, followed by prices,
    ''' the optional batch number and the expiry date, and finally Qty and Amount.
    ''' </summary>
    Public Sub Set_Report_Stock_Expiry_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Cfg_show_Short_Name As Integer)
        MyRep.Add("StkLed_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", True)
        MyRep.Add("Maj_Name", "Major Name", 150, False, "", "", "L")
        MyRep.Add("Min_Name", "Minor Name", 150, False, "", "", "L")
        MyRep.Add("Int_Name", "Inter Name", 150, False, "", "", "L")
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L")
                If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L")
                If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L")
                If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L")
                If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L")
                If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L")
                If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L")
            End If
            MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R")
            MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R")
            If LCfg_Show_BatchNo Then MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L")
            MyRep.Add("Batch_Exp_Dt", "Exp Date", 100, False, "dd/MM/yyyy", "", "L")
        End If
        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R")
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R")

        ' As in the other Set subs, an empty or Nothing Json is left as it is, and any other value
        ' is overwritten with the column export.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
#End Region

#Region "Stock Report - Stock Below Min"
    ''' <summary>
    ''' Lists items whose closing quantity, summed over all their rows in the temporary table, is
    ''' below the item's minimum stock. Example: an item with rows of 3 and 4 and Item_Min_Stock 10
    ''' sums to 7 and is listed. With Item_Min_Stock 7 it is not listed, because the test is
    ''' strictly less than.
    ''' </summary>
    Public Function Get_Report_Stock_Blw_Min_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Stock_Display_By As Integer)
        '----------------------Report Query------------------------
        Sql = "Select "
        Sql += " Stk.Item_Code as Item_Code,"
        Sql += " Stk.Item_Id as Item_Id,"
        Sql += " Stk.Item_Name as Item_Name,"
        Sql += " Brand_Name,"
        Sql += " Maj_Name,"
        Sql += " Min_Name,"
        Sql += " Int_Name,"
        Sql += " Floor_Name,"
        Sql += " Item_Selling,"
        Sql += " Item_Mrp,"
        Sql += " Item_Min_Stock,"
        Sql += " sum(clo_Qty) as Stock"
        Sql += " from " & TmpSqlTable & " Stk"
        ' The inner join keeps only temporary-table rows whose item exists in Mast_Item. An item
        ' with no stock rows at all never appears, whatever its minimum.
        Sql += " Inner Join Mast_Item Item On Item.Item_code=stk.item_code"
        ' Items of type 4 are removed before grouping, so they never reach the HAVING test.
        Sql += " Where Item_type<>4"
        ' Item_Min_Stock is part of the GROUP BY so that HAVING can compare it with the summed
        ' quantity.
        Sql += " Group by stk.Item_Code,Stk.Item_Id,Stk.Item_Name,Item_Selling,Item_Mrp,Item_Min_Stock,Brand_Name,Maj_Name,Min_Name,"
        Sql += " Int_Name,Floor_Name"
        Sql += " Having sum(Clo_Qty)<Item_Min_Stock"
        Return Sql
    End Function
    ''' <summary>
    ''' Item_Min_Stock and Stock are shown side by side, so each listed row shows how far the stock
    ''' falls short.
    ''' </summary>
    Public Sub Set_Report_Stock_Blw_Min_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Code", "Item Code", 80, True, "", "", "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", True)
        MyRep.Add("Brand_Name", "Brand", 150, False, "", "", "L")
        MyRep.Add("Maj_Name", "Major", 150, False, "", "", "L")
        MyRep.Add("Min_Name", "Minor", 150, False, "", "", "L")
        MyRep.Add("Int_Name", "Inter", 150, False, "", "", "L")
        MyRep.Add("Floor_Name", "Floor", 150, False, "", "", "L")
        MyRep.Add("Item_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Item_Mrp", "Mrp", 100, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Item_Min_Stock", "Min Stock", 100, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Stock", "Cur Stock", 120, False, "#,##,##,###.00", "", "R")
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
#End Region

#Region "Stock Report - Stock Above Max"
    ''' <summary>
    ''' Same as the below-minimum query with the test reversed. An item with summed quantity 25 and
    ''' Item_Max_Stock 20 is listed; one at exactly 20 is not.
    ''' </summary>
    Public Function Get_Report_Stock_Abv_Max_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Stock_Display_By As Integer)
        '----------------------Report Query------------------------
        Sql = "Select "
        Sql += " Stk.Item_Code as Item_Code,"
        Sql += " Stk.Item_Id as Item_Id,"
        Sql += " Stk.Item_Name as Item_Name,"
        Sql += " Brand_Name,"
        Sql += " Maj_Name,"
        Sql += " Min_Name,"
        Sql += " Int_Name,"
        Sql += " Floor_Name,"
        Sql += " Item_Selling,"
        Sql += " Item_Mrp,"
        Sql += " Item_Max_Stock,"
        Sql += " sum(clo_Qty) as Stock"
        Sql += " from " & TmpSqlTable & " Stk"
        Sql += " Inner Join Mast_Item Item On Item.Item_code=stk.item_code"
        Sql += " Where Item_type<>4"
        Sql += " Group by stk.Item_Code,Stk.Item_Id,Stk.Item_Name,Item_Selling,Item_Mrp,Item_Max_Stock,Brand_Name,Maj_Name,Min_Name,"
        Sql += " Int_Name,Floor_Name"
        Sql += " Having sum(Clo_Qty)>Item_Max_Stock"
        Return Sql
    End Function
    ''' <summary>
    ''' The columns match the below-minimum report, except that Item_Max_Stock replaces
    ''' Item_Min_Stock.
    ''' </summary>
    Public Sub Set_Report_Stock_Abv_Max_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Code", "Item Code", 80, True, "", "", "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", True)
        MyRep.Add("Brand_Name", "Brand", 150, False, "", "", "L")
        MyRep.Add("Maj_Name", "Major", 150, False, "", "", "L")
        MyRep.Add("Min_Name", "Minor", 150, False, "", "", "L")
        MyRep.Add("Int_Name", "Inter", 150, False, "", "", "L")
        MyRep.Add("Floor_Name", "Floor", 150, False, "", "", "L")
        MyRep.Add("Item_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Item_Mrp", "Mrp", 100, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Item_Max_Stock", "Max Stock", 100, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Stock", "Cur Stock", 120, False, "#,##,##,###.00", "", "R")
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
#End Region

#Region "Stock Report - Taxwise"
    ''' <summary>
    ''' The inner query attaches each stock row's purchase tax percentage through Mast_Item and
    ''' Mast_Tax, and the outer query totals amount and quantity per percentage. Example: amounts of
    ''' 100 and 200 at 5 and 50 at 12 give two rows, 5 with 300 and 12 with 50. Rows whose item has
    ''' no matching tax record drop out of both totals.
    ''' </summary>
    Public Function Get_Report_Stock_Tax_Wise_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Stock_Display_By As Integer)
        Sql = "Select Tax_Perc,SUM(clo_amt) as Stock_Wtih_Tax,Sum(Clo_qty) As STock_Qty From ("
        Sql += " Select stk.item_code,clo_qty,batchdtl_batch_code,clo_Amt,Item_Pur_TaxCode,"

        Sql += " tax_perc from " & TmpSqlTable & " stk"
        Sql += " inner join mast_item it on it.Item_Code=stk.item_code"
        Sql += " inner join Mast_Tax on Tax_Code=Item_Pur_TaxCode"
        ' Unlike the other stock queries, this book-type filter does not depend on
        ' Cfg_Stock_Display_By; any positive book type is applied.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
        Sql += " )j group by Tax_Perc"
        Return Sql
    End Function
    ''' <summary>
    ''' The first arguments repeat the aliases Stock_Wtih_Tax and STock_Qty exactly as the tax query
    ''' spells them.
    ''' </summary>
    Public Sub Set_Report_Stock_Tax_wise_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Tax_Perc", "Tax Perc", 80, False, "", "", "L")
        MyRep.Add("Stock_Wtih_Tax", "Stock With Tax", 120, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("STock_Qty", "Stock Qty", 100, False, "#,##,##,###.00", "Sum", "R", True)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
#End Region

#Region "Stock Report - NOnMoving - Product Summary"
    ''' <summary>
    ''' Non-moving stock per product: rows with zero outward quantity are returned one by one, not
    ''' summed. Variant and batch columns are added in display-by-2 mode.
    ''' </summary>
    Public Function Get_Report_Stock_Nonmov_Prodsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, ByVal Cfg_show_Short_Name As Integer)
        Sql = "Select "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then Sql += ", Var_Brand_Name"
                If Var_Style Then Sql += ", Var_Style_Name"
                If Var_Design Then Sql += ", Var_Design_Code"
                If Var_Colour Then Sql += ", Var_Colour_Name"
                If Var_Size Then Sql += ", Var_Size_Name"
                If Var_Gender Then Sql += ", Var_Gender_Name"
                If Var_Material Then Sql += ", Var_Material_Name"
            End If
            Sql += ", Batch_Mrp"
            Sql += ", Batch_Selling"
            If LCfg_Show_BatchNo Then Sql += ", Batch_Batch_No"
        End If
        Sql += ", clo_qty"
        Sql += ", clo_amt"
        Sql += " from " & TmpSqlTable
        Sql += " where trn_qty_out = 0"
        ' The drill-down condition comes before the book-type test, and both are joined with and
        ' to the non-moving test.
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " & Drill_Down_Report_Query

        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then Sql += " and Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Return Sql
    End Function
    ''' <summary>
    ''' The optional columns follow the same display-by, business-type and batch-number conditions
    ''' as the non-moving product query, so each displayed field has a matching result column.
    ''' </summary>
    Public Sub Set_Report_Stock_NonMov_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Cfg_show_Short_Name As Integer)
        MyRep.Add("StkLed_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", True)
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L")
                If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L")
                If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L")
                If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L")
                If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L")
                If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L")
                If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L")
            End If
            MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R")
            MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R")
            If LCfg_Show_BatchNo Then MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L")
        End If
        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R")
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
#End Region

#End Region
End Module
