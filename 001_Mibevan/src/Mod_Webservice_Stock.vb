' Builds the stock report menu and the stock data table behind it. Generate_Report_Nodes_Stock
' fills a TreeView with stock report categories and their sub-reports, choosing some of them by
' the display setting and the installed business type. When the caller passes a non-empty Json, it
' also writes the tree out as JSON, using Get_TreeNode_Child recursively for the child levels.
' Generate_Report_Stock rebuilds a per-till SQL table of stock movement and valuation rows through
' the module's shared Sql and Con. It drops the table, runs a ledger stored procedure, then fills
' the table with a SELECT INTO against Tmp_Stock_ledger or its batch variant.
Partial Module Mod_Webservice_Stock

#Region "Generate Nodes"

    ''' <summary>
    ''' Adds the report nodes to Tv_RepBar and returns the JSON form of the tree, or Json unchanged
    ''' when it came in empty. Nodes are appended without clearing the tree first. On any exception
    ''' the exception message is returned in place of the JSON.
    ''' </summary>
    Public Function Generate_Report_Nodes_Stock(ByRef Tv_RepBar As TreeView, ByRef Json As String, ByVal Cfg_Stock_Display_By As Integer) As String
        Try

            'Creating Parent Nodes
            Dim Nd_Reports As New TreeNode
            ' Every parent node gets the same bold Verdana 10 font and the user's grid selection
            ' colours, so parents stand apart from the regular-font children added later.
            With Nd_Reports
                .Text = "Stock Summary"
                .Name = "StockSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            ' Each parent's Name is the key that the child-building block below uses to find it
            ' through Nodes("...").
            Tv_RepBar.Nodes.Add(Nd_Reports)

            Nd_Reports = New TreeNode
            With Nd_Reports
                .Text = "Group wise Summary"
                .Name = "StockGrpSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Nd_Reports)

            Nd_Reports = New TreeNode
            With Nd_Reports
                .Text = "Stock Ledger"
                .Name = "StockLedSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Nd_Reports)

            Nd_Reports = New TreeNode
            With Nd_Reports
                .Text = "Non Moving Stock"
                .Name = "NonMovStockSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Nd_Reports)

            ' The Expiry Stock parent exists only when Cfg_Stock_Display_By is 2. Its children at
            ' the matching block below use the same test, so the key lookup there always finds
            ' this node.
            If Cfg_Stock_Display_By = 2 Then
                Nd_Reports = New TreeNode
                With Nd_Reports
                    .Text = "Expiry Stock"
                    .Name = "ExpiryStockSum"
                    .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                    .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Nd_Reports)
            End If

            ' Stock Level is left out for Apparel installs. The child block below repeats the same
            ' business-type test so that it never looks up a missing "StockLevelSum" key.
            If Installed_Business_Type <> Relax_Business_Type.Apparel Then
                Nd_Reports = New TreeNode
                With Nd_Reports
                    .Text = "Stock Level"
                    .Name = "StockLevelSum"
                    .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                    .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Nd_Reports)
            End If

            Nd_Reports = New TreeNode
            With Nd_Reports
                .Text = "Tax Wise"
                .Name = "TaxStock"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Nd_Reports)

            'Creating Child Nodes under Parent Nodes

            With Tv_RepBar
                ' Nodes(key) finds a parent by the Name set above. If a parent were missing, this
                ' would return Nothing and the resulting exception would end in the Catch, which
                ' returns its message.
                .Nodes("StockSum").Nodes.Add("ProdSum", "Product Summary")
                ' With display setting 2, Stock Age Summary is inserted as the second child, so
                ' the order of later children depends on this setting.
                If Cfg_Stock_Display_By = 2 Then .Nodes("StockSum").Nodes.Add("AgeProdSum", "Stock Age Summary")
                .Nodes("StockSum").Nodes.Add("MfrSum", "Mfr Summary")
                .Nodes("StockSum").Nodes.Add("BrandSum", "Brand Summary")
                .Nodes("StockSum").Nodes.Add("MajorSum", "Major Summary")
                .Nodes("StockSum").Nodes.Add("MinorSum", "Minor Summary")
                .Nodes("StockSum").Nodes.Add("InterSum", "Inter Summary")
                .Nodes("StockSum").Nodes.Add("FloorSum", "Floor Summary")

                .Nodes("StockGrpSum").Nodes.Add("MfrGrpSum", "Mfr wise Summary")
                .Nodes("StockGrpSum").Nodes.Add("BrandGrpSum", "Brand wise Summary")
                .Nodes("StockGrpSum").Nodes.Add("MajorGrpSum", "Major wise Summary")
                .Nodes("StockGrpSum").Nodes.Add("MinorGrpSum", "Minor wise Summary")
                .Nodes("StockGrpSum").Nodes.Add("InterGrpSum", "Inter wise Summary")
                .Nodes("StockGrpSum").Nodes.Add("DistGrpSum", "Distributor Wise Stock Summary")
                ' This child needs both conditions: display setting 2 and a Fertilizer install.
                ' Either one alone adds nothing.
                If Cfg_Stock_Display_By = 2 And Installed_Business_Type = Relax_Business_Type.Fertilizer Then .Nodes("StockGrpSum").Nodes.Add("ItemGrpSum", "Stock Ledger Group Summary")
                ' The serialized-detail report is offered only to Mobile and Electronics installs.
                If Installed_Business_Type = Relax_Business_Type.Mobile Or Installed_Business_Type = Relax_Business_Type.Electronics Then .Nodes("StockGrpSum").Nodes.Add("ItemGrpwithDtl", "Stock With Serialized Detail")

                .Nodes("StockLedSum").Nodes.Add("ProdLedSum", "Stock Ledger")
                .Nodes("StockLedSum").Nodes.Add("ProdLedMfrGrpSum", "Mfr wise Stock Ledger")
                .Nodes("StockLedSum").Nodes.Add("ProdLedBrandGrpSum", "Brand wise Stock Ledger")
                .Nodes("StockLedSum").Nodes.Add("ProdLedMajorGrpSum", "Major wise Stock Ledger")
                .Nodes("StockLedSum").Nodes.Add("ProdLedMinorGrpSum", "Minor wise Stock Ledger")
                .Nodes("StockLedSum").Nodes.Add("ProdLedInterGrpSum", "Inter wise Stock Ledger")
                ' The litre-based ledger child is added only for WineShop installs, the same
                ' business type for which Generate_Report_Stock runs sp_Litre_Stock.
                If Installed_Business_Type = Relax_Business_Type.WineShop Then .Nodes("StockLedSum").Nodes.Add("ProdLedMajorDtl", "Major Wise Litre Stock")

                .Nodes("NonMovStockSum").Nodes.Add("NonMovProdSum", "Product Summary")
                .Nodes("NonMovStockSum").Nodes.Add("NonMovMfrSum", "Mfr Summary")
                .Nodes("NonMovStockSum").Nodes.Add("NonMovBrandSum", "Brand Summary")
                .Nodes("NonMovStockSum").Nodes.Add("NonMovMajorSum", "Major Summary")
                .Nodes("NonMovStockSum").Nodes.Add("NonMovMinorSum", "Minor Summary")
                .Nodes("NonMovStockSum").Nodes.Add("NonMovInterSum", "Inter Summary")

                ' This is guarded by the same condition as the Expiry Stock parent created above,
                ' so the "ExpiryStockSum" lookup succeeds.
                If Cfg_Stock_Display_By = 2 Then
                    .Nodes("ExpiryStockSum").Nodes.Add("ExpiredStockProSum", "Expired Product Summary")
                    .Nodes("ExpiryStockSum").Nodes.Add("ExpiryStockProSum", "Expiry Product Summary")
                End If

                ' This matches the Apparel exclusion used when the Stock Level parent was created.
                If Installed_Business_Type <> Relax_Business_Type.Apparel Then
                    .Nodes("StockLevelSum").Nodes.Add("StockBelowMinLevel", "Stock below Minimum Level")
                    .Nodes("StockLevelSum").Nodes.Add("StockAboveMaxLevel", "Stock above Maximum Level")
                End If

                .Nodes("TaxStock").Nodes.Add("TaxCurStock", "Tax Wise Currnet Stock")

                ' The tree is expanded and its control font set to regular Verdana 9. Parents keep
                ' their own bold NodeFont, because a node's font overrides the control font.
                .ExpandAll()

                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True

                Dim Tv_OuterNode As String = ""
                Dim Tv_InnerNode As String

                ' JSON is built only when the caller passed a non-empty Json. The input acts as a
                ' request flag and is then overwritten through ByRef with the generated text.
                If Json <> "" Then
                    For Each Pnode As TreeNode In Tv_RepBar.Nodes
                        If Tv_OuterNode <> "" Then
                            Tv_OuterNode = Tv_OuterNode & ", "
                        End If
                        Tv_OuterNode = Tv_OuterNode & "{"
                        ' Each top-level node becomes an object holding its Name and Text. For
                        ' example, Stock Level becomes {"name":"StockLevelSum","text":"Stock
                        ' Level","child":[{"name":"StockBelowMinLevel",...},{"name":"StockAboveMaxLevel",...}]}.
                        Tv_OuterNode = Tv_OuterNode & """name"":""" & Pnode.Name & """,""text"":""" & Pnode.Text & """"

                        ' The "child" array is written only for nodes that have direct children,
                        ' so leaf objects have just name and text.
                        If Pnode.GetNodeCount(False) > 0 Then
                            Tv_OuterNode = Tv_OuterNode & ","
                            Tv_OuterNode = Tv_OuterNode & """child"":["
                            Tv_InnerNode = Get_TreeNode_Child(Pnode)
                            Tv_OuterNode = Tv_OuterNode & Tv_InnerNode & "]"

                        End If
                        Tv_OuterNode = Tv_OuterNode & "}"
                    Next

                    ' The comma-separated parent objects are wrapped as {"data":[...]}, and the
                    ' ByRef Json carries the result back to the caller as well.
                    Json = "{""data"":[" & Tv_OuterNode & "]}"
                End If
            End With

            Generate_Report_Nodes_Stock = Json

        Catch ex As Exception
            ' On failure the caller gets the exception text through the same return value that
            ' normally holds the JSON.
            Generate_Report_Nodes_Stock = ex.Message
        End Try
    End Function

#End Region

#Region "KeepStockTable"
    ''' <summary>
    ''' Recreates the stock report table for the given date range and returns "" on success or the
    ''' exception message on failure. When TmpSqlTable is empty, the caller's variable receives the
    ''' generated table name through ByRef.
    ''' </summary>
    Public Function Generate_Report_Stock(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean, ByVal Cfg_Stock_Display_By As Integer, ByVal Cfg_Stock_Value_By As Integer, ByVal Prop_Multiple_Location_Code As Integer)
        Try
            ' For WineShop installs, sp_Litre_Stock also gets the same range shifted back one year
            ' using AddYears(-1). Dates are passed as month-first text.
            If Installed_Business_Type = Relax_Business_Type.WineShop Then
                Sql = "sp_Litre_Stock '" & Format(FromDt_Value, "MM/dd/yyyy") & "', '" & Format(ToDt_Value, "MM/dd/yyyy") & "','" & Format(FromDt_Value.AddYears(-1), "MM/dd/yyyy") & "', '" & Format(ToDt_Value.AddYears(-1), "MM/dd/yyyy") & "'," & Prop_Multiple_Company_Code & " ," & (Prop_Multiple_Location_Code) & ""
                Con.Execute(Sql)
            End If


            ' The default name is built per till. For example, a Till_Name of T1 gives
            ' TmpRep_T1_Stk, so each till works on its own table.
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_Stk"
            ' SELECT INTO below creates the table and fails if it already exists, so any earlier
            ' copy is dropped first. The check looks for a user table ([Type] = 'U') with this
            ' name in the dbo schema.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            ' Display setting 1 runs Sp_Stock_Ledger. Any other value runs Sp_Stock_Ledger_Batch.
            ' The FROM clause further down picks the matching temporary table with the same test.
            If Cfg_Stock_Display_By = 1 Then
                Sql = "Sp_Stock_Ledger '" & Format(FromDt_Value, "MM/dd/yyyy") & "', '" & Format(ToDt_Value, "MM/dd/yyyy") & "', 0, 0"
                ' Company and location codes are passed only when a multi-company or
                ' multi-location module is installed. Otherwise 0, 0 is sent whatever the caller
                ' supplied.
                If Inst_Module_Multi_Company Or Inst_Module_Multi_Location Then
                    Sql = "Sp_Stock_Ledger '" & Format(FromDt_Value, "MM/dd/yyyy") & "', '" & Format(ToDt_Value, "MM/dd/yyyy") & "', " & Prop_Multiple_Company_Code & ", " & Prop_Multiple_Location_Code
                End If
                Con.Execute(Sql)
            Else
                Sql = "Sp_Stock_Ledger_Batch '" & Format(FromDt_Value, "MM/dd/yyyy") & "', '" & Format(ToDt_Value, "MM/dd/yyyy") & "', 0, 0"
                If Inst_Module_Multi_Company Or Inst_Module_Multi_Location Then
                    Sql = "Sp_Stock_Ledger_Batch '" & Format(FromDt_Value, "MM/dd/yyyy") & "', '" & Format(ToDt_Value, "MM/dd/yyyy") & "', " & Prop_Multiple_Company_Code & ", " & Prop_Multiple_Location_Code
                End If
                Con.Execute(Sql)
            End If


            Sql = "Select"
            Sql = Sql & " Stk.Item_Code"
            ' For HyperMarket and Apparel, the variant id replaces the item id whenever the
            ' variant join below finds a match, so rows without a variant keep Stk.Item_Id.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                Sql = Sql & ", isnull(Var_Id, Stk.Item_Id) as Item_Id"
            Else
                Sql = Sql & ", Stk.Item_Id"
            End If
            Sql = Sql & ", Stk.Item_Name"
            Sql = Sql & ", Item_short_Name"
            Sql = Sql & ", BatchDtl_Batch_Code"
            Sql = Sql & ", Batch_Selling"
            Sql = Sql & ", Batch_Mrp"
            Sql = Sql & ", Batch_Batch_No"
            Sql = Sql & ", Batch_Book_type"
            Sql = Sql & ", Batch_Exp_Dt"
            Sql = Sql & ", Mfr_Code"
            Sql = Sql & ", Mfr_Id"
            Sql = Sql & ", Mfr_Name"
            Sql = Sql & ", Brand_Code"
            Sql = Sql & ", Brand_Id"
            Sql = Sql & ", Brand_Name"
            Sql = Sql & ", Maj_Code"
            Sql = Sql & ", Maj_Id"
            Sql = Sql & ", Maj_Name"
            Sql = Sql & ", Min_Code"
            Sql = Sql & ", Min_Id"
            Sql = Sql & ", Min_Name"
            Sql = Sql & ", Int_Code"
            Sql = Sql & ", Int_Id"
            Sql = Sql & ", Int_Name"
            Sql = Sql & ", Floor_Code"
            Sql = Sql & ", Floor_Id"
            Sql = Sql & ", Floor_Name"
            Sql = Sql & ", opn_qty"
            Sql = Sql & ", trn_qty_in"
            Sql = Sql & ", trn_qty_out"
            Sql = Sql & ", clo_qty"

            ' Every valuation branch outputs the same four aliases, opn_amt through clo_amt, so
            ' the table's columns do not depend on the setting. Values 3 to 6 multiply each
            ' quantity by a per-batch rate. Any value other than 2 to 6 keeps the ledger's own
            ' amount columns.
            If Cfg_Stock_Value_By = 2 Then
                Sql = Sql & ", opn_Netamt as opn_amt"
                Sql = Sql & ", trn_Netamt_in as trn_amt_in"
                Sql = Sql & ", trn_Netamt_out as trn_amt_out"
                Sql = Sql & ", clo_Netamt as clo_amt"
            ElseIf Cfg_Stock_Value_By = 3 Then
                ' For example, a clo_qty of 12 and a BatchDtl_Pur_Net_WTHOUT_Tax of 5.50 give a
                ' clo_amt of 66.
                Sql = Sql & ", opn_qty * BatchDtl_Pur_Net_WTHOUT_Tax as opn_amt"
                Sql = Sql & ", trn_qty_in * BatchDtl_Pur_Net_WTHOUT_Tax as trn_amt_in"
                Sql = Sql & ", trn_qty_out * BatchDtl_Pur_Net_WTHOUT_Tax as trn_amt_out"
                Sql = Sql & ", clo_qty * BatchDtl_Pur_Net_WTHOUT_Tax as clo_amt"
            ElseIf Cfg_Stock_Value_By = 4 Then
                Sql = Sql & ", opn_qty * BatchDtl_Pur_Net_WTH_Tax as opn_amt"
                Sql = Sql & ", trn_qty_in * BatchDtl_Pur_Net_WTH_Tax as trn_amt_in"
                Sql = Sql & ", trn_qty_out * BatchDtl_Pur_Net_WTH_Tax as trn_amt_out"
                Sql = Sql & ", clo_qty * BatchDtl_Pur_Net_WTH_Tax as clo_amt"
            ElseIf Cfg_Stock_Value_By = 5 Then
                Sql = Sql & ", opn_qty * Batch_Latest_MRP as opn_amt"
                Sql = Sql & ", trn_qty_in * Batch_Latest_MRP as trn_amt_in"
                Sql = Sql & ", trn_qty_out * Batch_Latest_MRP as trn_amt_out"
                Sql = Sql & ", clo_qty * Batch_Latest_MRP as clo_amt"
            ElseIf Cfg_Stock_Value_By = 6 Then
                Sql = Sql & ", opn_qty * Batch_Latest_Selling as opn_amt"
                Sql = Sql & ", trn_qty_in * Batch_Latest_Selling as trn_amt_in"
                Sql = Sql & ", trn_qty_out * Batch_Latest_Selling as trn_amt_out"
                Sql = Sql & ", clo_qty * Batch_Latest_Selling as clo_amt"
            Else
                Sql = Sql & ", opn_amt"
                Sql = Sql & ", trn_amt_in"
                Sql = Sql & ", trn_amt_out"
                Sql = Sql & ", clo_amt"
            End If

            Sql = Sql & ", sal_amt_out"
            Sql = Sql & ", StockAge"
            ' Distributor columns come from the distributor joins only when the filter mentions
            ' Dist_code, compared case-insensitively. Otherwise placeholder values keep the same
            ' three columns in the table.
            If Default_Filter.ToUpper().Contains("Dist_code".ToUpper()) Then
                Sql = Sql & ", Isnull(Dist_Id,'') Dist_Id"
                Sql = Sql & ", Isnull(Dist_Name,'') Dist_Name"
                Sql = Sql & ", Isnull(Dist_code,'') Dist_code"
            Else
                Sql = Sql & ", '' Dist_Id"
                Sql = Sql & ", '' Dist_Name"
                Sql = Sql & ", 0 Dist_code"
            End If

            ' Variant attribute columns are added only for HyperMarket and Apparel installs and
            ' only for the flags that are True, so the set of columns changes with the caller's
            ' flags.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then Sql = Sql & ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                If Var_Style Then Sql = Sql & ", isnull(Var_Style_Name, '') as Var_Style_Name"
                If Var_Design Then Sql = Sql & ", isnull(Var_Design_Code, '') as Var_Design_Code"
                If Var_Colour Then Sql = Sql & ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                If Var_Size Then Sql = Sql & ", isnull(Var_Size_Name, '') as Var_Size_Name"
                If Var_Gender Then Sql = Sql & ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                If Var_Material Then Sql = Sql & ", isnull(Var_Material_Name, '') as Var_Material_Name"
            End If

            ' SELECT INTO creates TmpSqlTable with the column list built above. The source table
            ' follows the same display-setting test as the stored procedure call.
            Sql = Sql & " into " & TmpSqlTable
            If Cfg_Stock_Display_By = 1 Then
                Sql = Sql & " from Tmp_Stock_ledger Stk"
            Else
                Sql = Sql & " from Tmp_Stock_ledger_Batch Stk"
            End If

            ' The inner join keeps only stock rows whose Item_Code exists in Mast_Item. The
            ' lookups that follow are left joins, so a missing manufacturer, brand, category or
            ' floor leaves nulls rather than dropping the row.
            Sql = Sql & " inner join (Select Item_Code, Item_Id, Item_Name,Item_Short_Name,Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter,Item_Floor from Mast_Item) Item on Item.Item_Code = Stk.Item_Code"
            Sql = Sql & " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from Mast_Mfr with (nolock)) Mfr on Mfr_Code = Item_Mfr"
            Sql = Sql & " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from mast_Brand with (nolock)) Brand on Brand_Code = Item_Brand"
            Sql = Sql & " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major with (nolock)) Major on Maj_Code = Item_Cat_Major"
            Sql = Sql & " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor with (nolock)) Minor on Min_Code = Item_Cat_Minor"
            Sql = Sql & " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter with (nolock)) Inter on Int_Code = Item_Cat_Inter"
            Sql = Sql & " Left outer join (select Floor_code,Floor_Id,Floor_Name From Mast_Floor With (nolock)) Floor on Floor_code=Item_Floor"

            If Default_Filter.ToUpper().Contains("Dist_code".ToUpper()) Then
                ' These joins are added under the same Dist_code test as the distributor columns,
                ' since those columns exist only through them. An item linked to several
                ' distributors yields one row per link.
                Sql = Sql & " Left outer join (select distitem_dist_code,Distitem_item_code from mast_dist_item_dtl) dist on distitem_item_code=stk.item_code"
                Sql = Sql & " left outer join (select dist_code,Dist_id,Dist_Name from mast_distributor) Distributor on Dist_code=Distitem_dist_code"
            End If

            ' Batch details join on the ledger's BatchDtl_Batch_Code. Stock age comes from
            ' Vw_Batch_Stock_Age matched on the ledger's BatchDtl_Code.
            Sql = Sql & " Left outer join (Select Batch_Code, Batch_Selling, Batch_Mrp, Batch_Batch_No, Batch_Book_type, Batch_Exp_Dt, Batch_Variant_Code from Mast_Item_Batch with (nolock)) Batch on Batch_Code = BatchDtl_Batch_Code"
            Sql = Sql & " left outer join Vw_Batch_Stock_Age on Max_BatchDtl_Code = BatchDtl_Code"

            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' The variant join depends on Batch_Variant_Code from the batch join above, so it
                ' must stay after it in the FROM clause.
                Sql = Sql & " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_Code = Batch_Variant_Code"
            End If

            ' The caller's filter is inserted as raw SQL inside parentheses, so an OR within it
            ' stays grouped. It may refer to any column or alias from the joins above.
            If Default_Filter <> "" Then
                Sql = Sql & " Where (" & Default_Filter & ")"
            End If
            Con.Execute(Sql)
            generate_Report_Stock = ""

        Catch ex As Exception
            ' Any database or SQL error is returned as text, while success returns "". The table
            ' may not exist after a failure, because it was dropped before the SELECT INTO ran.
            Generate_Report_Stock = ex.Message
        End Try
    End Function
