' Builds the SELECT statements and matching column layouts for several stock product-ledger
' reports: per intermediate group, per item and per major group, plus a column layout keyed by
' Min_Code and Min_Name. Each Get_*_Query returns a SQL string, and its paired Set_*_Columns
' registers one MyRep column per selected field, in the same order, so both sides must change
' together. Both sides branch on the shared Installed_Business_Type and on Cfg_Stock_Display_By =
' 2, which adds batch fields and, for HyperMarket or Apparel, variant fields. Each setter fills
' MyRep in place and can also export the columns as JSON.
Partial Module Mod_Webservice_Stock
    ''' <summary>
    ''' Registers columns for a grid keyed by Min_Code and Min_Name. After those two, the field
    ''' names are the ones Get_Report_Stock_ProdLed_IntGrpsum_Query selects, so the row source must
    ''' supply Min_Code and Min_Name alongside them. MyRep is appended to in place, and Json is both
    ''' an input and an output, as the check at the end shows.
    ''' </summary>
    Public Sub Set_Report_Stock_ProdLed_MinGrpsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Cfg_show_Short_Name As Integer)
        ' The WineShop branch uses purchase and sales headings, whole-number "#0" quantity formats
        ' and 0.12 in the thirteenth argument for the visible quantities. It never adds variant
        ' columns, even in display mode 2. Every other business type takes the Else branch.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            ' The key column passes 0 as its third argument, while the visible text columns pass
            ' 80 to 400. Min_Name, on the next line, is the only column here with True in both the
            ' eighth and twelfth arguments.
            MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
            MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0.28, False, "", False)
            ' Only the value 2 adds batch fields: Batch_Mrp and Batch_Selling always, and
            ' Batch_Batch_No only when LCfg_Show_BatchNo is also True. This is the same test the
            ' query functions use, so the column set matches the SELECT list.
            If Cfg_Stock_Display_By = 2 Then
                MyRep.Add("Batch_Mrp", "MRP", 100, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Batch_Selling", "Selling", 100, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
            End If
            ' In the IntGrpsum query, Latest_Selling is Batch_Selling under another alias, so this
            ' column heading applies to that selling value.
            MyRep.Add("Latest_Selling", "M.R.P", 200, False, "#0", "", "R", False, False, "", 0, False, 0.12, False, "", False)
            ' Quantity and amount columns pass "Sum" as the sixth argument, while key, price and
            ' batch columns pass an empty string. A new numeric column handled like these needs
            ' "Sum" too.
            MyRep.Add("opn_qty", "Opening Stock(OB)", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.12, False, "", False)
            MyRep.Add("trn_qty_in", "Purchase", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.12, False, "", False)
            MyRep.Add("trn_qty_out", "Sales", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.12, False, "", False)
            MyRep.Add("clo_qty", "Closing Stock(CB)", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.12, False, "", False)
            ' In this branch, the opening, purchase and sales amounts pass True in the fourth
            ' argument. clo_amt passes False with 0.12, like the quantity columns.
            MyRep.Add("opn_amt", "Opening Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_amt_in", "Purchase Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_amt_out", "Sales Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("clo_amt", "Closing Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.12, False, "", False)
        Else
            ' The non-WineShop layout starts with the same key fields. The differences are that
            ' Item_Id passes False in the fourth argument, and every numeric column uses a
            ' two-decimal format with 0 in the thirteenth argument.
            MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
            MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Cfg_Stock_Display_By = 2 Then
                ' Variant columns appear only for HyperMarket or Apparel, and only in display mode
                ' 2. Each True flag adds one column, in the order Brand, Style, Design, Colour,
                ' Size, Gender, Material. That order puts Design before Size, unlike the parameter
                ' list, and matches the SELECT list. For example, Var_Colour and Var_Size True add
                ' Var_Colour_Name and then Var_Size_Name.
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
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
            End If
            ' Here Latest_Selling passes True in the fourth argument and uses a two-decimal
            ' format. The WineShop branch passes False, uses "#0" and heads it "M.R.P".
            MyRep.Add("Latest_Selling", "Latest Selling", 200, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("opn_qty", "Opening Stock", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_qty_in", "Stock In", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_qty_out", "Stock Out", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("clo_qty", "Closing Stock", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("opn_amt", "Opening Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_amt_in", "Stock In Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_amt_out", "Stock Out Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("clo_amt", "Closing Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
     
        ' Json works as a request flag. An empty string, or Nothing (which VB compares equal to
        ' ""), returns at once with only MyRep filled. Any other value, for example "1", is
        ' replaced by the JSON exported from the registered columns.
        If Json = "" Then Exit Sub
        Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Builds the SELECT for the intermediate-group layout. It only lists fields and adds no
    ''' grouping or sums, so every field named here must already exist as a column of TmpSqlTable.
    ''' </summary>
    Public Function Get_Report_Stock_ProdLed_IntGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, ByVal Cfg_show_Short_Name As Integer)
        ' Sql is not declared in this function. Assigning "Select " first discards any text left
        ' over from an earlier build, and the finished statement stays in Sql after the return.
        Sql = "Select "
        Sql += " Int_Code"
        Sql += ", Int_Name"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' These conditions must match Set_Report_Stock_ProdLed_IntGrpsum_Columns so that each
        ' selected field has a registered column. For WineShop the inner HyperMarket/Apparel test
        ' is False, so only the batch fields are added, matching that setter's WineShop branch.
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
            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If
        End If
        ' Latest_Selling re-selects Batch_Selling under a second name. In display mode 2 the row
        ' therefore carries the same value twice; in any other mode it is the only selling figure
        ' selected.
        Sql += ", Batch_Selling as Latest_Selling"
        Sql += ", opn_qty"
        Sql += ", trn_qty_in"
        Sql += ", trn_qty_out"
        Sql += ", clo_qty"

        Sql += ", opn_amt"
        Sql += ", trn_amt_in"
        Sql += ", trn_amt_out"
        Sql += ", clo_amt"

        ' TmpSqlTable is concatenated straight into the statement, so it must be a bare table name
        ' that the database can resolve.
        Sql += " from " & TmpSqlTable

        ' The book-type filter applies only in display mode 2 and only for a positive
        ' Drill_Down_Report_Book_Type. For example, 3 appends " where Batch_Book_Type = 3", while
        ' 0 or a negative value returns every row. This is the only WHERE clause the function can
        ' add.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ' The returned string is built only from the display mode, business type, variant flags,
        ' batch-number flag, table name and book type.
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the intermediate-group layout for Get_Report_Stock_ProdLed_IntGrpsum_Query, with
    ''' Int_Code and Int_Name as the first two columns. Apart from those two names, it registers the
    ''' same columns with the same arguments as Set_Report_Stock_ProdLed_MinGrpsum_Columns, so
    ''' keeping the two alike needs edits in both.
    ''' </summary>
    Public Sub Set_Report_Stock_ProdLed_IntGrpsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Cfg_show_Short_Name As Integer)
        ' As in the Min layout, WineShop gets purchase/sales headings, "#0" quantity formats and
        ' 0.12 in the thirteenth argument, and never gets variant columns.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            ' Int_Code passes 0 as its third argument, and Int_Name is the column with True in
            ' both the eighth and twelfth arguments, matching Min_Code and Min_Name in the other
            ' layout.
            MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Int_Name", "Inter Name", 400, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
            MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0.28, False, "", False)
            ' Batch columns need display mode 2, and Batch_Batch_No also needs LCfg_Show_BatchNo,
            ' exactly as in the query's SELECT list.
            If Cfg_Stock_Display_By = 2 Then
                MyRep.Add("Batch_Mrp", "MRP", 100, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Batch_Selling", "Selling", 100, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
            End If
            ' Latest_Selling reads the Batch_Selling value, aliased by the query, under the
            ' heading "M.R.P".
            MyRep.Add("Latest_Selling", "M.R.P", 200, False, "#0", "", "R", False, False, "", 0, False, 0.12, False, "", False)
            MyRep.Add("opn_qty", "Opening Stock(OB)", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.12, False, "", False)
            MyRep.Add("trn_qty_in", "Purchase", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.12, False, "", False)
            MyRep.Add("trn_qty_out", "Sales", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.12, False, "", False)
            MyRep.Add("clo_qty", "Closing Stock(CB)", 200, False, "#0", "Sum", "R", False, False, "", 0, False, 0.12, False, "", False)
            MyRep.Add("opn_amt", "Opening Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_amt_in", "Purchase Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_amt_out", "Sales Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("clo_amt", "Closing Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.12, False, "", False)
        Else
            ' Outside WineShop, Item_Id passes False in the fourth argument, and all numeric
            ' columns use two-decimal formats.
            MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Int_Name", "Inter Name", 400, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
            MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Cfg_Stock_Display_By = 2 Then
                ' Variant columns follow the same business-type and flag rules, and the same
                ' order, as the query.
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
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
            End If
            ' Latest_Selling passes True in the fourth argument here, unlike the WineShop branch.
            MyRep.Add("Latest_Selling", "Latest Selling", 200, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("opn_qty", "Opening Stock", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_qty_in", "Stock In", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_qty_out", "Stock Out", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("clo_qty", "Closing Stock", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("opn_amt", "Opening Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_amt_in", "Stock In Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("trn_amt_out", "Stock Out Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("clo_amt", "Closing Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If


        ' Same Json rule: an empty string returns after filling MyRep, and any other value is
        ' overwritten with the exported columns.
        If Json = "" Then Exit Sub
        Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Has the same shape as the IntGrpsum query, but is keyed by Item_Code and has no group fields
    ''' and no Latest_Selling alias. It pairs with Set_Report_Stock_ProdLed_sum_Columns, which
    ''' registers these fields in the same order.
    ''' </summary>
    Public Function Get_Report_Stock_ProdLed_sum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, ByVal Cfg_show_Short_Name As Integer)
        ' Assigning "Select " resets the shared Sql text before the list is built.
        Sql = "Select "

        ' Item_Code leads the list and Item_Id follows. The setter registers Item_Code with 0 as
        ' its third argument and Item_Id with 80 under the heading "Item Code".
        Sql += " Item_Code"

        Sql += ", Item_Id"
        Sql += ", Item_Name"

        ' Uses the same display-mode, business-type and batch-number gating as the other query, so
        ' that the setter's conditional columns line up.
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
            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If
        End If

        Sql += ", opn_qty"
        Sql += ", trn_qty_in"
        Sql += ", trn_qty_out"
        Sql += ", clo_qty"

        Sql += ", opn_amt"
        Sql += ", trn_amt_in"
        Sql += ", trn_amt_out"
        Sql += ", clo_amt"

        ' No grouping is applied, so each row of TmpSqlTable becomes one report row.
        Sql += " from " & TmpSqlTable

        ' Same filter as the IntGrpsum query: a positive book type in display mode 2 only.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the per-item layout with no WineShop branch, so every business type gets the same
    ''' headings and formats. The only business-type test is the one that adds variant columns.
    ''' </summary>
    Public Sub Set_Report_Stock_ProdLed_sum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Cfg_show_Short_Name As Integer)

        MyRep.Add("Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' Item_Name passes True in the eighth argument. In the group layouts, that position is set
        ' on the group-name column, and this layout has no group-name column.
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        ' Batch and variant columns depend on the same conditions used in
        ' Get_Report_Stock_ProdLed_sum_Query.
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
            If LCfg_Show_BatchNo = True Then
                MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If
        End If
        ' Quantity and amount columns use width 100 here, instead of the 200 used in the group
        ' layouts. All of them pass "Sum" and a two-decimal format.
        MyRep.Add("opn_qty", "Stock Opening", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("trn_qty_in", "Stock In", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("trn_qty_out", "Stock Out", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_qty", "Stock Closing", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("opn_amt", "Stock Opening Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("trn_amt_in", "Stock In Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("trn_amt_out", "Stock Out Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("clo_amt", "Stock Closing Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Same Json rule as the other setters.
        If Json = "" Then Exit Sub
        Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Builds a per-major-group comparison of present and last-year quantities. Unlike the other
    ''' queries, it reads the fixed table Tmp_Litre_Stock and aggregates with Sum and Group by
    ''' itself.
    ''' </summary>
    Public Function Get_Report_Stock_ProdLed_MajDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "

        Sql += " Maj_Code"
        Sql += ", Maj_Name"
        ' Each P_ field is the total of its present-period values across the rows of one major
        ' group. For example, rows with P_opening 10 and 4 give 14.
        Sql += ", Sum(P_opening) P_opening"
        Sql += ", Sum(P_qty_in) P_qty_in"
        ' P_Tot_In adds opening and inward for each row before summing: rows (10, 5) and (4, 1)
        ' give 20. In SQL, a row where either value is NULL adds nothing to this sum, but its
        ' non-NULL value still counts in the separate Sum(P_opening) or Sum(P_qty_in).
        Sql += ", Sum((P_opening+P_qty_in)) as P_Tot_In"
        Sql += ", Sum(P_Qty_Out) P_Qty_Out"
        Sql += ", Sum(P_clo_Qty) P_clo_Qty"

        ' A constant blank column named Space separates the present block from the last-year
        ' block. The setter registers a Space column at the same point, so it has to stay between
        ' the two blocks in both places.
        Sql += ", '' Space"

        ' The L_ fields repeat the same five aggregates for the last-year values, and L_Tot_In is
        ' built the same way as P_Tot_In.
        Sql += ", Sum(L_opening) L_opening"
        Sql += ", Sum(L_qty_in) L_qty_in"
        Sql += ", Sum((L_opening+L_qty_in)) as L_Tot_In"
        Sql += ", Sum(L_Qty_Out) L_Qty_Out"
        Sql += ", Sum(L_clo_Qty) L_clo_Qty"

        Sql += " From Tmp_Litre_Stock"
        ' Rows are grouped on both code and name, so a major code that appears with two different
        ' names produces two rows.
        Sql += " Group by Maj_code,Maj_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the comparison layout in the order Get_Report_Stock_ProdLed_MajDtl_Query selects.
    ''' It takes no configuration parameters, so the layout is the same for every business type.
    ''' </summary>
    Public Sub Set_Report_Stock_ProdLed_MajDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        ' Maj_Code passes 0 as its third argument, and Maj_Name carries True in the eighth and
        ' twelfth arguments, following the pattern of the group layouts above.
        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 250, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
        ' All ten quantity columns use the standard "N3" numeric format, which shows three decimal
        ' places with group separators, and pass "Sum" as the sixth argument.
        MyRep.Add("P_opening", "Present Opening", 100, False, "N3", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("P_qty_in", "Present Inward", 100, False, "N3", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("P_Tot_In", "Present Total Inward", 100, False, "N3", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("P_Qty_Out", "Present Sales", 100, False, "N3", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("P_clo_Qty", "Present Closing", 100, False, "N3", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' The spacer has a blank heading, width 40, no format or "Sum", and 0.04 in the thirteenth
        ' argument, where the quantity columns pass 0.
        MyRep.Add("Space", " ", 40, False, "", "", "L", False, False, "", 0, False, 0.04, False, "", False)

        ' The last-year block mirrors the present block column for column, so the two halves must
        ' be kept in the same order as the query.
        MyRep.Add("L_opening", "LastYr Opening", 100, False, "N3", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L_qty_in", "LastYr Inward", 100, False, "N3", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L_Tot_In", "LastYr Total Inward", 100, False, "N3", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L_Qty_Out", "LastYr Sales", 100, False, "N3", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("L_clo_Qty", "LastYr Closing", 100, False, "N3", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Same Json rule: an empty string leaves it unchanged, and any other value receives the
        ' exported column JSON.
        If Json = "" Then Exit Sub
        Json = MyRep.Export_Columns_2_Json

    End Sub


End Module
