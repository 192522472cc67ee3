' Builds the SQL and the matching report column layout for stock production-ledger summaries
' grouped by manufacturer, brand, major group or minor group. Each Get_..._Query function writes a
' SELECT over a caller-named temporary table into the shared Sql variable and returns it. Each
' Set_..._Columns sub registers one column per field on the Bp_Report passed in. A query and the
' column setter for the same grouping must receive the same flags, because both apply identical
' conditions (business type, Cfg_Stock_Display_By = 2, the Var_ flags, LCfg_Show_BatchNo) to
' decide which fields exist. Installed_Business_Type, read by every routine here, switches between
' a WineShop layout and a general layout.
Imports Bpartner.Relax_Support
Imports Bpartner.Relax_DataLayer
Imports Newtonsoft.Json
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math
Imports System.Drawing
Imports Excel = Microsoft.Office.Interop.Excel


Partial Module Mod_Webservice_Stock


#Region "Manufacturer Group"
#Region "Production"


    ''' <summary>
    ''' Registers the manufacturer-grouped columns on MyRep in the same field order the query
    ''' builders select them: group code and name, item, optional variant and batch fields,
    ''' Latest_Selling, four quantities, then four amounts. The field keys must match the column
    ''' names of the result set fed to the report. For example, Mfr_Code and Mfr_Name must come from
    ''' whatever query supplies this layout.
    ''' </summary>
    Sub Set_Report_Stock_ProdLed_MfrGrpsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Cfg_show_Short_Name As Integer)

        ' In the WineShop branch the trailing decimal arguments total 1.00 (Item_Name 0.28 plus
        ' six columns at 0.12). Keep that total in mind when adding a column or resizing one. This
        ' branch also passes True as the fourth argument for Item_Id, the batch fields and three
        ' amount columns, where the general branch passes False.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            ' The group code is registered with width 0, next to the group name. Only the name
            ' column passes True in the eighth and twelfth positions.
            MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L", False, False)
            MyRep.Add("Mfr_Name", "Mfr Name", 400, False, "", "", "L", True, False, , , True)
            MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False)
            ' A value of 1 binds the item column to Item_Short_Name instead of Item_Name. Any
            ' other value, including the 0 default used elsewhere, keeps Item_Name, so the data
            ' source must provide whichever field is chosen.
            If Cfg_show_Short_Name = 1 Then
                MyRep.Add("Item_Short_Name", "Item Name", 400, False, "", "", "L", False, False, , , , 0.28R)
            Else
                MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, , , , 0.28R)
            End If
            ' Batch price columns appear only when Cfg_Stock_Display_By is 2. This mirrors the
            ' query builders, which select Batch_Mrp and Batch_Selling under the same condition,
            ' so a missing condition here would bind columns to absent fields.
            If Cfg_Stock_Display_By = 2 Then
                MyRep.Add("Batch_Mrp", "MRP", 100, True, "#,##,##,###.00", "", "R", False, False)
                MyRep.Add("Batch_Selling", "Selling", 100, True, "#,##,##,###.00", "", "R", False, False)
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, True, "", "", "L", False, False)
                End If
            End If
            ' Latest_Selling is not a stored field. The queries alias Batch_Selling to it, so in
            ' this branch the M.R.P caption shows the batch selling price.
            MyRep.Add("Latest_Selling", "M.R.P", 200, False, "#0", "", "R", False, False, , , , 0.12R)

            ' The quantity columns carry "Sum" and format "#0", so the report totals them as whole
            ' numbers. For example, rows with opn_qty 4 and 6 give an opening total of 10.
            MyRep.Add("opn_qty", "Opening Stock(OB)", 200, False, "#0", "Sum", "R", False, False, , , , 0.12R)
            MyRep.Add("trn_qty_in", "Purchase", 200, False, "#0", "Sum", "R", False, False, , , , 0.12R)
            MyRep.Add("trn_qty_out", "Sales", 200, False, "#0", "Sum", "R", False, False, , , , 0.12R)
            MyRep.Add("clo_qty", "Closing Stock(CB)", 200, False, "#0", "Sum", "R", False, False, , , , 0.12R)

            ' The opening, purchase and sales amounts pass True as the fourth argument in this
            ' branch. The closing amount passes False and is the only amount column that carries a
            ' 0.12 share.
            MyRep.Add("opn_amt", "Opening Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_in", "Purchase Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_out", "Sales Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("clo_amt", "Closing Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, , , , 0.12R)
        Else

            ' In the general branch there are no decimal shares. Item_Id passes False as the
            ' fourth argument, unlike the WineShop branch.
            MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L", False, False)
            MyRep.Add("Mfr_Name", "Mfr Name", 400, False, "", "", "L", True, False, , , True)
            MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False)
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False)
            If Cfg_Stock_Display_By = 2 Then
                ' Variant columns need both display mode 2 and a HyperMarket or Apparel
                ' installation. They are added in the order brand, style, design, colour, size,
                ' gender, material, which is the same order the query builders append them.
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False)
                    If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False)
                    If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False)
                    If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False)
                    If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False)
                    If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False)
                    If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False)
                End If
                MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R", False, False)
                MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False)
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L", False, False)
                End If
            End If
            ' Latest_Selling passes True as the fourth argument here, while the WineShop branch
            ' passes False for it.
            MyRep.Add("Latest_Selling", "Latest Selling", 200, True, "#,##,##,###.00", "", "R", False, False)


            ' The quantity columns have an empty format string but still carry "Sum".
            MyRep.Add("opn_qty", "Opening Stock", 200, False, "", "Sum", "R", False, False)
            MyRep.Add("trn_qty_in", "Stock In", 200, False, "", "Sum", "R", False, False)
            MyRep.Add("trn_qty_out", "Stock Out", 200, False, "", "Sum", "R", False, False)
            MyRep.Add("clo_qty", "Closing Stock", 200, False, "", "Sum", "R", False, False)


            MyRep.Add("opn_amt", "Opening Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_in", "Stock In Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_out", "Stock Out Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("clo_amt", "Closing Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
        End If

        ' The column layout is exported only when the caller passes a non-empty Json. An empty
        ' string on entry stays empty, so callers wanting the JSON must seed the argument with any
        ' non-empty value.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Returns a SELECT of brand-grouped stock rows from TmpSqlTable. For example, with display
    ''' mode 2, a HyperMarket installation, only Var_Colour and Var_Size set and batch numbers off,
    ''' the list is Brand_Code, Brand_Name, Item_Id, Item_Name, Var_Colour_Name, Var_Size_Name,
    ''' Batch_Mrp, Batch_Selling, Latest_Selling, the four quantities and the four amounts.
    ''' </summary>
    Function Get_Report_Stock_ProdLed_BrandGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, Optional ByVal Cfg_show_Short_Name As Integer = 0)


        ' Sql is not declared locally. Assigning "Select " first discards whatever an earlier
        ' builder left in it, so each call starts a fresh statement.
        Sql = "Select "

        Sql += " Brand_Code"
        Sql += ", Brand_Name"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' Mode 2 adds per-batch fields. Any other value yields one row shape with no variant or
        ' batch columns, and Drill_Down_Report_Book_Type is then never applied.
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
            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If
        End If
        ' Under mode 2 Batch_Selling is selected twice, once under its own name and once as
        ' Latest_Selling. In every mode the alias is present, which the column setters rely on.
        Sql += ", Batch_Selling as Latest_Selling"


        Sql += ", opn_qty"
        Sql += ", trn_qty_in"
        Sql += ", trn_qty_out"
        Sql += ", clo_qty"

        Sql += ", opn_amt"
        Sql += ", trn_amt_in"
        Sql += ", trn_amt_out"
        Sql += ", clo_amt"

        ' TmpSqlTable is concatenated as written, so it must be a table name the database accepts
        ' at this position.
        Sql += " from " & TmpSqlTable

        ' The filter is added only for display mode 2 with a positive book type. For example, book
        ' type 3 appends " where Batch_Book_Type = 3", while 0 or a negative value returns all
        ' rows.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If


        ' The statement is returned and also left in Sql for any code that reads it next.
        Return Sql

    End Function

    ''' <summary>
    ''' Registers brand-grouped columns. The layout matches the manufacturer setter except for the
    ''' Brand_Code and Brand_Name keys, and the item column is always Item_Name whatever
    ''' Cfg_show_Short_Name holds.
    ''' </summary>
    Sub Set_Report_Stock_ProdLed_BrandGrpsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, Optional ByVal Cfg_show_Short_Name As Integer = 0)

        ' The WineShop decimal shares again total 1.00: 0.28 for Item_Name plus 0.12 each for
        ' Latest_Selling, the four quantities and clo_amt.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L", False, False)
            MyRep.Add("Brand_Name", "Brand Name", 400, False, "", "", "L", True, False, , , True)
            MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False)
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, , , , 0.28R)
            If Cfg_Stock_Display_By = 2 Then
                MyRep.Add("Batch_Mrp", "MRP", 100, True, "#,##,##,###.00", "", "R", False, False)
                MyRep.Add("Batch_Selling", "Selling", 100, True, "#,##,##,###.00", "", "R", False, False)
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, True, "", "", "L", False, False)
                End If
            End If
            MyRep.Add("Latest_Selling", "M.R.P", 200, False, "#0", "", "R", False, False, , , , 0.12R)

            MyRep.Add("opn_qty", "Opening Stock(OB)", 200, False, "#0", "Sum", "R", False, False, , , , 0.12R)
            MyRep.Add("trn_qty_in", "Purchase", 200, False, "#0", "Sum", "R", False, False, , , , 0.12R)
            MyRep.Add("trn_qty_out", "Sales", 200, False, "#0", "Sum", "R", False, False, , , , 0.12R)
            MyRep.Add("clo_qty", "Closing Stock(CB)", 200, False, "#0", "Sum", "R", False, False, , , , 0.12R)

            MyRep.Add("opn_amt", "Opening Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_in", "Purchase Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_out", "Sales Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("clo_amt", "Closing Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, , , , 0.12R)
        Else

            MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L", False, False)
            MyRep.Add("Brand_Name", "Brand Name", 400, False, "", "", "L", True, False, , , True)
            MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False)
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False)
            ' These conditions must stay identical to the ones in
            ' Get_Report_Stock_ProdLed_BrandGrpsum_Query so that every registered column has a
            ' selected field.
            If Cfg_Stock_Display_By = 2 Then
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False)
                    If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False)
                    If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False)
                    If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False)
                    If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False)
                    If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False)
                    If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False)
                End If
                MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R", False, False)
                MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False)
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L", False, False)
                End If
            End If
            ' In the general branch Latest_Selling comes right before the quantities, matching its
            ' position in the brand query's SELECT list.
            MyRep.Add("Latest_Selling", "Latest Selling", 200, True, "#,##,##,###.00", "", "R", False, False)
            MyRep.Add("opn_qty", "Opening Stock", 200, False, "", "Sum", "R", False, False)
            MyRep.Add("trn_qty_in", "Stock In", 200, False, "", "Sum", "R", False, False)
            MyRep.Add("trn_qty_out", "Stock Out", 200, False, "", "Sum", "R", False, False)
            MyRep.Add("clo_qty", "Closing Stock", 200, False, "", "Sum", "R", False, False)

            MyRep.Add("opn_amt", "Opening Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_in", "Stock In Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_out", "Stock Out Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("clo_amt", "Closing Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
        End If

        ' The same rule applies as in the manufacturer setter: a non-empty Json on entry is
        ' replaced by the exported layout, and an empty one is left unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Returns a major-group SELECT that differs from the brand query in three ways. It adds a
    ''' computed tot_In after trn_qty_in, moves Latest_Selling after the amounts, and ends with
    ''' sal_amt_out. The column setter for major groups registers fields in this same order.
    ''' </summary>
    Function Get_Report_Stock_ProdLed_MajGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, Optional ByVal Cfg_show_Short_Name As Integer = 0)


        Sql = "Select "

        Sql += " Maj_Code"
        Sql += ", Maj_Name"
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
            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If
        End If

        Sql += ", opn_qty"
        Sql += ", trn_qty_in"
        ' tot_In is the stock available before sales. For example, opn_qty 12 and trn_qty_in 8
        ' give tot_In 20, and with trn_qty_out 5 the clo_qty field would be expected to show 15.
        Sql += ", (opn_qty + trn_qty_in) as tot_In"
        Sql += ", trn_qty_out"
        Sql += ", clo_qty"

        Sql += ", opn_amt"
        Sql += ", trn_amt_in"
        Sql += ", trn_amt_out"
        Sql += ", clo_amt"
        Sql += ", Batch_Selling as Latest_Selling"

        ' abs turns a stored negative sales amount positive. For example, -250.00 is reported as
        ' 250.00, while a positive value passes through unchanged.
        Sql += ", abs(sal_amt_out) as sal_amt_out"

        Sql += " from " & TmpSqlTable

        ' As in the brand query, the book-type filter applies only under display mode 2 and only
        ' for a book type above zero.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If


        Return Sql

    End Function

    ''' <summary>
    ''' Registers major-group columns to pair with Get_Report_Stock_ProdLed_MajGrpsum_Query. This
    ''' includes tot_In and sal_amt_out, which exist only in that query's SELECT list.
    ''' </summary>
    Sub Set_Report_Stock_ProdLed_MajGrpsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, Optional ByVal Cfg_show_Short_Name As Integer = 0)

        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            ' Alternate row colouring is switched on only for the WineShop layout of this
            ' grouping. The general branch leaves the property as the report already has it.
            MyRep.Report_Alternate_Row_Colour = True
            MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False)
            MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, False, , , True)
            MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False)
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, , , , 0.28R)
            If Cfg_Stock_Display_By = 2 Then
                MyRep.Add("Batch_Mrp", "MRP", 100, True, "#,##,##,###.00", "", "R", False, False)
                MyRep.Add("Batch_Selling", "Selling", 100, True, "#,##,##,###.00", "", "R", False, False)
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, True, "", "", "L", False, False)
                End If
            End If


            ' The WineShop shares in this branch also total 1.00: Item_Name 0.28, opn_qty 0.1,
            ' trn_qty_in 0.09, tot_In 0.1, trn_qty_out 0.09, clo_qty 0.1, Latest_Selling 0.12 and
            ' sal_amt_out 0.12.
            MyRep.Add("opn_qty", "O.B", 200, False, "#0", "Sum", "R", False, False, , , , 0.1R)
            MyRep.Add("trn_qty_in", "Receipt", 200, False, "#0", "Sum", "R", False, False, , , , 0.09R)
            ' tot_In is summed like the other quantities. Its total equals the opening total plus
            ' the receipt total, because each row already holds opn_qty + trn_qty_in.
            MyRep.Add("tot_In", "Total", 200, False, "#0", "Sum", "R", False, False, , , , 0.1R)
            MyRep.Add("trn_qty_out", "Sales", 200, False, "#0", "Sum", "R", False, False, , , , 0.09R)
            MyRep.Add("clo_qty", "C.B", 200, False, "#0", "Sum", "R", False, False, , , , 0.1R)


            ' All four stored amounts pass True as the fourth argument here, including clo_amt. In
            ' the brand and manufacturer WineShop layouts, clo_amt passes False.
            MyRep.Add("opn_amt", "Opening Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_in", "Purchase Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_out", "Sales Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("clo_amt", "Closing Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("Latest_Selling", "M.R.P", 200, False, "#0", "", "R", False, False, , , , 0.12R)
            ' sal_amt_out is captioned Amount, and because the query applies abs its Sum total is
            ' never reduced by negative stored values.
            MyRep.Add("sal_amt_out", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, , , , 0.12R)
        Else
            MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False)
            MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, False, , , True)
            MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False)
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False)
            If Cfg_Stock_Display_By = 2 Then
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False)
                    If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False)
                    If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False)
                    If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False)
                    If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False)
                    If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False)
                    If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False)
                End If
                MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R", False, False)
                MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False)
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L", False, False)
                End If
            End If
            ' In this general branch the quantities use the two-decimal format "#,##,##,###.00".
            ' The brand and manufacturer general branches use an empty format for the same fields.
            MyRep.Add("opn_qty", "Opening Stock", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_qty_in", "Stock In", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            ' tot_In passes True as the fourth argument and uses "#0" here, unlike the surrounding
            ' quantity columns.
            MyRep.Add("tot_In", "Total", 200, True, "#0", "Sum", "R", False, False)
            MyRep.Add("trn_qty_out", "Stock Out", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("clo_qty", "Closing Stock", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("opn_amt", "Opening Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_in", "Stock In Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("trn_amt_out", "Stock Out Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("clo_amt", "Closing Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False)
            MyRep.Add("Latest_Selling", "Latest Selling", 200, True, "#,##,##,###.00", "", "R", False, False)
            ' Latest_Selling and sal_amt_out both pass True as the fourth argument in this branch.
            ' Their order matches the end of the major-group SELECT list.
            MyRep.Add("sal_amt_out", "Sales Amount", 200, True, "#,##,##,###.00", "Sum", "R", False, False)

        End If
        ' As in the other setters, the layout is exported to Json only when the caller passed a
        ' non-empty string.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Returns a minor-group SELECT that matches the brand query field for field, except for the
    ''' Min_Code and Min_Name grouping columns. The same flags therefore control the same optional
    ''' variant and batch fields.
    ''' </summary>
    Function Get_Report_Stock_ProdLed_MinGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, Optional ByVal Cfg_show_Short_Name As Integer = 0)


        Sql = "Select "

        Sql += " Min_Code"
        Sql += ", Min_Name"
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
            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If
        End If
        ' Latest_Selling is aliased from Batch_Selling in every mode, just as in the brand query.
        Sql += ", Batch_Selling as Latest_Selling"


        Sql += ", opn_qty"
        Sql += ", trn_qty_in"
        Sql += ", trn_qty_out"
        Sql += ", clo_qty"

        Sql += ", opn_amt"
        Sql += ", trn_amt_in"
        Sql += ", trn_amt_out"
        Sql += ", clo_amt"

        Sql += " from " & TmpSqlTable

        ' The filter rule is the same as the other builders: mode 2 and a positive book type, for
        ' example 2 giving " where Batch_Book_Type = 2".
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If


        Return Sql

    End Function


#End Region
#Region "Pricing Model"

#End Region
#Region "Performance"

#End Region
#Region "Customer/PL"

#End Region
#End Region


End Module