#End Region

#Region "Child Nodes for Generate Nodes"
    ''' <summary>
    ''' Serializes the direct children of ParentNode as comma-separated JSON objects without
    ''' enclosing brackets, since the caller adds the "[" and "]". It recurses into each child that
    ''' has children of its own, so any depth is covered.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim Tv_OuterNode As String = ""
        Dim Tv_InnerNode As String

        ' Each child is written with the same name/text/child layout that
        ' Generate_Report_Nodes_Stock uses for parents, so every level of the JSON has one shape.
        For Each Pnode As TreeNode In ParentNode.Nodes
            If Tv_OuterNode <> "" Then
                Tv_OuterNode = Tv_OuterNode & ", "
            End If
            Tv_OuterNode = Tv_OuterNode & "{"
            Tv_OuterNode = Tv_OuterNode & """name"":""" & Pnode.Name & """,""text"":""" & Pnode.Text & """"

            If Pnode.GetNodeCount(False) > 0 Then
                Tv_OuterNode = Tv_OuterNode & ","
                Tv_OuterNode = Tv_OuterNode & """child"":["
                ' Depth-first recursion: a node's whole subtree is written before its next
                ' sibling. With the two-level tree built above, this call returns an empty string
                ' for every leaf, but it is only made when GetNodeCount reports children.
                Tv_InnerNode = Get_TreeNode_Child(Pnode)
                Tv_OuterNode = Tv_OuterNode & Tv_InnerNode & "]"

            End If
            Tv_OuterNode = Tv_OuterNode & "}"
        Next

        ' This returns an empty string when ParentNode has no children.
        Get_TreeNode_Child = Tv_OuterNode
    End Function
#End Region

End Module
