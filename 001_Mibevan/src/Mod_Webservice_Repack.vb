''' <summary>
''' Builds the Repack and Bulk report menus in a TreeView and can also return them as JSON. It fills
''' per-till temporary SQL tables with the selected repack and bulk rows, then builds summary and
''' detail queries and column layouts over those tables. A caller first runs Generate_Report_Repack
''' or Generate_Report_Bulk, which creates the table and hands back its name through TmpSqlTable.
''' Only then can a Get_*_Query run against that table, and the matching Set_*_Columns must use the
''' same column aliases. All the SQL text goes through the shared Sql variable and runs on Con, so
''' each query string replaces the last one.
''' </summary>
Module Mod_Webservice_Repack

    ''' <summary>
    ''' Adds a bold "Repack" root with two child entries. Json works as a flag: if it is non-empty
    ''' on entry, it is replaced with the JSON for the tree and also returned. If it is empty, only
    ''' the tree is built and "" is returned. On any exception the return value is the exception
    ''' message, and Json keeps its input value because it is only assigned after the whole loop
    ''' finishes.
    ''' </summary>
    Public Function Generate_Report_Nodes_Repack(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim tn As New TreeNode
            With tn
                .Text = "Repack"
                .Name = "RpkProd"
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' The root must be in the tree before the next block, because the children are added
            ' by looking up its Name key "RpkProd". If that key were missing, the lookup would
            ' give Nothing and the exception would end up in the Catch.
            Tv_RepBar.Nodes.Add(tn)

            With Tv_RepBar
                .Nodes("RpkProd").Nodes.Add("RpkProdSum", "Product Summary")
                .Nodes("RpkProd").Nodes.Add("RpkProdDetail", "Product Detail")

                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim loops As String = ""
            ' The text is built by hand from Name and Text. For this menu the result is
            ' {"data":[{"name":"RpkProd","text":"Repack","child":[{"name":"RpkProdSum","text":"Product
            ' Summary"}, {"name":"RpkProdDetail","text":"Product Detail"}]}]}.
            If Json <> "" Then
                ' The loop goes over every top-level node in the TreeView, not just the one added
                ' above. Any nodes already in the control from earlier calls are therefore also
                ' written to the JSON.
                For Each pnode As TreeNode In Tv_RepBar.Nodes
                    If loops <> "" Then loops += ", "
                    loops += "{"
                    loops += """name"":""" & pnode.Name & """,""text"":""" & pnode.Text & """"

                    ' GetNodeCount(False) counts only direct children. The "child" array is
                    ' written only when there is at least one, and deeper levels are left to the
                    ' recursive helper.
                    If pnode.GetNodeCount(False) > 0 Then
                        loops += ","
                        loops += """child"":["
                        Dim ls As String = Get_TreeNode_Child(pnode)
                        loops += ls
                        loops += "]"
                    End If
                    loops += "}"
                Next
                Json = "{""data"":[" & loops & "]}"
            End If
            Return Json

        Catch ex As Exception
            Generate_Report_Nodes_Repack = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Works the same way as the Repack version but adds two roots, "Bulk" and "Bulk_Short_Excess",
    ''' each with a summary and a detail child. The same Json flag and the same error return apply.
    ''' </summary>
    Public Function Generate_Report_Nodes_Bulk(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim tn As New TreeNode
            With tn
                .Text = "Bulk"
                .Name = "BulkProd"
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(tn)

            ' The variable is pointed at a new TreeNode, because adding the same instance twice
            ' would try to place one node in two spots in the tree.
            tn = New TreeNode
            With tn
                .Text = "Bulk_Short_Excess"
                .Name = "BulkSEProd"
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(tn)


            ' Both roots are added before this block, since the children are attached by looking
            ' up the keys "BulkProd" and "BulkSEProd".
            With Tv_RepBar
                .Nodes("BulkProd").Nodes.Add("BulkProdSum", "Product Summary")
                .Nodes("BulkProd").Nodes.Add("BulkProdDetail", "Product Detail")

                .Nodes("BulkSEProd").Nodes.Add("BulkSEProdSum", "Short Excess Summary")
                .Nodes("BulkSEProd").Nodes.Add("BulkSEProdDetail", "Short Excess Detail")

                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim loops As String = ""
            If Json <> "" Then
                ' On an empty TreeView, this produces two objects in the data array, one per root,
                ' each with a two-entry child array.
                For Each pnode As TreeNode In Tv_RepBar.Nodes
                    If loops <> "" Then loops += ", "
                    loops += "{"
                    loops += """name"":""" & pnode.Name & """,""text"":""" & pnode.Text & """"

                    If pnode.GetNodeCount(False) > 0 Then
                        loops += ","
                        loops += """child"":["
                        Dim ls As String = Get_TreeNode_Child(pnode)
                        loops += ls
                        loops += "]"
                    End If
                    loops += "}"
                Next
                Json = "{""data"":[" & loops & "]}"
            End If
            Return Json

        Catch ex As Exception
            Generate_Report_Nodes_Bulk = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the children of ParentNode as JSON objects separated by ", ", without the
    ''' surrounding brackets. It calls itself for any child that has children of its own, so trees
    ''' of any depth are written. A node with no children gives "". The function name also serves as
    ''' the string being built.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Get_TreeNode_Child = ""
        For Each pnode As TreeNode In ParentNode.Nodes
            If Get_TreeNode_Child <> "" Then Get_TreeNode_Child += ", "
            Get_TreeNode_Child += "{"
            Get_TreeNode_Child += """name"":""" & pnode.Name & """,""text"":""" & pnode.Text & """"
            If pnode.GetNodeCount(False) > 0 Then
                Get_TreeNode_Child += ","
                Get_TreeNode_Child += """child"":["
                ' Inside the function body, using its own name with an argument is a recursive
                ' call, not a read of the text built so far.
                Dim ls As String = Get_TreeNode_Child(pnode)
                Get_TreeNode_Child += ls
                Get_TreeNode_Child += "]"
            End If
            Get_TreeNode_Child += "}"
        Next
    End Function

    ''' <summary>
    ''' Rebuilds the repack temp table for this till from the selected repack detail rows and joined
    ''' master data. It sets TmpSqlTable for the caller, returns "" on success and returns the
    ''' exception message on failure. Because there is no declared return type, the result is an
    ''' Object.
    ''' </summary>
    Public Function Generate_Report_Repack(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)
        Try
            ' The table name includes Till_Name, so each till has its own table, and a new run
            ' replaces that till's earlier results.
            TmpSqlTable = "TmpRep_" & Till_Name & "_Rpk"
            ' Drops the table first because SELECT ... INTO fails when the target table already
            ' exists.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select "
            Sql += " Dtl.Rpk_No"
            Sql += ", Head.Rpk_Date"
            Sql += ", Head.Rpk_Ref_No"
            Sql += ", Rpk_Sno"
            Sql += ", Rpk_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            Sql += ", Tax_Perc"
            Sql += ", Rpk_Qty"
            Sql += ", Rpk_Cost"
            Sql += ", Rpk_Taxable_Cost"
            Sql += ", Rpk_Net_Amt"

            Sql += ", Rpk_Weight"
            Sql += ", Batch_Selling"
            Sql += ", Batch_Mrp"
            Sql += ", BatchDtl_ROI, BatchDtl_Profit,BatchDtl_Pur_Tax_Amt"

            Sql += ", Brand_Code,Brand_Name"
            Sql += ", Maj_Code,Maj_Name"
            Sql += ", Min_Code,Min_Name"
            Sql += ", Int_Code,Int_Name"
            Sql += ", Floor_Code,Floor_Name"
            Sql += " into " & TmpSqlTable

            Sql += " from Tran_Repack_Dtl Dtl"
            Sql += " inner join ("
            Sql += " Select Rpk_No, Rpk_Date, Rpk_Ref_No from Tran_Repack_Head"
            ' Equal dates give an equality test. Different dates use BETWEEN, which includes both
            ' end dates, and this branch returns no rows when From is later than To.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where Rpk_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Rpk_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' This filter is inside the derived head table, so only headers with Rpk_Status = 1
            ' can match any detail rows.
            Sql += " and Rpk_Status = 1"
            Sql += " ) Head on Head.Rpk_No = Dtl.Rpk_No"
            ' The inner joins to item, batch detail, batch and tax drop any detail row that has no
            ' match in one of them. The later left joins keep rows whose brand, categories or
            ' floor are missing, leaving those name columns NULL.
            Sql += " inner join (Select Item_Code, Item_ID, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter,Item_floor,Item_Sal_Taxcode From Mast_Item) Item on Item_Code = Rpk_Item_Code"
            Sql += " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_ROI, BatchDtl_Profit,BatchDtl_Pur_Tax_Amt from mast_item_batch_dtl) BatchDtl on BatchDtl_Code = Rpk_BatchDtl_Code"
            Sql += " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch) BatchSum on Batch_Code = BatchDtl_Batch_Code"
            Sql += " inner join (Select Tax_code, Tax_Perc from Mast_Tax) Tax on Tax_Code = Item_Sal_Taxcode"
            Sql += " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from mast_Brand with (nolock)) Brand on Brand_Code = Item_Brand"
            Sql += " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major with (nolock)) Major on Maj_Code = Item_Cat_Major"
            Sql += " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor with (nolock)) Minor on Min_Code = Item_Cat_Minor"
            Sql += " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter with (nolock)) Inter on Int_Code = Item_Cat_Inter"
            Sql += " Left outer join (Select Floor_Code, Floor_ID, Floor_Name from Mast_Floor with (nolock)) Floor on Floor_Code = Item_Floor"

            ' The caller's filter is wrapped in parentheses and applied after all the joins, so it
            ' can refer to any joined column.
            If Default_Filter <> "" Then Sql += " where (" & Default_Filter & ")"
            Con.Execute(Sql)

            Generate_Report_Repack = ""
        Catch ex As Exception
            Generate_Report_Repack = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the bulk temp table for this till in the same way, with the same
    ''' drop-then-SELECT-INTO order and the same "" or error-message result.
    ''' </summary>
    Public Function Generate_Report_Bulk(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)
        Try
            TmpSqlTable = "TmpRep_" & Till_Name & "_Bulk"
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select "
            Sql += " Dtl.Bulk_No"
            Sql += ", Head.Rpk_Date"
            Sql += ", Head.Rpk_Ref_No"
            Sql += ", Bulk_Sno"
            Sql += ", Bulk_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            Sql += ", Bulk_Qty"
            Sql += ", Bulk_Cost"
            Sql += ", Bulk_Taxable_Cost"
            Sql += ", Bulk_Net_Amt"
            Sql += ", Bulk_Bag_Weight"
            Sql += ", Bulk_Packed_Weight"
            Sql += ", Bulk_Balance_Weight"
            Sql += ", Bulk_Short_Excess"
            Sql += ", Batch_Selling"
            Sql += ", Batch_Mrp"
            Sql += " into " & TmpSqlTable

            Sql += " from Tran_Bulk_Dtl Dtl"
            Sql += " inner join ("
            Sql += " Select Rpk_No, Rpk_Date, Rpk_Ref_No from Tran_Repack_Head"
            If FromDt_Value <> ToDt_Value Then
                Sql += " where Rpk_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Rpk_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            Sql += " and Rpk_Status = 1"
            ' Bulk detail rows are matched to repack headers by Bulk_No = Rpk_No. That link is
            ' what supplies Rpk_Date, Rpk_Ref_No and the status and date filter.
            Sql += " ) Head on Head.Rpk_No = Dtl.Bulk_No"
            ' Only item and batch are inner-joined here, so a bulk row is dropped only when its
            ' item or batch is missing. No tax, brand or category columns are carried over.
            Sql += " inner join (Select Item_Code, Item_ID, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter From Mast_Item) Item on Item_Code = Bulk_Item_Code"
            Sql += " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch) BatchSum on Batch_Code = Bulk_Batch_Code"

            If Default_Filter <> "" Then Sql += " Where (" & Default_Filter & ")"
            Con.Execute(Sql)

            Generate_Report_Bulk = ""
        Catch ex As Exception
            Generate_Report_Bulk = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Builds a per-item total query over a temp table created earlier. The drill-down condition,
    ''' if given, goes into WHERE before grouping. The query is stored in the shared Sql variable
    ''' and also returned.
    ''' </summary>
    Public Function Get_Report_Repack_Prodsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Rpk_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(Rpk_Qty) as Rpk_Qty"
        Sql += ", Sum(Rpk_Net_Amt) as Rpk_Net_Amt"
        Sql += ", Brand_Name"
        Sql += ", Maj_Name"
        Sql += ", Min_Name"
        Sql += ", Int_Name"
        Sql += ", Floor_Name"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query

        ' Every non-summed column must also appear in GROUP BY. All of them come from the item's
        ' own joins, so each item code gives one row.
        Sql += " Group by "
        Sql += " Rpk_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Sql += ", Brand_Name"
        Sql += ", Maj_Name"
        Sql += ", Min_Name"
        Sql += ", Int_Name"
        Sql += ", Floor_Name"

        Return Sql
    End Function
    ''' <summary>
    ''' Registers the columns for the product summary. Each name must match a column or alias from
    ''' Get_Report_Repack_Prodsum_Query, such as the summed Rpk_Qty and Rpk_Net_Amt. As with the
    ''' tree functions, a non-empty Json is replaced with Export_Columns_2_Json, and an empty one is
    ''' left as is.
    ''' </summary>
    Public Sub Set_Report_Repack_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Rpk_Item_Code", "ItemCode", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)

        MyRep.Add("Rpk_Qty", "Qty", 100, False, , "Sum", "R")
        MyRep.Add("Rpk_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Brand_Name", "Brand", 250)
        MyRep.Add("Maj_Name", "Major", 250)
        MyRep.Add("Min_Name", "Minor", 250)
        MyRep.Add("Int_Name", "Inter", 250)
        MyRep.Add("Floor_Name", "Floor", 250)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
    ''' <summary>
    ''' Lists one row per repack detail line from the temp table, newest repack number first. It
    ''' adds the alias Gst and a computed weight column in kilograms.
    ''' </summary>
    Public Function Get_Report_Repack_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Rpk_No"
        Sql += ", Rpk_Date"
        Sql += ", Rpk_Ref_No"
        Sql += ", Rpk_Sno"
        Sql += ", Rpk_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Tax_Perc As Gst"
        Sql += ", Rpk_Weight"
        Sql += ", Rpk_Qty"
        ' Turns grams per unit into total kilograms. For example, 20 units at 500 g each gives 20
        ' × 500 / 1000 = 10.
        Sql += ", (Rpk_Qty*Rpk_Weight)/1000 As weight"
        Sql += ", Rpk_Taxable_Cost"
        Sql += ", Rpk_Cost"
        Sql += ", Batch_Selling"
        Sql += ", Batch_Mrp"
        Sql += ", Rpk_Net_Amt"
        Sql += ", BatchDtl_ROI, BatchDtl_Profit"
        Sql += ", Brand_Name"
        Sql += ", Maj_Name"
        Sql += ", Min_Name"
        Sql += ", Int_Name"
        Sql += ", Floor_Name"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query
        Sql += " Order by Rpk_No Desc"
        Return Sql
    End Function
    ''' <summary>
    ''' The names "Gst" and "weight" here must match the aliases in Get_Report_Repack_ProdDtl_Query,
    ''' not the names of the underlying columns.
    ''' </summary>
    Public Sub Set_Report_Repack_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Rpk_No", "Rpk_No", 0, True)
        MyRep.Add("Rpk_Date", "Rpk Date", 80, , "dd/MM/yyyy")
        MyRep.Add("Rpk_Ref_No", "Rpk No", 70, , , "count")

        MyRep.Add("Rpk_Item_Code", "Item Code", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)
        MyRep.Add("Gst", "Gst %", 80, , , , "R")
        MyRep.Add("Rpk_Weight", "Weight (Gms)", 100, , "#0.0000", "sum", "R")
        MyRep.Add("Rpk_Qty", "Qty", 100, False, , "Sum", "R")
        MyRep.Add("weight", "Total Weight(Kg)", 100, False, "#0.0000", "Sum", "R")
        MyRep.Add("Rpk_Taxable_Cost", "Basic Cost", 80, , "#0.0000", , "R")
        MyRep.Add("Rpk_Cost", "Net Cost", 80, , "#0.0000", , "R")
        MyRep.Add("Batch_Selling", "Selling", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Batch_Mrp", "Mrp", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Rpk_Net_Amt", "Total Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("BatchDtl_ROI", "ROI", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("BatchDtl_Profit", "Profit", 80, , "#,##,##,###.00", , "R")

        MyRep.Add("Brand_Name", "Brand", 200)
        MyRep.Add("Maj_Name", "Major", 200)
        MyRep.Add("Min_Name", "Minor", 200)
        MyRep.Add("Int_Name", "Inter", 200)
        MyRep.Add("Floor_Name", "Floor", 200)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Totals packed weight and net amount per bulk item from the bulk temp table. The drill-down
    ''' condition is applied before grouping.
    ''' </summary>
    Public Function Get_Report_Bulk_Prodsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Bulk_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(Bulk_Packed_Weight) as Bulk_Packed_Weight"
        Sql += ", Sum(Bulk_Net_Amt) as Bulk_Net_Amt"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query

        Sql += " Group by "
        Sql += " Bulk_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' The column names match the aliases of the two sums in Get_Report_Bulk_Prodsum_Query.
    ''' </summary>
    Public Sub Set_Report_Bulk_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bulk_Item_Code", "ItemCode", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)

        MyRep.Add("Bulk_Packed_Weight", "Repacked (Kg)", 100, False, , "Sum", "R")
        MyRep.Add("Bulk_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
    ''' <summary>
    ''' Lists each bulk detail row with its repack date and reference. There is no ORDER BY, so row
    ''' order is whatever the server returns.
    ''' </summary>
    Public Function Get_Report_Bulk_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Bulk_No"
        Sql += ", Rpk_Date"
        Sql += ", Rpk_Ref_No"
        Sql += ", Bulk_Sno"
        Sql += ", Bulk_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Bulk_Packed_Weight"
        Sql += ", Bulk_Cost"
        Sql += ", Batch_Selling"
        Sql += ", Batch_Mrp"
        Sql += ", Bulk_Taxable_Cost"
        Sql += ", Bulk_Net_Amt"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query
        Return Sql
    End Function
    ''' <summary>
    ''' Registers a subset of the columns from Get_Report_Bulk_ProdDtl_Query.
    ''' </summary>
    Public Sub Set_Report_Bulk_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bulk_No", "Bulk_No", 0, True)
        MyRep.Add("Rpk_Date", "Rpk Date", 80, , "dd/MM/yyyy")
        MyRep.Add("Rpk_Ref_No", "Rpk No", 70)

        MyRep.Add("Bulk_Item_Code", "Item Code", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)

        MyRep.Add("Bulk_Packed_Weight", "Repacked (Kg)", 100, False, , "Sum", "R")
        MyRep.Add("Bulk_Cost", "Cost", 80, , "#0.0000", , "R")
        MyRep.Add("Batch_Selling", "Selling", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bulk_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Per-item short/excess summary. Only rows with a non-zero Bulk_Short_Excess are included, so
    ''' the drill-down condition is joined with AND. The status compares total issued quantity with
    ''' total packed weight. For example, 50 issued and 48 packed gives 'Excess', while 52 packed
    ''' gives 'Short'. Equal totals match neither branch and give NULL.
    ''' </summary>
    Public Function Get_Report_Bulk_SEProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Bulk_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(Bulk_Short_Excess) as Bulk_Short_Excess"
        Sql += ", Case when Sum(bulk_qty)>sum(Bulk_packed_weight) then 'Excess' when sum(bulk_qty)<Sum(Bulk_packed_weight) then 'Short' End As  Bulk_Short_Excess_Status"
        Sql += " from " & TmpSqlTable
        Sql += " where Bulk_Short_Excess <> 0"

        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " & Drill_Down_Report_Query

        Sql += " Group by "
        Sql += " Bulk_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Return Sql
    End Function
    ''' <summary>
    ''' Bulk_Short_Excess_Status must match the CASE alias that Get_Report_Bulk_SEProdSum_Query
    ''' produces.
    ''' </summary>
    Public Sub Set_Report_Bulk_SEProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bulk_Item_Code", "ItemCode", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)

        MyRep.Add("Bulk_Short_Excess", "Short/Excess (Kg)", 100, False, , "Sum", "R")
        MyRep.Add("Bulk_Short_Excess_Status", "Status", 100, , , , "R")


        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
    ''' <summary>
    ''' Per-row short/excess detail, limited to non-zero rows. The status is worked out row by row,
    ''' using the same comparison as the summary.
    ''' </summary>
    Public Function Get_Report_Bulk_SEProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Bulk_No"
        Sql += ", Rpk_Date"
        Sql += ", Rpk_Ref_No"
        Sql += ", Bulk_Sno"
        Sql += ", Bulk_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Bulk_Qty"
        Sql += ", Bulk_Bag_Weight"
        Sql += ", Bulk_Packed_Weight"
        Sql += ", Bulk_Balance_Weight"
        Sql += ", Bulk_Short_Excess"
        Sql += ", case when bulk_qty>Bulk_packed_weight then 'Excess' when bulk_qty<Bulk_packed_weight then 'Short' End As Bulk_Short_Excess_Status"
        Sql += ", Bulk_Cost"
        Sql += ", Batch_Selling"
        Sql += ", Batch_Mrp"
        Sql += ", Bulk_Taxable_Cost"
        ' In this output Bulk_Net_Amt is recalculated as short/excess times cost and replaces the
        ' stored amount. For example, 2 × 45 = 90.
        Sql += ", Bulk_Short_Excess * Bulk_Cost as Bulk_Net_Amt"
        Sql += " from " & TmpSqlTable

        Sql += " where Bulk_Short_Excess <> 0"
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " & Drill_Down_Report_Query
        Return Sql
    End Function
    ''' <summary>
    ''' Registers the short/excess detail columns. Bulk_Net_Amt here shows the amount recalculated
    ''' by Get_Report_Bulk_SEProdDtl_Query.
    ''' </summary>
    Public Sub Set_Report_Bulk_SEProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bulk_No", "Bulk_No", 0, True)
        MyRep.Add("Rpk_Date", "Rpk Date", 80, , "dd/MM/yyyy")
        MyRep.Add("Rpk_Ref_No", "Rpk No", 70)

        MyRep.Add("Bulk_Item_Code", "Item Code", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80)
        MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)

        MyRep.Add("Bulk_Qty", "Qty Issued (Kg)", 100, False, , "Sum", "R")
        MyRep.Add("Bulk_Bag_Weight", "Bag Weight (Kg)", 100, False, , "Sum", "R")
        MyRep.Add("Bulk_Packed_Weight", "Packed (Kg)", 100, False, , "Sum", "R")
        MyRep.Add("Bulk_Balance_Weight", "Balance Inhand (Kg)", 100, False, , "Sum", "R")
        MyRep.Add("Bulk_Short_Excess", "Short/Excess (Kg)", 100, False, , "Sum", "R")

        MyRep.Add("Bulk_Short_Excess_Status", "Status", 100, , , , "R")

        MyRep.Add("Bulk_Cost", "Cost", 80, , "#0.0000", , "R")
        MyRep.Add("Batch_Selling", "Selling", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bulk_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
End Module
