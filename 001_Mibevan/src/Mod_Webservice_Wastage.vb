' Builds the stock wastage reports: a tree of report choices, a per-run SQL table of wastage
' lines, and, for each report, a query over that table plus its column layout.
' Generate_Report_Stock_Wastage must run first, because every Get_..._Query reads from the table
' name it is given, and that table only exists after the build step has created it. Each child
' node key in the tree, such as WastMfrSum, ends with the same suffix as one query builder and one
' column setter, such as MfrSum. The query builders overwrite and return the shared Sql variable.
' The variant flags and business type checks must agree across the table build, the detail query
' and the detail columns, so that every selected column exists.
Imports ZendeNo
Module Mod_Webservice_Wastage

#Region "Treeview"

    ''' <summary>
    ''' Adds two bold root nodes with fixed keys, hangs the report choices under them, and returns
    ''' the tree as JSON. A non-empty Json acts only as a request flag: its incoming text is
    ''' discarded and replaced. An empty Json comes back empty, and on any exception the exception
    ''' message is returned in place of JSON, so the same return value carries both outcomes.
    ''' </summary>
    Public Function Generate_Report_Nodes_Stock_Wastage(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            ' Set Report Books
            Dim TmpNode As New TreeNode
            With TmpNode
                .Text = "Wastage Summary"
                .Name = "WastageSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TmpNode)

            TmpNode = New TreeNode
            With TmpNode
                .Text = "Wastage Detail"
                .Name = "WastageDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TmpNode)

            ' Nodes("WastageSum") looks up a node by the Name key set above. Calling this twice on
            ' the same tree adds duplicate roots, and the children go only under the first node
            ' with that key.
            With Tv_RepBar
                ' Add Report Books Child Nodes
                .Nodes("WastageSum").Nodes.Add("WastProdSum", "Product Summary")
                .Nodes("WastageSum").Nodes.Add("WastMfrSum", "Mfr Summary")
                .Nodes("WastageSum").Nodes.Add("WastBrandSum", "Brand Summary")
                .Nodes("WastageSum").Nodes.Add("WastMajorSum", "Major Summary")
                .Nodes("WastageSum").Nodes.Add("WastMinorSum", "Minor Summary")
                .Nodes("WastageSum").Nodes.Add("WastInterSum", "Inter Summary")
                .Nodes("WastageDtl").Nodes.Add("WastProdDtl", "Detail")

                ' Tree View Settings
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            ' Tree Nodes 2 Json
            Dim Tv_RepBar_Json As String = ""
            If Json <> "" Then
                For Each MyTreeNode As TreeNode In Tv_RepBar.Nodes
                    If Tv_RepBar_Json <> "" Then Tv_RepBar_Json += ", "
                    Tv_RepBar_Json += "{"
                    Tv_RepBar_Json += """name"":""" & MyTreeNode.Name & """,""text"":""" & MyTreeNode.Text & """"
                    ' GetNodeCount(False) counts direct children only. Deeper levels are reached
                    ' through the recursion in Get_TreeNode_Child, not through this count.
                    If MyTreeNode.GetNodeCount(False) > 0 Then
                        Tv_RepBar_Json += ","

                        Tv_RepBar_Json += """child"":["
                        Dim TmpParentText As String = Get_TreeNode_Child(MyTreeNode)
                        Tv_RepBar_Json += TmpParentText
                        Tv_RepBar_Json += "]"
                    End If
                    Tv_RepBar_Json += "}"
                Next


                ' Wraps the objects in a data array. For this tree the result starts
                ' {"data":[{"name":"WastageSum","text":"Wastage
                ' Summary","child":[{"name":"WastProdSum","text":"Product Summary"}, ...]},
                ' {"name":"WastageDtl",...}]}.
                Json = "{""data"":[" & Tv_RepBar_Json & "]}"
            End If

            Generate_Report_Nodes_Stock_Wastage = Json

        Catch ex As Exception
            Generate_Report_Nodes_Stock_Wastage = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the comma-joined JSON objects for the children of ParentNode, without the
    ''' surrounding brackets, so the caller can place them inside its own child array. A node with
    ''' no children yields an empty string. Names and texts are inserted exactly as they stand.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        ' Call this function from Generate_Report_Nodes_Stock_Wastage() function
        ' This function calls it self to find the child node
        Dim TmpText As String = ""
        For Each MyTreeNode As TreeNode In ParentNode.Nodes
            If TmpText <> "" Then TmpText += ", "
            TmpText += "{"
            TmpText += """name"":""" & MyTreeNode.Name & """,""text"":""" & MyTreeNode.Text & """"
            ' Recurses only when a child has children of its own, so leaf objects never get a
            ' child key. The depth of the recursion follows the depth of the tree.
            If MyTreeNode.GetNodeCount(False) > 0 Then
                TmpText += ","
                TmpText += """child"":["
                Dim Child_TmpParentText As String = Get_TreeNode_Child(MyTreeNode)
                TmpText += Child_TmpParentText
                TmpText += "]"
            End If
            TmpText += "}"
        Next
        Return TmpText
    End Function

#End Region

#Region "Build Temp Table"

    ''' <summary>
    ''' Creates a fresh SQL table holding one row per wastage detail line in the date range, joined
    ''' to its header, item, batch prices and optional master names. It returns "" on success or the
    ''' exception message on failure. TmpSqlTable is passed ByRef, so when the caller passes an
    ''' empty name it receives the default name that was used.
    ''' </summary>
    Public Function Generate_Report_Stock_Wastage(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, _
                                      ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        Try
            ' Prepare temp table
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_Was"
            ' SELECT ... INTO fails if the target table already exists, so any earlier table with
            ' this name is dropped first. The check only matches user tables, because of Type =
            ' 'U'.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            ' Fill temp table
            Sql = "Select"
            Sql += " Head.Wast_No"
            Sql += ", Head.Wast_Ref_No"
            Sql += ", Head.Wast_Date"
            Sql += ", Head.User_Id"
            Sql += ", Head.Ctr_Code"
            Sql += ", Item_Code"
            ' For HyperMarket and Apparel, the variant id replaces the item id whenever the Var
            ' join below finds a match. Lines with no variant fall back to Item_Id through isnull.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                Sql += ", isnull(Var_Id, Item_Id) as Item_Id"
            Else
                Sql += ", Item_Id"
            End If
            Sql += ", Item_Name"
            Sql += ", Batch_Selling"
            Sql += ", Batch_Mrp"
            ' Derives a unit cost from the line totals. For example, a Wast_Net_Amt of -120 with a
            ' Wast_Qty of 12 gives a Cost_Price of 10, while a positive net amount gives a
            ' negative cost.
            Sql += ", (Wast_Net_Amt*-1)/(wast_Qty) As Cost_Price"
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
            Sql += ", Wast_Qty"
            Sql += ", Wast_Net_Amt"
            ' These variant columns exist in the table only when both the business type check and
            ' the matching flag hold. The detail query and columns must be built with the same
            ' flags, or they select columns the table lacks. Each name uses isnull, so an
            ' unmatched variant gives '' rather than null.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                If Var_Style Then Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                If Var_Design Then Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                If Var_Colour Then Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                If Var_Size Then Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
                If Var_Gender Then Sql += ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                If Var_Material Then Sql += ", isnull(Var_Material_Name, '') as Var_Material_Name"
            End If
            Sql += " into " & TmpSqlTable
            Sql += " from Tran_Wastage_dtl Dtl"
            ' Headers are filtered inside the subquery, before the join, so only detail lines
            ' whose header falls in the date range and company filter survive.
            Sql += " inner join (Select Wast_No, Wast_Ref_No, Wast_Date, User_Id, Ctr_Code from Tran_Wastage_Head"
            ' Equal dates use =, and differing dates use an inclusive BETWEEN. For example, dates
            ' from the 1st to the 3rd include wastage dated on both the 1st and the 3rd.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where Wast_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Wast_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' The text from Get_MCL_Filt is appended directly after the date condition, still
            ' inside the Head subquery, so it can only narrow the headers.
            Sql += Get_MCL_Filt("and", "Wast_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Sql += ") Head on Head.Wast_No = Dtl.Wast_No"

            ' An inner join, so a wastage line whose Wast_Item_Code has no Mast_Item row is left
            ' out of the table.
            Sql += " inner join (Select Item_Code, Item_Id, Item_Name, Item_Mfr, Item_Brand,"
            Sql += " Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter from Mast_Item) Item on Item.Item_Code = Wast_Item_Code"

            ' Batch prices come from the current and audit batch tables combined by UNION ALL. A
            ' line whose batch code is in neither table is dropped, and a code present in both
            ' yields one row for each match.
            Sql += " Inner join (Select batch_code,Batch_selling,Batch_Mrp From Mast_Item_Batch With (nolock) "
            Sql += " Union All"
            Sql += " Select batch_code,Batch_selling,Batch_Mrp From Audit_Mast_Item_Batch With (nolock)"
            Sql += " )Batch on Batch_code=Wast_Batch_code "

            ' Left outer joins keep the line when the manufacturer, brand or category is missing,
            ' leaving those columns null. In the grouped summaries, such lines fall into a single
            ' group with a null code.
            Sql += " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from Mast_Mfr with (nolock)) Mfr on Mfr_Code = Item_Mfr"
            Sql += " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from mast_Brand with (nolock)) Brand on Brand_Code = Item_Brand"
            Sql += " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major with (nolock)) Major on Maj_Code = Item_Cat_Major"
            Sql += " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor with (nolock)) Minor on Min_Code = Item_Cat_Minor"
            Sql += " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter with (nolock)) Inter on Int_Code = Item_Cat_Inter"
            ' This join is added under the same business type condition as the variant columns
            ' above, which read its aliases. It matches on the batch code, not the item code.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name,"
                Sql += " Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name,"
                Sql += " Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = Wast_Batch_Code"
            End If
            ' Default_Filter is applied after every join, wrapped in parentheses, so it may refer
            ' to any joined column. An empty filter keeps every row.
            If Default_Filter <> "" Then Sql += " Where (" & Default_Filter & ")"
            Con.Execute(Sql)

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

#End Region

#Region "Product Summary Report"

    ''' <summary>
    ''' Lists wastage lines straight from the table without grouping, so each detail line is a
    ''' separate row. When a drill-down condition is given, it is appended as the WHERE clause.
    ''' </summary>
    Public Function Get_Report_Stock_Wastage_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Wast_Qty"
        Sql += ", Wast_Net_Amt"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query
        Return Sql

    End Function

    ''' <summary>
    ''' Column names passed to MyRep.Add match the aliases that the ProdSum query selects. When Json
    ''' is non-empty, it is replaced with the column definitions exported by MyRep.
    ''' </summary>
    Public Sub Set_Report_Stock_Wastage_ProdSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Wast_Qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Net_Amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

#End Region

#Region "Mfr Summary Report"

    ''' <summary>
    ''' Totals quantity and amount per manufacturer. Grouping on code, id and name together makes
    ''' each distinct combination one row.
    ''' </summary>
    Public Function Get_Report_Stock_Wastage_MfrSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"
        Sql += ", sum(Wast_Qty) Wast_Qty"
        Sql += ", sum(Wast_Net_Amt) Wast_Net_Amt"
        Sql += " from " & TmpSqlTable

        ' Every non-aggregated column in the select list must appear here, or SQL Server rejects
        ' the query.
        Sql += " Group by"
        Sql += " Mfr_Code"
        Sql += ", Mfr_Id"
        Sql += ", Mfr_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' The Mfr_Code column is added with width 0 and the fourth argument True, unlike the visible
    ''' Id and Name columns. The Qty and Amount columns use "Sum".
    ''' </summary>
    Public Sub Set_Report_Stock_Wastage_MfrSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Mfr_Id", "Mfr Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Mfr_Name", "Mfr Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Net_Amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

#End Region

#Region "Brand Summary Report"

    ''' <summary>
    ''' Totals quantity and amount per brand, grouping on the brand's code, id and name in the same
    ''' way as the manufacturer summary.
    ''' </summary>
    Public Function Get_Report_Stock_Wastage_BrandSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"
        Sql += ", sum(Wast_Qty) Wast_Qty"
        Sql += ", sum(Wast_Net_Amt) Wast_Net_Amt"
        Sql += " from " & TmpSqlTable

        Sql += " Group by"
        Sql += " Brand_Code"
        Sql += ", Brand_Id"
        Sql += ", Brand_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Unlike the other summaries, the Qty and Amount headers here repeat the raw column names.
    ''' </summary>
    Public Sub Set_Report_Stock_Wastage_BrandSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Brand_Id", "Brand Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Brand_Name", "Brand Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Qty", "Wast_Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Net_Amt", "Wast_Net_Amt", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

#End Region

#Region "Major Summary Report"

    ''' <summary>
    ''' Totals quantity and amount per major category, keyed by the Maj_ columns from the
    ''' Mast_Category_Major join.
    ''' </summary>
    Public Function Get_Report_Stock_Wastage_MajorSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        Sql += ", sum(Wast_Qty) Wast_Qty"
        Sql += ", sum(Wast_Net_Amt) Wast_Net_Amt"
        Sql += " from " & TmpSqlTable

        Sql += " Group by"
        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Same layout as the other grouped summaries, with the Maj_ columns in front.
    ''' </summary>
    Public Sub Set_Report_Stock_Wastage_MajorSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Maj_Name", "Major Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Net_Amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

#End Region

#Region "Minor Summary Report"

    ''' <summary>
    ''' Totals quantity and amount per minor category, keyed by the Min_ columns from the
    ''' Mast_Category_Minor join.
    ''' </summary>
    Public Function Get_Report_Stock_Wastage_MinorSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Min_Code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"
        Sql += ", sum(Wast_Qty) Wast_Qty"
        Sql += ", sum(Wast_Net_Amt) Wast_Net_Amt"
        Sql += " from " & TmpSqlTable

        Sql += " Group by"
        Sql += " Min_Code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Same layout as the other grouped summaries, with the Min_ columns in front.
    ''' </summary>
    Public Sub Set_Report_Stock_Wastage_MinorSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Id", "Minor Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Min_Name", "Minor Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Net_Amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

#End Region

#Region "Inter Summary Report"

    ''' <summary>
    ''' Totals quantity and amount per inter category, keyed by the Int_ columns from the
    ''' Mast_Category_Inter join.
    ''' </summary>
    Public Function Get_Report_Stock_Wastage_InterSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"
        Sql += ", sum(Wast_Qty) Wast_Qty"
        Sql += ", sum(Wast_Net_Amt) Wast_Net_Amt"
        Sql += " from " & TmpSqlTable

        Sql += " Group by"
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Same layout as the other grouped summaries, with the Int_ columns in front.
    ''' </summary>
    Public Sub Set_Report_Stock_Wastage_InterSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Id", "Inter Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Int_Name", "Inter Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Qty", "Qty", 200, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Net_Amt", "Amount", 200, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

#End Region

#Region "Product Detail"

    ''' <summary>
    ''' Selects one row per wastage line with header, item, price, user and counter details. Variant
    ''' columns are included only under the business type check and flags used when the table was
    ''' built.
    ''' </summary>
    Public Function Get_Report_Stock_Wastage_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        Sql = "Select "
        Sql += " Wast_No"
        Sql += ", Wast_Ref_No"
        Sql += ", Wast_Date"
        Sql += ", Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' Each variant column is read by its alias from the table, so a flag that is true here but
        ' was false at build time makes the query fail.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand Then Sql += ", Var_Brand_Name"
            If Var_Style Then Sql += ", Var_Style_Name"
            If Var_Design Then Sql += ", Var_Design_Code"
            If Var_Colour Then Sql += ", Var_Colour_Name"
            If Var_Size Then Sql += ", Var_Size_Name"
            If Var_Gender Then Sql += ", Var_Gender_Name"
            If Var_Material Then Sql += ", Var_Material_Name"
        End If
        Sql += ", Wast_Qty"
        Sql += ", Batch_Selling"
        Sql += ", Batch_Mrp"
        Sql += ", Cost_Price"
        Sql += ", Wast_Net_Amt"
        Sql += ", User_Id"
        Sql += ", Ctr_Code"
        Sql += " from " & TmpSqlTable
        ' A non-empty drill-down condition becomes the WHERE clause, applied to the table's column
        ' names.
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query
        Return Sql

    End Function

    ''' <summary>
    ''' Builds the detail layout in the same order as the detail query. The variant columns are
    ''' added under the same business type and flag conditions, so the layout matches the selected
    ''' columns.
    ''' </summary>
    Public Sub Set_Report_Stock_Wastage_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        ' Wast_No and Item_Code are added with width 0 and the fourth argument True. The visible
        ' "Wast No" header belongs to Wast_Ref_No.
        MyRep.Add("Wast_No", "Wast_No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Date", "Wast Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Ref_No", "Wast No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Product Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If
        ' Only Qty and Amount carry "Sum". The price and cost columns are per line and have no
        ' total.
        MyRep.Add("Wast_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Selling", "Item Selling", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Mrp", "Item Mrp", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cost_Price", "Item Cost", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Wast_Net_Amt", "Amount", 130, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        ' As with the summaries, a non-empty Json is overwritten with the exported column
        ' definitions, and an empty one stays empty.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

#End Region

End Module
