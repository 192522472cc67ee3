' Builds grouped stock-summary SQL over a temporary table and sets up matching report columns, for
' three groupings of items: Maj, Min and Int. Each grouping has a pair of members: a Get_..._Query
' function that returns a SELECT string, and a Set_..._Columns sub that adds columns with the same
' names to a Bp_Report. The sub can also return those columns as JSON. Both members of a pair
' branch on Installed_Business_Type and Cfg_Stock_Display_By in the same way, so the column list
' stays in step with the query's output. A fourth query lists Mfr rows with movement columns and
' does no grouping.
Imports Microsoft.VisualBasic
Imports Newtonsoft
Imports Newtonsoft.Json
Imports ZendeNo
Partial Module Mod_Webservice_Stock


    ''' <summary>
    ''' Returns one row per Maj group and item, with closing quantity and amount summed over every
    ''' matching row of TmpSqlTable. The result is written to Sql, which is reset at the start of
    ''' each call. When Cfg_Stock_Display_By is not 2, only the group and item columns are selected
    ''' and grouped, so all batches and variants of an item collapse into one total.
    ''' </summary>
    Public Function Get_Report_Stock_MajGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, ByVal Cfg_show_Short_Name As Integer)

        ' Assigning instead of appending clears whatever the previous query call left in Sql. The
        ' leading space of the next fragment gives a double space, which is harmless.
        Sql = "Select "


        Sql += " Maj_Code"
        Sql += ", Maj_Name"

        Sql += ", Item_Id"

        ' With Cfg_show_Short_Name = 1 the short name is aliased to Item_Name. Report code then
        ' reads the same column name whichever name is shown.
        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else
            Sql += ", Item_Name"
        End If

        ' Only display mode 2 adds variant and batch columns. Each of these columns is also added
        ' to the Group by below, so rows split by batch price and chosen variant.
        If Cfg_Stock_Display_By = 2 Then
            ' Variant columns apply only to HyperMarket and Apparel installs. Their order is
            ' always Brand, Style, Design, Colour, Size, Gender, Material, whatever the order of
            ' the parameters.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand = True Then
                    Sql += ", Var_Brand_Name"
                End If

                If Var_Style = True Then
                    Sql += ", Var_Style_Name"
                End If

                If Var_Design = True Then
                    Sql += ", Var_Design_Code"
                End If

                If Var_Colour = True Then
                    Sql += ", Var_Colour_Name"
                End If

                If Var_Size = True Then
                    Sql += ", Var_Size_Name"
                End If

                If Var_Gender = True Then
                    Sql += ", Var_Gender_Name"
                End If

                If Var_Material = True Then
                    Sql += ", Var_Material_Name"
                End If
            End If

            ' Both batch price columns are always selected in mode 2. The batch number column is
            ' added only when LCfg_Show_BatchNo is set. Every one of them must be repeated in the
            ' Group by, or the query fails for selecting a column that is neither grouped nor
            ' aggregated.
            Sql += ", Batch_Mrp"
            Sql += ", Batch_Selling"

            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If

        End If

        ' The aggregates keep the source column names as aliases. The report columns clo_qty and
        ' clo_amt therefore bind to the totals.
        Sql += ", sum(clo_qty) clo_qty"
        Sql += ", sum(clo_amt) clo_amt"

        Sql += " from " & TmpSqlTable

        ' The book-type filter applies only in mode 2, and only for a positive type. For example,
        ' type 3 appends " where Batch_Book_Type = 3". A type of 0 or below sums every row. The
        ' filter comes before Group by, as SQL requires.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If

        ' This list must repeat every non-aggregated select column under the same conditions as
        ' above. Adding a column to one list without the other breaks the query.
        Sql += " Group by"
        Sql += " Maj_Code"
        Sql += ", Maj_Name"

        Sql += ", Item_Id"

        ' The Group by uses the underlying Item_Short_Name column, not the Item_Name alias from
        ' the select list.
        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name "
        Else
            Sql += ", Item_Name"
        End If

        ' Mirrors the select-list block condition for condition. Change both together.
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand = True Then
                    Sql += ", Var_Brand_Name"
                End If

                If Var_Style = True Then
                    Sql += ", Var_Style_Name"
                End If

                If Var_Design = True Then
                    Sql += ", Var_Design_Code"
                End If

                If Var_Colour = True Then
                    Sql += ", Var_Colour_Name"
                End If

                If Var_Size = True Then
                    Sql += ", Var_Size_Name"
                End If

                If Var_Gender = True Then
                    Sql += ", Var_Gender_Name"
                End If

                If Var_Material = True Then
                    Sql += ", Var_Material_Name"
                End If
            End If

            Sql += ", Batch_Mrp"
            Sql += ", Batch_Selling"

            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If
        End If

        ' Example: mode 2, HyperMarket, Brand and Size set, no batch number, full names, table T,
        ' type 0. The result is "Select  Maj_Code, Maj_Name, Item_Id, Item_Name, Var_Brand_Name,
        ' Var_Size_Name, Batch_Mrp, Batch_Selling, sum(clo_qty) clo_qty, sum(clo_amt) clo_amt from
        ' T Group by Maj_Code, Maj_Name, Item_Id, Item_Name, Var_Brand_Name, Var_Size_Name,
        ' Batch_Mrp, Batch_Selling".
        Return Sql

    End Function

    ''' <summary>
    ''' Adds to MyRep one column for each column that Get_Report_Stock_MajGrpsum_Query selects. Each
    ''' column is keyed by the same name and added in the same order. The flags passed here must
    ''' match those given to the query, or columns will point at fields the query did not return.
    ''' </summary>
    Public Sub Set_Report_Stock_MajGrpsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean)

        ' WineShop installs never get variant columns. That matches the query, which selects them
        ' only for HyperMarket and Apparel. The call arguments here also differ from the other
        ' branch for Item_Id, the batch columns and clo_amt.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L")
            MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, , , , True)

            MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L")
            ' Item_Name gets 0.74 here and clo_qty gets 0.26 below. These are the only two columns
            ' given this trailing value, and together they sum to 1.0.
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, , , , 0.74)


            If Cfg_Stock_Display_By = 2 Then
                MyRep.Add("Batch_Mrp", "MRP", 100, True, "", "", "R")
                MyRep.Add("Batch_Selling", "Selling", 100, True, "", "", "R")

                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, True, "", "", "L")
                End If
            End If

            MyRep.Add("clo_qty", "Qty", 200, False, "#0", "Sum", "R", , , , , , 0.26)
            MyRep.Add("clo_amt", "Amount", 200, True, "#,##,##,###.00", "Sum", "R")
        Else
            ' Every install type other than WineShop uses this branch. Installs that are not
            ' HyperMarket or Apparel still skip the variant columns through the inner check.
            MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L")
            MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, , , , True)

            MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L")
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L")


            ' These conditions copy the query's select-list conditions, so each column added here
            ' exists in the result set.
            If Cfg_Stock_Display_By = 2 Then
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Var_Brand = True Then
                        MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L")
                    End If

                    If Var_Style = True Then
                        MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L")
                    End If

                    If Var_Design = True Then
                        MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L")
                    End If

                    If Var_Colour = True Then
                        MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L")
                    End If

                    If Var_Size = True Then
                        MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L")
                    End If

                    If Var_Gender = True Then
                        MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L")
                    End If

                    If Var_Material = True Then
                        MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L")
                    End If
                End If

                ' Unlike the WineShop branch, the batch prices here get an amount format.
                MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R")
                MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R")

                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L")
                End If
            End If

            ' Both totals are passed "Sum", which matches the sum() aggregates in the query.
            MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R")
            MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R")
        End If

        ' JSON export is opt-in: the caller passes any non-empty string to request it and gets the
        ' exported columns back through the ByRef argument. An empty string, or Nothing (which VB
        ' compares equal to ""), leaves Json unchanged.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub


    ''' <summary>
    ''' Same shape as the Maj query, but it groups by Min_Code and Min_Name. Keep its conditional
    ''' blocks identical to the Maj version's so that the shared column setup logic still applies.
    ''' </summary>
    Public Function Get_Report_Stock_MinGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, ByVal Cfg_show_Short_Name As Integer)

        Sql = "Select "


        Sql += " Min_Code"
        Sql += ", Min_Name"

        Sql += ", Item_Id"

        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else
            Sql += ", Item_Name"
        End If

        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand = True Then
                    Sql += ", Var_Brand_Name"
                End If

                If Var_Style = True Then
                    Sql += ", Var_Style_Name"
                End If

                If Var_Design = True Then
                    Sql += ", Var_Design_Code"
                End If

                If Var_Colour = True Then
                    Sql += ", Var_Colour_Name"
                End If

                If Var_Size = True Then
                    Sql += ", Var_Size_Name"
                End If

                If Var_Gender = True Then
                    Sql += ", Var_Gender_Name"
                End If

                If Var_Material = True Then
                    Sql += ", Var_Material_Name"
                End If

            End If

            Sql += ", Batch_Mrp"
            Sql += ", Batch_Selling"
            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If
        End If

        Sql += ", sum(clo_qty) clo_qty"
        Sql += ", sum(clo_amt) clo_amt"

        Sql += " from " & TmpSqlTable

        ' Same rule as in the Maj query: a filter only in mode 2 with a positive book type.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If

        Sql += " Group by"
        Sql += " Min_Code"
        Sql += ", Min_Name"

        Sql += ", Item_Id"

        ' The Group by uses the source short-name column, not its alias.
        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name "
        Else
            Sql += ", Item_Name"
        End If


        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand = True Then
                    Sql += ", Var_Brand_Name"
                End If

                If Var_Style = True Then
                    Sql += ", Var_Style_Name"
                End If

                If Var_Design = True Then
                    Sql += ", Var_Design_Code"
                End If

                If Var_Colour = True Then
                    Sql += ", Var_Colour_Name"
                End If

                If Var_Size = True Then
                    Sql += ", Var_Size_Name"
                End If

                If Var_Gender = True Then
                    Sql += ", Var_Gender_Name"
                End If

                If Var_Material = True Then
                    Sql += ", Var_Material_Name"
                End If
            End If

            Sql += ", Batch_Mrp"
            Sql += ", Batch_Selling"
            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If
        End If

        Return Sql

    End Function

    ''' <summary>
    ''' Column counterpart of Get_Report_Stock_MinGrpsum_Query. Only the group column names and
    ''' labels differ from the Maj setup.
    ''' </summary>
    Public Sub Set_Report_Stock_MinGrpsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean)

        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L")
            MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, , , , True)

            MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L")
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, , , , 0.74)


            If Cfg_Stock_Display_By = 2 Then
                MyRep.Add("Batch_Mrp", "MRP", 100, True, "", "", "R")
                MyRep.Add("Batch_Selling", "Selling", 100, True, "", "", "R")

                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, True, "", "", "L")
                End If
            End If

            MyRep.Add("clo_qty", "Qty", 200, False, "#0", "Sum", "R", , , , , , 0.26)
            MyRep.Add("clo_amt", "Amount", 200, True, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L")
            MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, , , , True)

            MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L")
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L")


            If Cfg_Stock_Display_By = 2 Then
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    If Var_Brand = True Then
                        MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L")
                    End If
                    If Var_Style = True Then
                        MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L")
                    End If
                    If Var_Design = True Then
                        MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L")
                    End If
                    If Var_Colour = True Then
                        MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L")
                    End If
                    If Var_Size = True Then
                        MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L")
                    End If
                    If Var_Gender = True Then
                        MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L")
                    End If
                    If Var_Material = True Then
                        MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L")
                    End If
                End If

                MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R")
                MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R")

                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L")
                End If
            End If

            MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R")
            MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R")
        End If

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If

    End Sub


    ''' <summary>
    ''' Int-level copy of the grouped query. Its select and Group by conditions must stay paired in
    ''' the same way.
    ''' </summary>
    Public Function Get_Report_Stock_IntGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, ByVal Cfg_show_Short_Name As Integer)

        Sql = "Select "


        Sql += " Int_Code"
        Sql += ", Int_Name"

        Sql += ", Item_Id"

        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else
            Sql += ", Item_Name"
        End If


        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then

                If Var_Brand = True Then
                    Sql += ", Var_Brand_Name"
                End If

                If Var_Style = True Then
                    Sql += ", Var_Style_Name"
                End If

                If Var_Design = True Then
                    Sql += ", Var_Design_Code"
                End If

                If Var_Colour = True Then
                    Sql += ", Var_Colour_Name"
                End If

                If Var_Size = True Then
                    Sql += ", Var_Size_Name"
                End If

                If Var_Gender = True Then
                    Sql += ", Var_Gender_Name"
                End If

                If Var_Material = True Then
                    Sql += ", Var_Material_Name"
                End If
            End If

            Sql += ", Batch_Mrp"
            Sql += ", Batch_Selling"
            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If

        End If

        Sql += ", sum(clo_qty) clo_qty"
        Sql += ", sum(clo_amt) clo_amt"

        Sql += " from " & TmpSqlTable

        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If


        Sql += " Group by"
        Sql += " Int_Code"
        Sql += ", Int_Name"

        Sql += ", Item_Id"

        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name "
        Else
            Sql += ", Item_Name"
        End If

        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand = True Then
                    Sql += ", Var_Brand_Name"
                End If

                If Var_Style = True Then
                    Sql += ", Var_Style_Name"
                End If

                If Var_Design = True Then
                    Sql += ", Var_Design_Code"
                End If

                If Var_Colour = True Then
                    Sql += ", Var_Colour_Name"
                End If

                If Var_Size = True Then
                    Sql += ", Var_Size_Name"
                End If

                If Var_Gender = True Then
                    Sql += ", Var_Gender_Name"
                End If

                If Var_Material = True Then
                    Sql += ", Var_Material_Name"
                End If
            End If

            Sql += ", Batch_Mrp"
            Sql += ", Batch_Selling"
            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If
        End If

        Return Sql

    End Function

    ''' <summary>
    ''' Column counterpart of Get_Report_Stock_IntGrpsum_Query. It follows the same WineShop split
    ''' and the same Json opt-in rule.
    ''' </summary>
    Public Sub Set_Report_Stock_IntGrpsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean)

        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L")
            MyRep.Add("Int_Name", "Inter Name", 400, False, "", "", "L", True, , , , True)

            MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L")
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", False, False, , , , 0.74)


            If Cfg_Stock_Display_By = 2 Then
                MyRep.Add("Batch_Mrp", "MRP", 100, True, "", "", "R")
                MyRep.Add("Batch_Selling", "Selling", 100, True, "", "", "R")

                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, True, "", "", "L")
                End If
            End If

            MyRep.Add("clo_qty", "Qty", 200, False, "#0", "Sum", "R", , , , , , 0.26)
            MyRep.Add("clo_amt", "Amount", 200, True, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L")
            MyRep.Add("Int_Name", "Inter Name", 400, False, "", "", "L", True, , , , True)

            MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L")
            MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L")


            If Cfg_Stock_Display_By = 2 Then
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then

                    If Var_Brand = True Then
                        MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L")
                    End If

                    If Var_Style = True Then
                        MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L")
                    End If

                    If Var_Design = True Then
                        MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L")
                    End If

                    If Var_Colour = True Then
                        MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L")
                    End If

                    If Var_Size = True Then
                        MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L")
                    End If

                    If Var_Gender = True Then
                        MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L")
                    End If

                    If Var_Material = True Then
                        MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L")
                    End If
                End If

                MyRep.Add("Batch_Mrp", "MRP", 100, False, "#,##,##,###.00", "", "R")
                MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R")

                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, False, "", "", "L")
                End If
            End If

            MyRep.Add("clo_qty", "Qty", 200, False, "", "Sum", "R")
            MyRep.Add("clo_amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R")
        End If

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub


    ''' <summary>
    ''' Unlike the three grouped queries, this one has no Group by and no sum(). It returns each
    ''' matching row of TmpSqlTable as it stands, with opening, inward, outward and closing
    ''' quantities and amounts. Several rows per Mfr and item can therefore appear when the table
    ''' holds them.
    ''' </summary>
    Public Function Get_Report_Stock_ProdLed_MfrGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, ByVal Cfg_show_Short_Name As Integer)

        Sql = "Select "

        Sql += " Mfr_Code"
        Sql += ", Mfr_Name"

        Sql += ", Item_Id"

        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else
            Sql += ", Item_Name"
        End If


        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then

                If Var_Brand = True Then
                    Sql += ", Var_Brand_Name"
                End If

                If Var_Style = True Then
                    Sql += ", Var_Style_Name"
                End If

                If Var_Design = True Then
                    Sql += ", Var_Design_Code"
                End If

                If Var_Colour = True Then
                    Sql += ", Var_Colour_Name"
                End If

                If Var_Size = True Then
                    Sql += ", Var_Size_Name"
                End If

                If Var_Gender = True Then
                    Sql += ", Var_Gender_Name"
                End If

                If Var_Material = True Then
                    Sql += ", Var_Material_Name"
                End If
            End If

            Sql += ", Batch_Mrp"
            Sql += ", Batch_Selling"
            If LCfg_Show_BatchNo = True Then
                Sql += ", Batch_Batch_No"
            End If
        End If

        ' This column is always selected, even outside mode 2. In mode 2, Batch_Selling is
        ' therefore returned twice, once under its own name and once as Latest_Selling.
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

        ' The same book-type filter as the grouped queries. With no Group by, it only drops rows.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If

        ' The string ends at the optional where clause. A caller that adds ordering or more
        ' conditions must append them to the result.
        Return Sql

    End Function
End Module
