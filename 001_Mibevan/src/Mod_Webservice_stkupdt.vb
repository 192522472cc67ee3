' Builds a stock-update report in three stages that share the module-level `Sql` and `Con`. First,
' `Generate_Report_Nodes_Stock_Update` fills a tree with the report's sections and can serialize
' it to JSON. Next, `Generate_Report_Stock_Update` drops and recreates a temporary SQL table with
' a single SELECT INTO over stock-update heads and lines, joined to item, batch, cost and optional
' variant or distributor data. Finally, `Get_Report_Stock_Update_ProdDtl_Query` reads that table
' and `Set_Report_Stock_Update_ProdDtl_Columns` lays out the matching columns. The table must be
' built before it is queried, and all three later calls need the same `Var_` flags so that each
' selected column exists.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Module Mod_Webservice_stkupdt
#Region "Json Report Table Node"
    ''' <summary>
    ''' Adds a "StockUpdateDtl" root with one "StkUpdtProdDtl" child to the tree. `Json` works as a
    ''' flag: only when it is non-empty on entry is it replaced by a `{"data":[...]}` document. The
    ''' return value is `Json` (unchanged if it was empty), or the exception message on failure.
    ''' </summary>
    Public Function Generate_Report_Nodes_Stock_Update(ByRef Tv_RepBar As Windows.Forms.TreeView, ByRef Json As String) As String
        Try
            Dim Node As Windows.Forms.TreeNode

            Node = New Windows.Forms.TreeNode
            With Node
                .Text = "StockUpdate entry Detail"
                .Name = "StockUpdateDtl"
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Node)


            With Tv_RepBar
                ' The string indexer finds the root by the `Name` set above. If the tree already
                ' had a node with that key, the first match receives the child.
                .Nodes("StockUpdateDtl").Nodes.Add("StkUpdtProdDtl", "Detail")

                .ExpandAll()
                .Font = New Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim Json_Data As String = ""
            ' Every root node in `Tv_RepBar` is serialized, including any added before this call.
            ' For a tree holding only these nodes the result is
            ' `{"data":[{"name":"StockUpdateDtl","text":"StockUpdate entry
            ' Detail","child":[{"name":"StkUpdtProdDtl","text":"Detail"}]}]}`.
            If Json <> "" Then
                For Each Treenode As Windows.Forms.TreeNode In Tv_RepBar.Nodes
                    ' The separator goes before every object except the first, so the list has no
                    ' leading or trailing comma.
                    If Json_Data <> "" Then Json_Data += ", "
                    Json_Data += "{"
                    Json_Data += """name"":""" & Treenode.Name & """,""text"":""" & Treenode.Text & """"
                    ' The "child" key appears only for nodes with direct children, so leaf objects
                    ' carry just name and text.
                    If Treenode.GetNodeCount(False) > 0 Then
                        Json_Data += ","
                        Json_Data += """child"":["
                        Dim json_child As String = Get_TreeNode_Child(Treenode)
                        Json_Data += json_child
                        Json_Data += "]"
                    End If
                    Json_Data += "}"
                Next
                Json = "{""data"":[" + Json_Data + "]}"

            End If

            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Serializes the children of `ParentNode` depth-first, recursing into each child that has
    ''' children of its own. It returns the comma-joined objects without the enclosing brackets,
    ''' which the caller adds. A node with no children yields an empty string.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As Windows.Forms.TreeNode) As String
        Dim Json_Data As String = ""
        For Each Treenode As Windows.Forms.TreeNode In ParentNode.Nodes
            If Json_Data <> "" Then Json_Data += ", "
            Json_Data += "{"
            Json_Data += """name"":""" & Treenode.Name & """,""text"":""" & Treenode.Text & """"
            If Treenode.GetNodeCount(False) > 0 Then
                Json_Data += ","
                Json_Data += """child"":["
                Dim json_child As String = Get_TreeNode_Child(Treenode)
                Json_Data += json_child
                Json_Data += "]"
            End If
            Json_Data += "}"
        Next
        Return Json_Data
    End Function

#End Region

#Region "Temp Sql Wagro Info"
    ''' <summary>
    ''' Builds `TmpSqlTable` with one row per grouped update line. Returns an empty string on
    ''' success and the exception message on failure. `TmpSqlTable` is passed ByRef, so a caller who
    ''' passes an empty name gets back the generated name to use in the later query.
    ''' </summary>
    Public Function Generate_Report_Stock_Update(ByRef TmpSqlTable As String, _
                                                 ByVal FromDt_Value As Date, _
                                                 ByVal ToDt_Value As Date, _
                                                 ByVal Default_Filter As String, _
                                                 ByVal Prop_Multiple_Company_Code As Integer, _
                                                 ByVal Var_Brand As Boolean, _
                                                 ByVal Var_Style As Boolean, _
                                                 ByVal Var_Size As Boolean, _
                                                 ByVal Var_Design As Boolean, _
                                                 ByVal Var_Colour As Boolean, _
                                                 ByVal Var_Gender As Boolean, _
                                                 ByVal Var_Material As Boolean)
        Try

            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_StkUpdt"
            ' The old table is dropped first because SELECT INTO fails when the target table
            ' already exists.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            'Markings
            Sql = "Select"
            ' Real-time heads keep their own number. For other heads the column takes the flag
            ' value itself, so their lines group together across heads that share the other
            ' grouped columns. `HeadMax` is joined on the same `StkUpdt_No`, so its `Ref_No`
            ' equals the head's.
            Sql += " Case when Head.StkUpdt_RealTimeUpdt=1 then Head.StkUpdt_No else StkUpdt_RealTimeUpdt end StkUpdt_No"
            Sql += ", Case when Head.StkUpdt_RealTimeUpdt=1 then Head.StkUpdt_Ref_No else HeadMax.StkUpdt_Ref_No end StkUpdt_Ref_No"
            Sql += ", StkUpdt_Date"
            Sql += ", User_Id"
            Sql += ", Ctr_Code"
            Sql += ", StkUpdt_Item_Code as Item_Code"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or _
                Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' For hypermarket and apparel installs the variant id is preferred. When the
                ' variant left join finds no match, it falls back to the item id.
                Sql += ", isnull(Var_Id, Item_Id) as Item_Id"
            Else
                Sql += ", Item_Id"
            End If
            Sql += ", Item_Name"
            ' Physical stock is summed over the grouped lines, system stock takes the maximum, and
            ' the adjustment is their difference. Example: lines with physical 4 and 6 and system
            ' stock 8 give 10, 8 and an adjustment of 2.
            Sql += ", Sum(StkUpdt_Phy_Stock) as StkUpdt_Phy_Stock"
            Sql += ", max(StkUpdt_Cur_Stock) as StkUpdt_Cur_Stock"
            Sql += ", Sum(StkUpdt_Phy_Stock)-max(StkUpdt_Cur_Stock) as Adjusted_Stock"
            Sql += ", StkUpdt_Batch_Code"
            Sql += ", isnull(Batch_Selling, 0) as Batch_Selling"
            Sql += ", isnull(Batch_MRP, 0) as Batch_MRP"
            Sql += ", Max(Cost_Price) as Cost_Price"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or _
                Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' Each variant column added here must also be added in the same conditions in the
                ' GROUP BY below. Otherwise SQL Server rejects the statement because the column is
                ' neither grouped nor aggregated.
                If Var_Brand Then Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                If Var_Style Then Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                If Var_Design Then Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                If Var_Colour Then Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                If Var_Size Then Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
                If Var_Gender Then Sql += ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                If Var_Material Then Sql += ", isnull(Var_Material_Name, '') as Var_Material_Name"
            End If
            ' The text is 'No' for real-time heads and 'Yes' otherwise, and the same expression is
            ' repeated in the GROUP BY.
            Sql += ", Case when Head.StkUpdt_RealTimeUpdt=1 then 'No' else 'Yes' end Is_BatchUpdate"
            Sql += " into " & TmpSqlTable
            Sql += " from Tran_Stkupdt_Head Head with (nolock)"
            Sql += " inner join Tran_Stkupdt_Dtl Dtl with (nolock) on Dtl.StkUpdt_No = Head.StkUpdt_No"
            ' The derived `HeadMax` restricts heads to the date range and company before the main
            ' join. The outer WHERE repeats the date filter on the joined rows.
            Sql += " inner join (Select StkUpdt_No, StkUpdt_Ref_No from Tran_Stkupdt_Head with (nolock)"
            ' Equal dates produce an equality test, otherwise an inclusive BETWEEN. Both dates are
            ' rendered through `Sql_Date_Text`.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where Stkupdt_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Stkupdt_date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            Sql += Get_MCL_Filt("and", "Stkupdt_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Sql += ") HeadMax on HeadMax.StkUpdt_No = Head.StkUpdt_No"
            Sql += " inner join (Select Item_Code, Item_Id, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter from Mast_Item) Item on Item.Item_Code = StkUpdt_Item_Code"
            Sql += " left outer join (Select Batch_Code, Batch_Cur_Stock, Batch_Selling, Batch_Mrp from mast_item_batch with (nolock)) Batch on Batch_Code = StkUpdt_Batch_Code"
            ' This is an inner join, so lines whose batch has no row in `mast_item_batch_dtl` drop
            ' out of the report. `Cost_Price` is the largest purchase taxable value for each
            ' batch.
            Sql += " Inner join (select max(batchdtl_pur_taxable) As Cost_Price,batchdtl_batch_code from masT_item_batch_dtl "
            Sql += " group by batchdtl_batch_code)Batch_dtl on Batchdtl_Batch_code=stkupdt_Batch_code"

            Sql += " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from Mast_Mfr with (nolock)) Mfr on Mfr_Code = Item_Mfr"
            Sql += " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from mast_Brand with (nolock)) Brand on Brand_Code = Item_Brand"
            Sql += " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major with (nolock)) Major on Maj_Code = Item_Cat_Major"
            Sql += " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor with (nolock)) Minor on Min_Code = Item_Cat_Minor"
            Sql += " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter with (nolock)) Inter on Int_Code = Item_Cat_Inter"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or _
                Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' Variants are matched on `Var_BatchSum_Code` against the batch code, which
                ' supplies the optional variant columns and `Var_Id`.
                Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = Batch_Code"
            End If
            ' The distributor tables are joined only when `Default_Filter` mentions `Dist_code`,
            ' compared case-insensitively, so such a filter can refer to distributor columns.
            If Default_Filter.ToUpper.Contains("Dist_code".ToUpper) Then
                Sql += " Left outer join (select distitem_dist_code,Distitem_item_code from mast_dist_item_dtl) dist on distitem_item_code=Item.item_code"
                Sql += " left outer join (select dist_code,Dist_id,Dist_Name from mast_distributor) Distributor on Dist_code=Distitem_dist_code"
            End If

            If FromDt_Value <> ToDt_Value Then
                Sql += " where Stkupdt_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Stkupdt_date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If

            ' The company filter is qualified with `Head.` here, while the derived query above
            ' uses the bare column of its own table.
            Sql += Get_MCL_Filt("and", "Head.Stkupdt_Comp", Prop_Multiple_Company_Code, "", 0, False)

            ' `Default_Filter` is appended verbatim inside parentheses after the date and company
            ' conditions.
            If Default_Filter <> "" Then
                Sql += " and (" & Default_Filter & ") "
            End If
            ' The GROUP BY repeats the SELECT expressions textually, including both CASE
            ' expressions. `StkUpdt_Item_Code` appears here because the SELECT exposes it under
            ' the alias `Item_Code`.
            Sql += " Group by Case when Head.StkUpdt_RealTimeUpdt=1 then Head.StkUpdt_No else StkUpdt_RealTimeUpdt end"
            Sql += ", Case when Head.StkUpdt_RealTimeUpdt=1 then Head.StkUpdt_Ref_No else HeadMax.StkUpdt_Ref_No end"
            Sql += ", StkUpdt_Date"
            Sql += ", User_Id"
            Sql += ", Ctr_Code"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or _
                Installed_Business_Type = Relax_Business_Type.Apparel Then
                Sql += ", isnull(Var_Id,Item_Id)"
            Else
                Sql += ", Item_Id"
            End If
            Sql += ", Item_Name"
            Sql += ", StkUpdt_Item_Code"
            Sql += ", StkUpdt_Batch_Code"
            Sql += ", isnull(Batch_Selling, 0)"
            Sql += ", isnull(Batch_MRP, 0)"
            Sql += ", Case when Head.StkUpdt_RealTimeUpdt=1 then 'No' else 'Yes' end"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or _
                Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then Sql += ", isnull(Var_Brand_Name, '')"
                If Var_Style Then Sql += ", isnull(Var_Style_Name, '')"
                If Var_Design Then Sql += ", isnull(Var_Design_Code, '')"
                If Var_Colour Then Sql += ", isnull(Var_Colour_Name, '')"
                If Var_Size Then Sql += ", isnull(Var_Size_Name, '')"
                If Var_Gender Then Sql += ", isnull(Var_Gender_Name, '')"
                If Var_Material Then Sql += ", isnull(Var_Material_Name, '')"
            End If
            ' `Con.Execute` both creates and fills the table. Any error, such as a mismatch
            ' between the SELECT and GROUP BY, is caught and returned as text.
            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#End Region

