' Builds the SQL text and report column layouts for several stock reports: totals per Int, Floor,
' Mfr and Brand group read from the temporary stock table TmpSqlTable, plus a per-item movement
' ledger. Each report is a pair of methods. A Get_..._Query function returns a select statement.
' The matching Set_..._Columns sub registers columns on a ZendeNo.Bp_Report, using names that must
' match that select's output, and can export them to Json. The query builders assign to Sql, which
' none of these methods declare, so a caller should keep the returned string before another
' builder overwrites Sql. Only the ledger builder touches the database itself: it runs two
' statements on Con before returning its select.
Partial Module Mod_Webservice_Stock
    Function Get_Report_Stock_Intsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String)
        ' Sql is rebuilt from scratch here and its final text is returned. Each column selected
        ' without an aggregate is repeated in the Group by, as SQL Server requires, so clo_qty and
        ' clo_amt are summed once per Int_Code, Int_Id, Int_Name combination.
        Sql = "Select "
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"
        Sql += ", sum(clo_qty) clo_qty"
        Sql += ", sum(clo_amt) clo_amt"
        Sql += " from " + TmpSqlTable
        ' The book-type filter is added only when both tests pass. Display mode 2 with book type 3
        ' appends " where Batch_Book_Type = 3". Mode 1, or book type 0, leaves every row of
        ' TmpSqlTable in the totals.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If
        Sql += " Group by"
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the five columns the Intsum query returns, in the same order. The first Add
    ''' argument repeats the query's column name or alias, so renaming either side means renaming
    ''' both.
    ''' </summary>
    Sub Set_Report_Stock_Intsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean)
        MyRep.Add("Int_Code", "InterCode", 0, True)
        MyRep.Add("Int_Id", "Inter Id", 80)
        MyRep.Add("Int_Name", "Inter Name", 400, , , , , True)
        MyRep.Add("clo_qty", "Qty", 200, , , "Sum", "R")
        MyRep.Add("clo_amt", "Amount", 200, , "#,##,##,###.00", "Sum", "R")
        ' Json is ByRef. An empty or Nothing value compares equal to "" and is left as it is. Any
        ' other value is replaced by the exported column list, so callers ask for the export by
        ' passing non-empty text.
        If Not Json = "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub


    ''' <summary>
    ''' Same shape as the Intsum query but grouped by the Floor columns, with the same mode-2
    ''' book-type filter.
    ''' </summary>
    Function Get_Report_Stock_Floorsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String)
        Sql = "Select "
        Sql += " Floor_Code"
        Sql += ", Floor_Id"
        Sql += ", Floor_Name"
        Sql += ", sum(clo_qty) clo_qty"
        Sql += ", sum(clo_amt) clo_amt"
        Sql += " from " + TmpSqlTable
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If
        Sql += " Group by"
        Sql += " Floor_Code"
        Sql += ", Floor_Id"
        Sql += ", Floor_Name"
        Return Sql
    End Function

    ''' <summary>
    ''' Columns mirror the Floorsum query's output and must keep the same names as
    ''' Get_Report_Stock_Floorsum_Query.
    ''' </summary>
    Sub Set_Report_Stock_Floorsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean)
        MyRep.Add("Floor_Code", "FloorCode", 0, True)
        MyRep.Add("Floor_Id", "Floor Id", 80)
        MyRep.Add("Floor_Name", "Floor Name", 400, , , , , True)
        MyRep.Add("clo_qty", "Qty", 200, , , "Sum", "R")
        MyRep.Add("clo_amt", "Amount", 200, , "#,##,##,###.00", "Sum", "R")
        ' Same export rule as the other column setters: only a non-empty Json is overwritten.
        If Not Json = "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    ''' <summary>
    ''' Builds an item ledger from TmpSqlTable & "_Led", this till's copy of the procedure's shared
    ''' Tmp_Report_Stock_Ledger taken as soon as the procedure fills it, not from TmpSqlTable itself.
    ''' Before returning the select text, it runs two statements on Con, so every call rebuilds that
    ''' table even if the returned query is never run.
    ''' </summary>
    Function Get_Report_Stock_ItemGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date)
        ' Drops this till's previous ledger table so the copy below can create it again. [Type] =
        ' 'U' limits the check to a user table of that name.
        Sql = "IF Exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "_Led') and [Type] = 'U')"
        ' The Drop runs only when the Exists test is true. On the first call for a TmpSqlTable
        ' name, when no _Led table exists yet, this statement does nothing.
        Sql += "Drop Table " & TmpSqlTable & "_Led"
        Con.Execute(Sql)

        ' Each Date is written in a form the server reads the same way whatever
        ' the culture or login date format. The stored procedure receives that text inside quotes.
        Sql = "Exec Sp_Tmp_Item_Stock_Ledger_all '" & Sql_Date_Text(FromDt_Value) & "','" & Sql_Date_Text(ToDt_Value) & "'"
        ' The procedure call and the copy run in one batch, so the copy reads
        ' Tmp_Report_Stock_Ledger straight after the procedure fills it. Select into creates the
        ' _Led table, and it would fail if the drop above had left an old one.
        Sql += " Select * into " & TmpSqlTable & "_Led from Tmp_Report_Stock_Ledger"
        Con.Execute(Sql)
        ' The returned query reads only the _Led copy and Mast_item. FromDt_Value and ToDt_Value
        ' have already had their effect through the procedure call.
        Sql = "Select "
        Sql += " Item_Name,   b.stkled_tran_dt as Tran_dt,  b.tran_ref_desc As Description"
        Sql += ", b.stkled_item_code as ItemCode"
        Sql += ", b.Ref_no  "
        ' closing_qty from derived table b is a running sum of stkled_qty for the same item.
        ' Example for one item with open_qty 10 on both rows, sno 1 qty +5 and sno 2 qty -3. Row
        ' 1: closing_qty 5, Opening 10+5-5 = 10, Stock_in 5, Closing 15. Row 2: closing_qty 2,
        ' Opening 10+2+3 = 15, stock_out -3, Closing 12.
        Sql += ",(open_qty+closing_qty)-stkled_qty as Opening_qty"
        Sql += ",CAse when b.stkled_qty  >0 then b.stkled_qty else 0 end As Stock_in"
        ' stock_out keeps the sign of stkled_qty, so outflows show as negative numbers. A zero
        ' quantity goes to neither column.
        Sql += ",Case when b.stkled_qty<0 then b.stkled_qty else 0 end as stock_out"
        Sql += ",open_qty+closing_qty as actual_closing "
        Sql += "From (    "
        Sql += " SELECT  sno, a.stkled_item_code,a.ref_no,a.tran_ref_desc, a.stkled_autoid, a.stkled_tran_dt, a.open_qty,  a.stkled_qty,"
        Sql += " a.stkled_comp,a.stkled_loca,"
        Sql += "("
        ' Correlated subquery: for each row a, it sums every row of the same item whose sno is not
        ' greater. The running total therefore follows sno order within an item, and all rows
        ' sharing an sno are counted together at that point.
        Sql += "SELECT sum(b.stkled_qty) FROM " & TmpSqlTable & "_Led b WHERE b.sno <= a.sno and b.stkled_item_code = a.stkled_item_code"
        Sql += ") as closing_qty"
        Sql += ",(SELECT sum(c.open_qty+stkled_qty) FROM " & TmpSqlTable & "_Led C WHERE C.sno <= a.sno and c.stkled_item_code=a.stkled_item_code) as Opening_qty  "
        Sql += " FROM  " & TmpSqlTable & "_Led a"
        ' The inner join keeps only ledger rows whose item code exists in Mast_item, which
        ' supplies the unqualified Item_Name; movements for other codes drop out. No Order by is
        ' added, so row order is left to the server.
        Sql += ") b Inner join Mast_item on Item_code=stkled_Item_code"
        Return Sql
    End Function

    Sub Set_Report_Stock_ItemGrpsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean)
        ' Columns are added only for the Fertilizer business type. For any other type this sub
        ' adds no columns, yet Json is still exported when requested, giving the column list MyRep
        ' already holds.
        If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Fertilizer Then
            MyRep.Add("Item_Name", "Item Name", 400, , , , , , , , , True)
            MyRep.Add("Tran_dt", "Date", 100, , "dd/MM/yyyy")
            MyRep.Add("Description", "Transaction", 150)
            MyRep.Add("ItemCode", "ItemCode", 0, True)
            MyRep.Add("Ref_no", "Ref No", 100)
            MyRep.Add("Opening_qty", "Opening Qty", 100)
            MyRep.Add("Stock_in", "Stock Inn", 100)
            MyRep.Add("stock_out", "Stock Out", 100)
            MyRep.Add("actual_closing", "Closing", 100)
        End If
        If Not Json = "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub


    ''' <summary>
    ''' Per-item totals under each manufacturer. The select list grows with the options below, and
    ''' the Group by built after the from clause must repeat the same columns, added under the same
    ''' conditions, or SQL Server rejects the query.
    ''' </summary>
    Function Get_Report_Stock_MfrGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, ByVal Cfg_show_Short_Name As Integer)
        Sql = "Select "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Name"
        Sql += ", Item_Id"
        ' With Cfg_show_Short_Name = 1, the short name is aliased to Item_Name, so the column
        ' setters, which always register Item_Name, still find it. Any other value selects
        ' Item_Name itself.
        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else : Sql += ", Item_Name"
        End If
        ' Mode 2 adds batch-level columns. Variant names are added only for HyperMarket or Apparel
        ' installs and only for flags set True, in a fixed order. MRP, selling price and the
        ' optional batch number are added for every business type. Example: Apparel with
        ' Var_Colour and Var_Size True adds Var_Colour_Name, Var_Size_Name, Batch_Mrp and
        ' Batch_Selling.
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.HyperMarket Or Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Apparel Then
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
        Sql += " from " + TmpSqlTable
        ' The same book-type filter as the other summaries, placed between the from clause and the
        ' Group by.
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If
        Sql += " Group by"
        Sql += " Mfr_Code"
        Sql += ", Mfr_Name"
        Sql += ", Item_Id"
        ' Groups by the underlying Item_Short_Name, because a Group by in SQL Server cannot refer
        ' to the Item_Name alias from the select list.
        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name "
        Else : Sql += ", Item_Name"
        End If
        ' Mirrors the select-side block above. Any column added there must be added here under the
        ' same tests, in any order.
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.HyperMarket Or Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Apparel Then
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
    ''' WineShop gets a fixed layout without variant columns. This agrees with the query, which
    ''' selects variant columns only for HyperMarket or Apparel. Every other business type gets the
    ''' general layout in the Else branch.
    ''' </summary>
    Sub Set_Report_Stock_MfrGrpsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean)
        If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.WineShop Then
            MyRep.Add("Mfr_Code", "MfrCode", 0, True)
            MyRep.Add("Mfr_Name", "Mfr Name", 400, , , , , True, , , , True)
            MyRep.Add("Item_Id", "Item Code", 80, True)
            MyRep.Add("Item_Name", "Item Name", 400, , , , , , , , , , 0.74)
            ' Batch columns are registered only in mode 2, the only mode in which the query
            ' selects them.
            If Cfg_Stock_Display_By = 2 Then
                MyRep.Add("Batch_Mrp", "MRP", 100, True, , , "R")
                MyRep.Add("Batch_Selling", "Selling", 100, True, , , "R")
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, True)
                End If
            End If

            MyRep.Add("clo_qty", "Qty", 200, , "#0", "Sum", "R", , , , , , 0.26)
            MyRep.Add("clo_amt", "Amount", 200, True, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Mfr_Code", "MfrCode", 0, True)
            MyRep.Add("Mfr_Name", "Mfr Name", 400, , , , , True, , , , True)
            MyRep.Add("Item_Id", "Item Code", 80)
            MyRep.Add("Item_Name", "Item Name", 400)
            ' Variant columns are added under the same tests and in the same order as in
            ' Get_Report_Stock_MfrGrpsum_Query, so each registered column exists in that query's
            ' output.
            If Cfg_Stock_Display_By = 2 Then
                If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.HyperMarket Or Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Apparel Then
                    If Var_Brand = True Then
                        MyRep.Add("Var_Brand_Name", "Brand", 100)
                    End If
                    If Var_Style = True Then
                        MyRep.Add("Var_Style_Name", "Style", 100)
                    End If
                    If Var_Design = True Then
                        MyRep.Add("Var_Design_Code", "Design", 100)
                    End If
                    If Var_Colour = True Then
                        MyRep.Add("Var_Colour_Name", "Colour", 100)
                    End If
                    If Var_Size = True Then
                        MyRep.Add("Var_Size_Name", "Size", 100)
                    End If
                    If Var_Gender = True Then
                        MyRep.Add("Var_Gender_Name", "Gender", 100)
                    End If
                    If Var_Material = True Then
                        MyRep.Add("Var_Material_Name", "Material", 100)
                    End If
                End If

                MyRep.Add("Batch_Mrp", "MRP", 100, , "#,##,##,###.00", , "R")
                MyRep.Add("Batch_Selling", "Selling", 100, , "#,##,##,###.00", , "R")
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100)
                End If
            End If
            MyRep.Add("clo_qty", "Qty", 200, , , "Sum", "R")
            MyRep.Add("clo_amt", "Amount", 200, , "#,##,##,###.00", "Sum", "R")
        End If
        ' Same export rule: the column list replaces Json only when the caller passed non-empty
        ' text.
        If Not Json = "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    ''' <summary>
    ''' Same option handling as the Mfr query, with totals per item under Brand_Code and Brand_Name.
    ''' Select and Group by are built from matching blocks, and a change to one block needs the same
    ''' change in the other.
    ''' </summary>
    Function Get_Report_Stock_BrandGrpsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Without_TAg As Integer, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean, ByVal Sql_Where As String, ByVal Cfg_show_Short_Name As Integer)
        Sql = "Select "
        Sql += " Brand_Code"
        Sql += ", Brand_Name"
        Sql += ", Item_Id"
        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else : Sql += ", Item_Name"
        End If
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.HyperMarket Or Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Apparel Then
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
        Sql += " from " + TmpSqlTable
        If Cfg_Stock_Display_By = 2 Then
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Batch_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If
        Sql += " Group by"
        Sql += " Brand_Code"
        Sql += ", Brand_Name"
        Sql += ", Item_Id"
        ' Groups by Item_Short_Name rather than the Item_Name alias, for the same reason as in the
        ' Mfr query.
        If Cfg_show_Short_Name = 1 Then
            Sql += ", Item_Short_Name "
        Else : Sql += ", Item_Name"
        End If
        ' Must list the same variant and batch columns as the select-side block, under identical
        ' conditions.
        If Cfg_Stock_Display_By = 2 Then
            If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.HyperMarket Or Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Apparel Then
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
    ''' Same two layouts as the Mfr column setter, keyed on Brand_Code and Brand_Name: a fixed one
    ''' for WineShop and an option-driven one for other business types.
    ''' </summary>
    Sub Set_Report_Stock_BrandGrpsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal LCfg_Show_BatchNo As Boolean)
        If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.WineShop Then
            MyRep.Add("Brand_Code", "BrandCode", 0, True)
            MyRep.Add("Brand_Name", "Brand Name", 400, , , , , True, , , , True)
            MyRep.Add("Item_Id", "Item Code", 80, True)
            MyRep.Add("Item_Name", "Item Name", 400, , , , , , , , , , 0.74)
            If Cfg_Stock_Display_By = 2 Then
                MyRep.Add("Batch_Mrp", "MRP", 100, True, , , "R")
                MyRep.Add("Batch_Selling", "Selling", 100, True, , , "R")
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100, True)
                End If
            End If

            MyRep.Add("clo_qty", "Qty", 200, , "#0", "Sum", "R", , , , , , 0.26)
            MyRep.Add("clo_amt", "Amount", 200, True, "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Brand_Code", "BrandCode", 0, True)
            MyRep.Add("Brand_Name", "Brand Name", 400, , , , , True, , , , True)
            MyRep.Add("Item_Id", "Item Code", 80)
            MyRep.Add("Item_Name", "Item Name", 400)
            ' Mode 2 registers batch columns, and variant columns for HyperMarket or Apparel,
            ' exactly when Get_Report_Stock_BrandGrpsum_Query selects them.
            If Cfg_Stock_Display_By = 2 Then
                If Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.HyperMarket Or Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.Apparel Then
                    If Var_Brand = True Then
                        MyRep.Add("Var_Brand_Name", "Brand", 100)
                    End If
                    If Var_Style = True Then
                        MyRep.Add("Var_Style_Name", "Style", 100)
                    End If
                    If Var_Design = True Then
                        MyRep.Add("Var_Design_Code", "Design", 100)
                    End If
                    If Var_Colour = True Then
                        MyRep.Add("Var_Colour_Name", "Colour", 100)
                    End If
                    If Var_Size = True Then
                        MyRep.Add("Var_Size_Name", "Size", 100)
                    End If
                    If Var_Gender = True Then
                        MyRep.Add("Var_Gender_Name", "Gender", 100)
                    End If
                    If Var_Material = True Then
                        MyRep.Add("Var_Material_Name", "Material", 100)
                    End If
                End If

                MyRep.Add("Batch_Mrp", "MRP", 100, , "#,##,##,###.00", , "R")
                MyRep.Add("Batch_Selling", "Selling", 100, , "#,##,##,###.00", , "R")
                If LCfg_Show_BatchNo = True Then
                    MyRep.Add("Batch_Batch_No", "Batch No", 100)
                End If
            End If
            MyRep.Add("clo_qty", "Qty", 200, , , "Sum", "R")
            MyRep.Add("clo_amt", "Amount", 200, , "#,##,##,###.00", "Sum", "R")
        End If
        ' Json is overwritten with the exported columns only when the caller supplied non-empty
        ' text.
        If Not Json = "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub


End Module
