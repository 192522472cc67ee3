' Builds the opening-stock report: a menu tree of report choices, a working SQL table of opening
' entries, and SELECT statements with matching column layouts for each report.
' Generate_Report_Nodes_Stock_Opening fills the tree and can serialise it as JSON. The names of
' its seven leaf nodes mirror the seven query and column pairs below.
' Generate_Report_Stock_Opening must run first, because every Get_*_Query reads the table it
' creates, and that table's name comes back through TmpSqlTable. Each query builder writes the
' shared Sql variable and returns it. Each Set_*_Columns registers column keys on a Bp_Report that
' equal the aliases of its paired query.
Imports Newtonsoft.Json
Imports ZendeNo

Module Mod_Webservice_Opening

#Region "Set Report in Treeview format(Json)"
    ''' <summary>
    ''' Adds two root nodes and their report leaves to Tv_RepBar. Only when Json arrives non-empty
    ''' does it overwrite Json with a serialisation of the whole tree and return it; an empty Json
    ''' is returned unchanged, so only the tree is built. Any exception makes the function return
    ''' the exception message in place of the JSON. Nodes are appended without clearing, so a second
    ''' call on the same TreeView adds a second set of roots.
    ''' </summary>
    Public Function Generate_Report_Nodes_Stock_Opening(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim TvNodes As New TreeNode

            With TvNodes
                .Text = "Opening entry Summary"
                ' This Name is the key the Nodes("OpeningSum") lookups below search for, so
                ' renaming it means renaming those lookups too.
                .Name = "OpeningSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TvNodes)

            ' A new instance is needed because a WinForms TreeNode can sit in only one place;
            ' adding the same object again would throw.
            TvNodes = New TreeNode

            With TvNodes
                .Text = "Opening entry Detail"
                .Name = "OpeningDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TvNodes)

            ' The string indexer finds each root by its Name. Nodes.Add(key, text) sets each
            ' child's Name to the key, and the JSON below reports that key as "name".
            With Tv_RepBar
                'Summary
                .Nodes("OpeningSum").Nodes.Add("OpenProdSum", "Product Summary")
                .Nodes("OpeningSum").Nodes.Add("OpenMfrSum", "Mfr Summary")
                .Nodes("OpeningSum").Nodes.Add("OpenBrandSum", "Brand Summary")
                .Nodes("OpeningSum").Nodes.Add("OpenMajorSum", "Major Summary")
                .Nodes("OpeningSum").Nodes.Add("OpenMinorSum", "Minor Summary")
                .Nodes("OpeningSum").Nodes.Add("OpenInterSum", "Inter Summary")

                'Detail
                .Nodes("OpeningDtl").Nodes.Add("OpenProdDtl", "Detail")

                ' ExpandAll runs after every child is added, so all levels show open.
                .ExpandAll()

                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim Str As String = ""
            ' Json works as a request flag: a caller that wants the tree as JSON passes any
            ' non-empty string.
            If Json <> "" Then
                ' Example result: {"data":[{"name":"OpeningSum","text":"Opening entry
                ' Summary","child":[{"name":"OpenProdSum","text":"Product Summary"}, ...]},
                ' {"name":"OpeningDtl","text":"Opening entry
                ' Detail","child":[{"name":"OpenProdDtl","text":"Detail"}]}]}. A ", " goes before
                ' every root except the first.
                For Each mainNode As TreeNode In Tv_RepBar.Nodes
                    If Str <> "" Then Str += ", "
                    Str += "{"
                    Str += """name"":""" + mainNode.Name + """,""text"":""" + mainNode.Text + """"
                    ' GetNodeCount(False) counts only direct children, so a node without any gets
                    ' no "child" key at all rather than an empty array.
                    If mainNode.GetNodeCount(False) > 0 Then
                        Str += ","
                        Str += """child"":["
                        Dim ch As String = Get_TreeNode_Child(mainNode)
                        Str += ch
                        Str += "]"
                    End If
                    Str += "}"
                Next
                Json = "{""data"":[" + Str + "]}"
            End If

            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Recursively serialises the children of ParentNode as comma-separated objects without
    ''' surrounding brackets, which the caller adds. A child with children of its own recurses one
    ''' level deeper, so nesting follows the tree to any depth. A node with no children yields "".
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim Str As String = ""
        For Each childNode As TreeNode In ParentNode.Nodes
            If Str <> "" Then Str += ", "
            Str += "{"
            Str += """name"":""" + childNode.Name + """,""text"":""" + childNode.Text + """"
            If childNode.GetNodeCount(False) > 0 Then
                Str += ","
                Str += """child"":["
                Dim ch As String = Get_TreeNode_Child(childNode)
                Str += ch
                Str += "]"
            End If
            Str += "}"
        Next
        Return Str
    End Function

#End Region

#Region "CurStkReg_S Set"
    ''' <summary>
    ''' Rebuilds the working table from opening-entry headers and details for the date range, joined
    ''' to item, batch and master data. It returns "" on success or the exception message on
    ''' failure. TmpSqlTable is ByRef, so a defaulted name flows back to the caller, who must pass
    ''' it to the Get_*_Query builders. The seven Var_* flags decide which variant columns exist in
    ''' the table, so the same values must go to the ProdDtl query and column methods.
    ''' </summary>
    Public Function Generate_Report_Stock_Opening(ByRef TmpSqlTable As String,
                                                  ByVal FromDt_Value As Date,
                                                  ByVal ToDt_Value As Date,
                                                  ByVal Default_Filter As String,
                                                  ByVal Prop_Multiple_Company_Code As Integer,
                                                  ByVal Var_Brand As Boolean,
                                                  ByVal Var_Style As Boolean,
                                                  ByVal Var_Size As Boolean,
                                                  ByVal Var_Design As Boolean,
                                                  ByVal Var_Colour As Boolean,
                                                  ByVal Var_Gender As Boolean,
                                                  ByVal Var_Material As Boolean)
        Try

            'Check Sql Table name given
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_open"

            ' An empty TmpSqlTable defaults to TmpRep_ plus Till_Name plus _open just above. Any
            ' earlier table of that name is dropped first because SELECT ... INTO fails when its
            ' target already exists.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"
            Sql += " Head.Open_No"
            Sql += ", Head.Open_Ref_No"
            Sql += ", Head.Open_Date"
            Sql += ", Head.User_Id"
            Sql += ", Head.Ctr_Code"
            Sql += ", Item_Code"
            ' For HyperMarket and Apparel installs, a matching variant's Var_Id replaces Item_Id,
            ' and isnull falls back to the item's own Id otherwise. The same business-type test
            ' guards the Var_* columns and the variant join, and the three must stay in step,
            ' because Var_Id exists only when that join is added.
            If (Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel) Then
                Sql += ", isnull(Var_Id, Item_Id) as Item_Id"
            Else
                Sql += ", Item_Id"
            End If
            Sql += ", Item_Name"
            Sql += ", Mfr_Code"
            Sql += ", Mfr_Id"
            Sql += ", Mfr_Name"
            Sql += ", Brand_Code"
            Sql += ", Brand_Id"
            Sql += ", Brand_Name"
            Sql += ", Maj_Code"
            Sql += ", Maj_Id"
            Sql += ", Maj_Name"
            Sql += ", Min_Code"
            Sql += ", Min_Id"
            Sql += ", Min_Name"
            Sql += ", Int_Code"
            Sql += ", Int_Id"
            Sql += ", Int_Name"
            Sql += ", Open_Qty"
            Sql += ", Open_Cost"
            ' The line value is stored once here, e.g. Open_Qty 12 and Open_Cost 2.5 give
            ' Open_Net_Amt 30, and every summary query sums this stored column.
            Sql += ", (Open_Qty * Open_Cost) as Open_Net_Amt"
            Sql += ", Batch_Selling"
            Sql += ", Batch_Mrp"
            If (Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel) Then
                ' isnull turns unmatched variant values into '', so rows without a variant show
                ' blank text rather than null.
                If Var_Brand = True Then Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                If Var_Style = True Then Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                If Var_Design = True Then Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                If Var_Colour = True Then Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                If Var_Size = True Then Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
                If Var_Gender = True Then Sql += ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                If Var_Material = True Then Sql += ", isnull(Var_Material_Name, '') as Var_Material_Name"
            End If
            ' SELECT INTO creates the table with exactly the columns listed above, so a Var_*
            ' column exists only if its flag was True on this call.
            Sql += " into " & TmpSqlTable
            Sql += " from Tran_Open_dtl Dtl"
            Sql += " inner join (Select Open_No, Open_Ref_No, Open_Date, User_Id, Ctr_Code from Tran_Open_Head"
            ' Equal dates use a plain equality test. Otherwise BETWEEN keeps both end dates, so
            ' entries dated on the last day of the range are included.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where Open_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Open_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' The fragment from Get_MCL_Filt, given "and" and the company code, goes inside the
            ' header subquery, so it narrows headers before they meet detail rows.
            Sql += Get_MCL_Filt("and", "Open_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Sql += ") Head on Head.Open_No = Dtl.Open_No"
            ' These inner joins drop any detail row whose item, batch detail or batch cannot be
            ' found. The left joins that follow keep rows whose manufacturer, brand or category is
            ' missing, leaving those columns null.
            Sql += " inner join (Select Item_Code, Item_Id, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter from Mast_Item) Item on Item.Item_Code = Open_Item_Code"
            Sql += " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Pur_Taxable + BatchDtl_Pur_Tax_Amt as BatchDtl_NetCost, BatchDtl_ROI, BatchDtl_Profit from mast_item_batch_dtl) BatchDtl on BatchDtl_Code = Open_BatchDtl_Code"
            Sql += " Inner join (Select Batch_Selling,Batch_Mrp,Batch_Code From Mast_Item_Batch)Batch on Batch_code=Batchdtl_Batch_Code"
            Sql += " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from Mast_Mfr with (nolock)) Mfr on Mfr_Code = Item_Mfr"
            Sql += " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from mast_Brand with (nolock)) Brand on Brand_Code = Item_Brand"
            Sql += " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major with (nolock)) Major on Maj_Code = Item_Cat_Major"
            Sql += " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor with (nolock)) Minor on Min_Code = Item_Cat_Minor"
            Sql += " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter with (nolock)) Inter on Int_Code = Item_Cat_Inter"
            If (Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel) Then
                ' Variants are matched through the batch code of the batch detail, not through the
                ' item code.
                Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = BatchDtl_Batch_Code"
            End If
            ' Default_Filter is wrapped in brackets and applied to the joined rows, so it can
            ' refer to any column from the joins above.
            If Default_Filter <> "" Then Sql += " Where (" + Default_Filter + ")"
            ' The statement returns no rows; its result lives only in the working table that the
            ' query builders read.
            Con.Execute(Sql)

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Product summary with one row per detail line, not grouped, narrowed by the drill-down
    ''' condition when one is given. Every builder here writes the shared Sql variable and returns
    ''' it, so the caller must keep the returned string before calling another builder.
    ''' </summary>
    Public Function Get_Report_Stock_Opening_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer,
                                                        ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Open_Qty"
        Sql += ", Open_Net_Amt"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query

        Return Sql
    End Function

    ''' <summary>
    ''' Column keys must equal the ProdSum query's aliases. Json is a flag here too: only a
    ''' non-empty value is replaced with the exported column definition, and an empty one stays
    ''' empty.
    ''' </summary>
    Public Sub Set_Report_Stock_Opening_ProdSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Net_Amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Groups the working table by manufacturer, summing quantity and amount under the original
    ''' names Open_Qty and Open_Net_Amt so the same column keys fit. Items without a manufacturer
    ''' get nulls from the left join and fall into one group with null code, id and name.
    ''' </summary>
    Public Function Get_Report_Stock_Opening_Mfr_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer,
                                                        ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"
        Sql += ", sum(Open_Qty) Open_Qty"
        Sql += ", sum(Open_Net_Amt) Open_Net_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " Group by"
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Keys mirror the Mfr query aliases, including the two summed columns.
    ''' </summary>
    Public Sub Set_Report_Stock_Opening_Mfr_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Mfr_Id", "Mfr Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Mfr_Name", "Mfr Name", 400, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Net_Amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' Same grouping over major category: e.g. two rows of one major with quantities 5 and 7 and
    ''' amounts 50 and 70 become one row with Open_Qty 12 and Open_Net_Amt 120.
    ''' </summary>
    Public Function Get_Report_Stock_Opening_Major_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer,
                                                        ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        Sql += ", sum(Open_Qty) Open_Qty"
        Sql += ", sum(Open_Net_Amt) Open_Net_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " Group by"
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"

        Return Sql
    End Function
    ''' <summary>
    ''' Keys mirror the Major query aliases, so renaming an alias there means renaming its key here.
    ''' </summary>
    Public Sub Set_Report_Stock_Opening_Major_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Net_Amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Groups by the item's brand from Mast_Brand, not by the variant column Var_Brand_Name.
    ''' </summary>
    Public Function Get_Report_Stock_Opening_Brand_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer,
                                                        ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"
        Sql += ", sum(Open_Qty) Open_Qty"
        Sql += ", sum(Open_Net_Amt) Open_Net_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " Group by"
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"

        Return Sql
    End Function
    ''' <summary>
    ''' Keys Brand_Code, Brand_Id, Brand_Name, Open_Qty and Open_Net_Amt must stay equal to the
    ''' Brand query's aliases.
    ''' </summary>
    Public Sub Set_Report_Stock_Opening_Brand_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Brand_Id", "Brand Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Brand_Name", "Brand Name", 400, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Qty", "Open_Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Net_Amt", "Open_Net_Amt", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Minor category grouping, built the same way as the major one; items without a minor category
    ''' group under nulls.
    ''' </summary>
    Public Function Get_Report_Stock_Opening_Minor_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer,
                                                        ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Min_Code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"
        Sql += ", sum(Open_Qty) Open_Qty"
        Sql += ", sum(Open_Net_Amt) Open_Net_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " Group by"
        Sql += " Min_Code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"

        Return Sql
    End Function
    ''' <summary>
    ''' Keys mirror the Minor query aliases.
    ''' </summary>
    Public Sub Set_Report_Stock_Opening_Minor_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Net_Amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Inter category grouping; Int_Code, Int_Id and Int_Name come from a left join, so items
    ''' without one group under nulls.
    ''' </summary>
    Public Function Get_Report_Stock_Opening_Inter_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer,
                                                        ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"
        Sql += ", sum(Open_Qty) Open_Qty"
        Sql += ", sum(Open_Net_Amt) Open_Net_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " Group by"
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"

        Return Sql
    End Function
    ''' <summary>
    ''' Keys mirror the Inter query aliases.
    ''' </summary>
    Public Sub Set_Report_Stock_Opening_Inter_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Int_Id", "Inter Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Int_Name", "Inter Name", 400, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Net_Amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub



    ''' <summary>
    ''' Detail listing with one row per opening detail line. The Var_* flags, checked under the same
    ''' business-type test, must match those given to Generate_Report_Stock_Opening, because
    ''' selecting a Var_* column the working table was built without makes the query fail.
    ''' </summary>
    Public Function Get_Report_Stock_Opening_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer,
                                                           ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        Sql = "Select "
        Sql += " Open_No"
        Sql += ", Open_Ref_No"
        Sql += ", Open_Date"
        Sql += ", Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' Variant columns come in the same order here as in the table build and in the ProdDtl
        ' column layout.
        If (Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel) Then
            If Var_Brand = True Then Sql += ", Var_Brand_Name"
            If Var_Style = True Then Sql += ", Var_Style_Name"
            If Var_Design = True Then Sql += ", Var_Design_Code"
            If Var_Colour = True Then Sql += ", Var_Colour_Name"
            If Var_Size = True Then Sql += ", Var_Size_Name"
            If Var_Gender = True Then Sql += ", Var_Gender_Name"
            If Var_Material = True Then Sql += ", Var_Material_Name"
        End If
        Sql += ", Open_Qty"
        Sql += ", Open_Cost"
        Sql += ", Batch_Selling"
        Sql += ", Batch_Mrp"
        Sql += ", Open_Net_Amt"
        Sql += ", User_Id"
        Sql += ", Ctr_Code"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query

        Return Sql
    End Function

    ''' <summary>
    ''' The variant columns are added under the same business-type test and flags as the ProdDtl
    ''' query, so each registered variant key has a selected column to bind to.
    ''' </summary>
    Public Sub Set_Report_Stock_Opening_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)

        MyRep.Add("Open_No", "Open_No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        ' Open_Date is given the date pattern dd/MM/yyyy, day first.
        MyRep.Add("Open_Date", "Open Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Ref_No", "Open No", 70, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Product Name", 400, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)

        If (Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel) Then
            If Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            If Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            If Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            If Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            If Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            If Var_Gender = True Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            If Var_Material = True Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        End If

        MyRep.Add("Open_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' Open_Cost is formatted to four decimals, while Selling, Mrp and Amount use two.
        MyRep.Add("Open_Cost", "NetCost", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Batch_Selling", "Selling", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Batch_Mrp", "Mrp", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Open_Net_Amt", "Amount", 150, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
#End Region

End Module