#Region "Front Sql Info"
    ''' <summary>
    ''' Returns a SELECT over the temporary table and also leaves it in the shared `Sql`. The
    ''' variant flags should be a subset of those used to build the table, since unselected variant
    ''' columns do not exist there.
    ''' </summary>
    Public Function Get_Report_Stock_Update_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, _
                                                       ByVal Var_Brand As Boolean, _
                                                       ByVal Var_Style As Boolean, _
                                                       ByVal Var_Size As Boolean, _
                                                       ByVal Var_Design As Boolean, _
                                                       ByVal Var_Colour As Boolean, _
                                                       ByVal Var_Gender As Boolean, _
                                                       ByVal Var_Material As Boolean)
        Sql = "Select "
        Sql += " StkUpdt_No"
        Sql += ", StkUpdt_Ref_No"
        Sql += ", StkUpdt_Date"
        Sql += ", Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or _
            Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand Then Sql += ", Var_Brand_Name"
            If Var_Style Then Sql += ", Var_Style_Name"
            If Var_Design Then Sql += ", Var_Design_Code"
            If Var_Colour Then Sql += ", Var_Colour_Name"
            If Var_Size Then Sql += ", Var_Size_Name"
            If Var_Gender Then Sql += ", Var_Gender_Name"
            If Var_Material Then Sql += ", Var_Material_Name"
        End If
        Sql += ", StkUpdt_Phy_Stock"
        Sql += ", StkUpdt_Cur_Stock"
        Sql += ", Adjusted_Stock"
        Sql += ", StkUpdt_Batch_Code"
        Sql += ", Batch_Selling"
        Sql += ", Batch_MRP"
        Sql += ", Cost_Price"
        Sql += ", Is_BatchUpdate"
        Sql += ", User_Id"
        Sql += ", Ctr_Code"
        Sql += " from " & TmpSqlTable
        ' When non-empty, the drill-down condition becomes the whole WHERE clause, appended
        ' unchanged.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
        End If
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the report columns in display order, using keys that match the aliases in the
    ''' temporary table. The variant columns follow the same business-type and flag conditions as
    ''' the query.
    ''' </summary>
    Public Sub Set_Report_Stock_Update_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, _
                                                       ByVal Var_Brand As Boolean, _
                                                       ByVal Var_Style As Boolean, _
                                                       ByVal Var_Size As Boolean, _
                                                       ByVal Var_Design As Boolean, _
                                                       ByVal Var_Colour As Boolean, _
                                                       ByVal Var_Gender As Boolean, _
                                                       ByVal Var_Material As Boolean)
        ' This column and `Item_Code` get width 0 with True, unlike the visible columns. The
        ' number keys stay in the report alongside the displayed reference and id.
        MyRep.Add("StkUpdt_No", "StkUpdt_No", 0, True)

        MyRep.Add("StkUpdt_Date", "StkUpdt Date", 80, False, "dd/MM/yyyy", , "L")
        MyRep.Add("StkUpdt_Ref_No", "StkUpdt No", 70, False, , , "L")
        MyRep.Add("Item_Code", "Item Code", 0, True, , , "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, , , "L")
        MyRep.Add("Item_Name", "Product Name", 400, False, , , "L", True)
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or _
            Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, , , "L")
            If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, , , "L")
            If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, , , "L")
            If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, , , "L")
            If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, , , "L")
            If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, , , "L")
            If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, , , "L")
        End If
     
        ' Stock columns take "R", text columns "L" and the batch flag "C". Price columns also get
        ' a four-decimal pattern.
        MyRep.Add("StkUpdt_Phy_Stock", "Physical Stock", 100, False, , , "R")
        MyRep.Add("StkUpdt_Cur_Stock", "System Stock", 100, False, , , "R")
        MyRep.Add("Adjusted_Stock", "Adjusted Stock", 100, False, , , "R")
        MyRep.Add("StkUpdt_Batch_Code", "Batch_Code", 100, True, , , "R")
        MyRep.Add("Batch_Selling", "Selling", 100, False, "#0.0000", , "R")
        MyRep.Add("Batch_MRP", "Mrp", 100, False, "#0.0000", , "R")
        MyRep.Add("Cost_Price", "Cost", 100, False, "#0.0000", , "R")
        MyRep.Add("Is_BatchUpdate", "Batch Update", 70, False, , , "C")
        MyRep.Add("User_Id", "User", 70, False, , , "L")
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", , "L")

        ' As with the tree, a non-empty `Json` on entry is a request: it is overwritten with the
        ' report's own column export.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
#End Region

End Module
