' Builds the SQL text for several stock reports: stock per distributor, non-moving stock summed by
' manufacturer, brand, major, minor and inter group, and expired or expiring product lists. It
' also registers the report columns that go with them. Each Get_..._Query function builds its
' statement in the shared ModCommon_Variables.Sql, overwriting whatever text was there, and
' returns that string. The caller runs it against the temporary stock table whose name it passes
' in. Each paired Set_..._Columns sub adds one Bp_Report column per selected field under the same
' name, so a change to a query's optional columns needs the same change in its Set sub.
Option Strict Off
Option Explicit On

Imports Newtonsoft.Json

Partial Module Mod_Webservice_Stock

    ''' <summary>
    ''' Returns one row per distributor and item, with closing quantity and amount summed. The inner
    ''' joins to mast_dist_item_Dtl and mast_distributor drop items that have no distributor link.
    ''' They also repeat an item under every distributor it is linked to, so that item's stock is
    ''' counted once per link. With Option Strict Off and no As clause, the declared return type is
    ''' Object, although the value returned is the SQL string.
    ''' </summary>
    Public Function Get_Report_Stock_DistStock_Query(TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, Cfg_show_Short_Name As Integer)

        ModCommon_Variables.Sql = "Select "
        ModCommon_Variables.Sql += " Dist.Dist_Code as Dist_Code"
        ModCommon_Variables.Sql += ", Dist.dist_name As Dist_Name"
        ModCommon_Variables.Sql += ", Item_Id"
        ModCommon_Variables.Sql += ", Item_Name"
        ' Batch-level columns are added only when Cfg_Stock_Display_By is 2, and the variant
        ' columns also need a HyperMarket or Apparel installation. Example: with display-by 2,
        ' Apparel, Var_Brand and Var_Size true and batch numbers off, the select list becomes
        ' Dist_Code, Dist_Name, Item_Id, Item_Name, Var_Brand_Name, Var_Size_Name, Batch_Mrp,
        ' Batch_Selling and then the two sums.
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then ModCommon_Variables.Sql += ", Var_Brand_Name"
                If Var_Style Then ModCommon_Variables.Sql += ", Var_Style_Name"
                If Var_Design Then ModCommon_Variables.Sql += ", Var_Design_Code"
                If Var_Colour Then ModCommon_Variables.Sql += ", Var_Colour_Name"
                If Var_Size Then ModCommon_Variables.Sql += ", Var_Size_Name"
                If Var_Gender Then ModCommon_Variables.Sql += ", Var_Gender_Name"
                If Var_Material Then ModCommon_Variables.Sql += ", Var_Material_Name"
            End If
            ' Batch prices are selected whenever display-by is 2, whatever the business type; only
            ' the variant names above depend on it.
            ModCommon_Variables.Sql += ", Batch_Mrp"
            ModCommon_Variables.Sql += ", Batch_Selling"
            If LCfg_Show_BatchNo Then ModCommon_Variables.Sql += ", Batch_Batch_No"
        End If

        ' Quantity and amount are the only aggregated columns, so every other selected column must
        ' also appear in the GROUP BY list below.
        ModCommon_Variables.Sql += ", sum(clo_qty) clo_qty"
        ModCommon_Variables.Sql += ", sum(clo_amt) clo_amt"

        ' The table name is concatenated as given, so the caller must pass a table that already
        ' holds item_code, clo_qty, clo_amt and the optional columns chosen above.
        ModCommon_Variables.Sql += " from " & TmpSqlTable
        ModCommon_Variables.Sql += " inner join mast_dist_item_Dtl on item_code=distitem_item_code"
        ModCommon_Variables.Sql += " inner join mast_distributor dist on dist.dist_code=distitem_dist_code"

        If Cfg_Stock_Display_By = 2 Then
            ' The book-type test is the only WHERE condition this query can have, so it starts
            ' with where rather than and. A book type of 0 or less adds no filter and keeps every
            ' book type.
            If Drill_Down_Report_Book_Type > 0 Then ModCommon_Variables.Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ' This list repeats the SELECT conditions exactly. If a column were selected under a
        ' condition without the same condition here, the database would reject the statement for
        ' an ungrouped column.
        ModCommon_Variables.Sql += " Group by"
        ModCommon_Variables.Sql += " Dist.Dist_Code"
        ModCommon_Variables.Sql += ", Dist.dist_name"
        ModCommon_Variables.Sql += ", Item_Id"
        ModCommon_Variables.Sql += ", Item_Name"

        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then ModCommon_Variables.Sql += ", Var_Brand_Name"
                If Var_Style Then ModCommon_Variables.Sql += ", Var_Style_Name"
                If Var_Design Then ModCommon_Variables.Sql += ", Var_Design_Code"
                If Var_Colour Then ModCommon_Variables.Sql += ", Var_Colour_Name"
                If Var_Size Then ModCommon_Variables.Sql += ", Var_Size_Name"
                If Var_Gender Then ModCommon_Variables.Sql += ", Var_Gender_Name"
                If Var_Material Then ModCommon_Variables.Sql += ", Var_Material_Name"
            End If
            ModCommon_Variables.Sql += ", Batch_Mrp"
            ModCommon_Variables.Sql += ", Batch_Selling"
            If LCfg_Show_BatchNo Then ModCommon_Variables.Sql += ", Batch_Batch_No"
        End If

        ' The returned text also stays in ModCommon_Variables.Sql until the next builder call
        ' replaces it, so it should be used before another query is built.
        Return ModCommon_Variables.Sql

    End Function
    ''' <summary>
    ''' Registers the columns for Get_Report_Stock_DistStock_Query, using that query's result column
    ''' names as the first argument. The display-by, business-type, variant and batch-number
    ''' conditions repeat the query's conditions, so every column has a matching result field.
    ''' </summary>
    Public Sub Set_Report_Stock_DistStock_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Cfg_show_Short_Name As Integer)

        ' Dist_Code is registered with width 0 and True as its fourth argument, unlike the visible
        ' descriptive columns that follow.
        MyRep.Add("Dist_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Dist Name", 400, False, "", "", "L", True, False, "", 0, True, 0.4, False, "", False)
        MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If
            ' MRP and selling price are right-aligned and formatted with a pattern that always
            ' shows two decimal places.
            MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            If LCfg_Show_BatchNo Then MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If

        ' Qty and Amount are the only columns in this report passed "Sum" as the sixth argument.
        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Json works as a request flag. Only a non-empty incoming value is replaced with the
        ' exported column definitions. An empty string, or Nothing, which VB compares equal to an
        ' empty string, comes back unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Returns one row per manufacturer, with closing quantity and amount summed over the
    ''' non-moving rows of the temporary table. The brand, major, minor and inter summaries below
    ''' have the same shape, each with its own code, id and name columns.
    ''' </summary>
    Public Function Get_Report_Stock_NonMov_Mfrsum_Query(TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Stock_Display_By As Integer)

        ModCommon_Variables.Sql = "Select "
        ModCommon_Variables.Sql += " Mfr_Code"
        ModCommon_Variables.Sql += ", Mfr_Id"
        ModCommon_Variables.Sql += ", Mfr_Name"

        ModCommon_Variables.Sql += ", sum(clo_qty) clo_qty"
        ModCommon_Variables.Sql += ", sum(clo_amt) clo_amt"

        ModCommon_Variables.Sql += " from " & TmpSqlTable
        ' A row counts as non-moving only when its outward quantity is exactly 0; any other value,
        ' including a negative one, excludes it.
        ModCommon_Variables.Sql += " where trn_qty_out = 0"

        If Cfg_Stock_Display_By = 2 Then
            ' The WHERE clause already exists here, so the book-type test is joined with and. It
            ' is added only in display-by-2 mode and only for a book type above 0.
            If Drill_Down_Report_Book_Type > 0 Then ModCommon_Variables.Sql += " and Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ' Grouping on code, id and name together gives one row per code only if each code carries
        ' a single id and name in the temporary table; otherwise each combination gets its own
        ' row.
        ModCommon_Variables.Sql += " Group by"
        ModCommon_Variables.Sql += " Mfr_Code"
        ModCommon_Variables.Sql += ", Mfr_Id"
        ModCommon_Variables.Sql += ", Mfr_Name"

        Return ModCommon_Variables.Sql

    End Function
    ''' <summary>
    ''' The names Mfr_Code, Mfr_Id and Mfr_Name repeat the manufacturer query's result columns,
    ''' followed by the same Qty and Amount pair used in every report in this module.
    ''' </summary>
    Public Sub Set_Report_Stock_NonMov_Mfrsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Mfr_Id", "Mfr Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Mfr_Name", "Mfr Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Same non-moving summary as the manufacturer query, grouped by brand code, id and name
    ''' instead.
    ''' </summary>
    Public Function Get_Report_Stock_NonMov_Brandsum_Query(TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Stock_Display_By As Integer)

        ModCommon_Variables.Sql = "Select "
        ModCommon_Variables.Sql += " Brand_Code"
        ModCommon_Variables.Sql += ", Brand_Id"
        ModCommon_Variables.Sql += ", Brand_Name"

        ModCommon_Variables.Sql += ", sum(clo_qty) clo_qty"
        ModCommon_Variables.Sql += ", sum(clo_amt) clo_amt"

        ModCommon_Variables.Sql += " from " & TmpSqlTable
        ModCommon_Variables.Sql += " where trn_qty_out = 0"

        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then ModCommon_Variables.Sql += " and Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ModCommon_Variables.Sql += " Group by"
        ModCommon_Variables.Sql += " Brand_Code"
        ModCommon_Variables.Sql += ", Brand_Id"
        ModCommon_Variables.Sql += ", Brand_Name"

        Return ModCommon_Variables.Sql

    End Function
    ''' <summary>
    ''' Columns for the brand summary, named after the brand query's result columns.
    ''' </summary>
    Public Sub Set_Report_Stock_NonMov_Brandsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Brand_Id", "Brand Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Brand_Name", "Brand Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Non-moving summary per major group, built the same way as the manufacturer and brand
    ''' queries.
    ''' </summary>
    Public Function Get_Report_Stock_NonMov_Majsum_Query(TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Stock_Display_By As Integer)

        ModCommon_Variables.Sql = "Select "
        ModCommon_Variables.Sql += " Maj_Code"
        ModCommon_Variables.Sql += ", Maj_Id"
        ModCommon_Variables.Sql += ", Maj_Name"

        ModCommon_Variables.Sql += ", sum(clo_qty) clo_qty"
        ModCommon_Variables.Sql += ", sum(clo_amt) clo_amt"

        ModCommon_Variables.Sql += " from " & TmpSqlTable
        ModCommon_Variables.Sql += " where trn_qty_out = 0"

        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then ModCommon_Variables.Sql += " and Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ModCommon_Variables.Sql += " Group by"
        ModCommon_Variables.Sql += " Maj_Code"
        ModCommon_Variables.Sql += ", Maj_Id"
        ModCommon_Variables.Sql += ", Maj_Name"

        Return ModCommon_Variables.Sql

    End Function
    ''' <summary>
    ''' Columns for the major-group summary; Maj_Code is the zero-width first column, as the code
    ''' column is in the other summaries.
    ''' </summary>
    Public Sub Set_Report_Stock_NonMov_Majsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Non-moving summary per minor group, with the same zero-outward filter and book-type rule.
    ''' </summary>
    Public Function Get_Report_Stock_NonMov_Minsum_Query(TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Stock_Display_By As Integer)

        ModCommon_Variables.Sql = "Select "
        ModCommon_Variables.Sql += " Min_Code"
        ModCommon_Variables.Sql += ", Min_Id"
        ModCommon_Variables.Sql += ", Min_Name"

        ModCommon_Variables.Sql += ", sum(clo_qty) clo_qty"
        ModCommon_Variables.Sql += ", sum(clo_amt) clo_amt"

        ModCommon_Variables.Sql += " from " & TmpSqlTable
        ModCommon_Variables.Sql += " where trn_qty_out = 0"

        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then ModCommon_Variables.Sql += " and Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ModCommon_Variables.Sql += " Group by"
        ModCommon_Variables.Sql += " Min_Code"
        ModCommon_Variables.Sql += ", Min_Id"
        ModCommon_Variables.Sql += ", Min_Name"

        Return ModCommon_Variables.Sql

    End Function
    Public Sub Set_Report_Stock_NonMov_Minsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Non-moving summary per inter group, with the same zero-outward filter and book-type rule.
    ''' </summary>
    Public Function Get_Report_Stock_NonMov_Intsum_Query(TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Stock_Display_By As Integer)

        ModCommon_Variables.Sql = "Select "
        ModCommon_Variables.Sql += " Int_Code"
        ModCommon_Variables.Sql += ", Int_Id"
        ModCommon_Variables.Sql += ", Int_Name"

        ModCommon_Variables.Sql += ", sum(clo_qty) clo_qty"
        ModCommon_Variables.Sql += ", sum(clo_amt) clo_amt"

        ModCommon_Variables.Sql += " from " & TmpSqlTable
        ModCommon_Variables.Sql += " where trn_qty_out = 0"

        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then ModCommon_Variables.Sql += " and Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ModCommon_Variables.Sql += " Group by"
        ModCommon_Variables.Sql += " Int_Code"
        ModCommon_Variables.Sql += ", Int_Id"
        ModCommon_Variables.Sql += ", Int_Name"

        Return ModCommon_Variables.Sql

    End Function
    Public Sub Set_Report_Stock_NonMov_Intsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Id", "Inter Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Name", "Inter Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Lists expired stock rows one by one. No GROUP BY is added, so clo_qty and clo_amt are each
    ''' temporary-table row's own values. Batch_Exp_Dt is selected only in display-by-2 mode, but
    ''' the WHERE clause filters on it in every mode, so the temporary table must carry that column
    ''' either way.
    ''' </summary>
    Public Function Get_Report_Stock_Expired_Prodsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, Cfg_show_Short_Name As Integer)

        ModCommon_Variables.Sql = "Select "
        ModCommon_Variables.Sql += " Item_Code"
        ModCommon_Variables.Sql += ", Item_Id"
        ModCommon_Variables.Sql += ", Item_Name"
        ' The major, minor and inter group names are always selected here, unlike the non-moving
        ' product query.
        ModCommon_Variables.Sql += ", Maj_Name"
        ModCommon_Variables.Sql += ", Min_Name"
        ModCommon_Variables.Sql += ", Int_Name"

        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then ModCommon_Variables.Sql += ", Var_Brand_Name"
                If Var_Style Then ModCommon_Variables.Sql += ", Var_Style_Name"
                If Var_Design Then ModCommon_Variables.Sql += ", Var_Design_Code"
                If Var_Colour Then ModCommon_Variables.Sql += ", Var_Colour_Name"
                If Var_Size Then ModCommon_Variables.Sql += ", Var_Size_Name"
                If Var_Gender Then ModCommon_Variables.Sql += ", Var_Gender_Name"
                If Var_Material Then ModCommon_Variables.Sql += ", Var_Material_Name"
            End If
            ModCommon_Variables.Sql += ", Batch_Mrp"
            ModCommon_Variables.Sql += ", Batch_Selling"
            If LCfg_Show_BatchNo Then ModCommon_Variables.Sql += ", Batch_Batch_No"
            ' The expiry date follows the optional batch number, the same order
            ' Set_Report_Stock_Expired_ProdSum_Columns registers it in.
            ModCommon_Variables.Sql += ", Batch_Exp_Dt"
        End If

        ModCommon_Variables.Sql += ", clo_qty"
        ModCommon_Variables.Sql += ", clo_amt"

        ModCommon_Variables.Sql += " from " & TmpSqlTable
        ' The value from GetSqlDate is written as a month/day/year literal with <=, so a batch
        ' expiring on that same date counts as expired. The test depends on the database reading
        ' the literal month first.
        ModCommon_Variables.Sql += " where Batch_Exp_Dt <= '" & Format(GetSqlDate(), "MM/dd/yyyy") & "'"
        ' Rows with an expiry year before 2000 are left out, even though they also pass the date
        ' test above.
        ModCommon_Variables.Sql += " and year(Batch_Exp_Dt) >= 2000"

        ' A non-empty drill-down string is appended as written, joined with and, so it must be a
        ' complete boolean SQL expression over the temporary table's columns.
        If Drill_Down_Report_Query <> String.Empty Then ModCommon_Variables.Sql += " and " & Drill_Down_Report_Query

        If Cfg_Stock_Display_By = 2 Then
            ' Book-type filtering follows the same display-by-2 and positive-value rule as the
            ' other queries in this file.
            If Drill_Down_Report_Book_Type > 0 Then ModCommon_Variables.Sql += " and Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return ModCommon_Variables.Sql

    End Function
    ''' <summary>
    ''' Columns for the expired-products list. Because that query does not aggregate, Qty and Amount
    ''' show each row's own values.
    ''' </summary>
    Public Sub Set_Report_Stock_Expired_ProdSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Cfg_show_Short_Name As Integer)

        MyRep.Add("Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Name", "Inter Name", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If

            MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            If LCfg_Show_BatchNo Then MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            ' The expiry date is shown day first. This display format is separate from the
            ' month-first literal the query uses in its filter.
            MyRep.Add("Batch_Exp_Dt", "Exp Date", 100, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If

        MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Returns the same row list as the expired query, except that the expiry window comes from
    ''' FromDt_Value and ToDt_Value instead of the current date.
    ''' </summary>
    Public Function Get_Report_Stock_Expiry_Prodsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, Cfg_show_Short_Name As Integer, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date)

        ModCommon_Variables.Sql = "Select "
        ModCommon_Variables.Sql += " Item_Code"
        ModCommon_Variables.Sql += ", Item_Id"
        ModCommon_Variables.Sql += ", Item_Name"
        ModCommon_Variables.Sql += ", Maj_Name"
        ModCommon_Variables.Sql += ", Min_Name"
        ModCommon_Variables.Sql += ", Int_Name"

        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then ModCommon_Variables.Sql += ", Var_Brand_Name"
                If Var_Style Then ModCommon_Variables.Sql += ", Var_Style_Name"
                If Var_Design Then ModCommon_Variables.Sql += ", Var_Design_Code"
                If Var_Colour Then ModCommon_Variables.Sql += ", Var_Colour_Name"
                If Var_Size Then ModCommon_Variables.Sql += ", Var_Size_Name"
                If Var_Gender Then ModCommon_Variables.Sql += ", Var_Gender_Name"
                If Var_Material Then ModCommon_Variables.Sql += ", Var_Material_Name"
            End If
            ModCommon_Variables.Sql += ", Batch_Mrp"
            ModCommon_Variables.Sql += ", Batch_Selling"
            If LCfg_Show_BatchNo Then ModCommon_Variables.Sql += ", Batch_Batch_No"
            ModCommon_Variables.Sql += ", Batch_Exp_Dt"
        End If

        ModCommon_Variables.Sql += ", clo_qty"
        ModCommon_Variables.Sql += ", clo_amt"

        ModCommon_Variables.Sql += " from " & TmpSqlTable
        ' BETWEEN includes both ends, so batches expiring on either boundary date are listed.
        ' Formatting drops any time part of the two dates, and a FromDt_Value later than
        ' ToDt_Value matches no rows.
        ModCommon_Variables.Sql += " where Batch_Exp_Dt between '" & Format(FromDt_Value, "MM/dd/yyyy") & "' and '" & Format(ToDt_Value, "MM/dd/yyyy") & "'"
        ModCommon_Variables.Sql += " and year(Batch_Exp_Dt) >= 2000"

        ' The drill-down condition and the book-type test are both added after the date window, so
        ' they narrow it further.
        If Drill_Down_Report_Query <> String.Empty Then ModCommon_Variables.Sql += " and " & Drill_Down_Report_Query

        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then ModCommon_Variables.Sql += " and Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return ModCommon_Variables.Sql
    End Function

End Module
