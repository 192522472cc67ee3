''' <summary>
''' Builds the master-data report menu and, for each report, the SQL text and the column layout that
''' goes with it. Generate_Report_Nodes_Master fills a TreeView with four groups and their report
''' leaves. When asked, it also serialises that tree to JSON, using the recursive
''' Get_TreeNode_Child. Each report is then a pair: a Get_Report_..._Query function that writes the
''' statement into the shared Sql variable and returns it, and a Set_Report_..._Columns sub that
''' registers columns on a ZendeNo.Bp_Report by the aliases that query produces. The two halves of a
''' pair must change together, including the regional-language and multi-company branches that both
''' check.
''' </summary>
Module Mod_Webservice_Masters

    ''Report Tree Group
    Public Function Generate_Report_Nodes_Master(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        ' Nodes are appended to whatever the TreeView already holds, so this expects an empty
        ' tree. A second call would add a second set of group nodes, and the keyed lookups below
        ' would still reach the first set. Any exception, such as a missing key, ends in the
        ' Catch, which returns the message text in place of JSON.
        Try


            ' All four group nodes share the same bold Verdana font and selection colours, so the
            ' groups stand out from their leaves, which take the plain 9-point tree font set
            ' further down.
            Dim pid As New TreeNode
            With pid
                .Text = "Product"
                .Name = "ProdMast"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' The Name set on each group is the key that the child-adding block looks up with
            ' Nodes.Item, so renaming a group's Name breaks those lookups.
            Tv_RepBar.Nodes.Add(pid)

            Dim cid As New TreeNode
            With cid
                .Text = "Customer"
                .Name = "CustMast"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(cid)

            Dim did As New TreeNode
            With did
                .Text = "Distributor"
                .Name = "DistMast"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(did)

            Dim oid As New TreeNode
            With oid
                .Text = "Offer"
                .Name = "offerstatus"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(oid)

            ''Add Child-Group
            With Tv_RepBar
                ' Nodes.Item on the TreeView's own collection searches only the top level, so
                ' leaves that reuse their group's key ("ProdMast", "CustMast", "DistMast",
                ' "offerstatus") do not disturb these lookups. However, a report picked by Name
                ' alone cannot tell a group from its first leaf.
                .Nodes.Item("ProdMast").Nodes.Add("ProdMast", "Product Master")
                .Nodes.Item("ProdMast").Nodes.Add("PriceList", "Price List")
                .Nodes.Item("ProdMast").Nodes.Add("ProdEanMast", "Eancode List")

                .Nodes.Item("CustMast").Nodes.Add("CustMast", "Customer Master")

                .Nodes.Item("DistMast").Nodes.Add("DistMast", "Distributor Master")
                .Nodes.Item("DistMast").Nodes.Add("DistMastItem", "Distributor Item")
                .Nodes.Item("DistMast").Nodes.Add("DistTypeItem", "Distributor Type Item List")
                .Nodes.Item("DistMast").Nodes.Add("Distofferitem", "Distributor Offer Item List")

                .Nodes.Item("offerstatus").Nodes.Add("offerstatus", "Offer Status")

                ' Expanding after every leaf is added shows the whole two-level menu at once.
                ' Setting the tree font here changes the font of the leaves only, because the
                ' group nodes carry their own NodeFont.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With


            ''Create Json
            Dim RepRoot As String = ""

            ''If Json Requested Generate From That
            If Json <> "" Then
                ' Json works as a flag as well as the result: an empty string skips serialising
                ' and is returned unchanged, while any other text is replaced. For example, the
                ' Customer group becomes
                ' {"name":"CustMast","text":"Customer","child":[{"name":"CustMast","text":"Customer
                ' Master"}]}.
                For Each ParentNode As TreeNode In Tv_RepBar.Nodes
                    ' The separator goes before every entry except the first, so the list never
                    ' carries a leading or trailing comma.
                    If RepRoot <> "" Then RepRoot += ", "

                    RepRoot += "{"
                    ' Name and Text are pasted between quotes as they stand, so the output is
                    ' valid JSON only while these strings hold no quote or backslash characters.
                    ' The fixed labels above meet that.
                    RepRoot += """name"":""" & ParentNode.Name & """,""text"":""" & ParentNode.Text & """"

                    ' GetNodeCount(False) counts direct children only. A group with no leaves
                    ' therefore gets no "child" key at all, rather than an empty array.
                    If ParentNode.GetNodeCount(False) > 0 Then
                        RepRoot += ","
                        RepRoot += """child"":["

                        Dim ChildRoot As String = Get_TreeNode_Child(ParentNode)
                        RepRoot += ChildRoot

                        RepRoot += "]"
                    End If

                    RepRoot += "}"
                Next
                ' The entries are wrapped in a single "data" array, so the caller receives one
                ' object whose data member lists the four groups in the order they were added.
                Json = "{""data"":[" & RepRoot & "]}"
            End If

            ' With an empty Json argument the tree is still built, and the empty string comes back
            ' to the caller.
            Return Json
        Catch ex As Exception
            ' Returning ex.Message means the caller gets a plain string either way, and can tell
            ' failure from JSON only by its content.
            Return ex.Message
        End Try
    End Function

    ''Get Child Nodes For Each Group
    Private Function Get_TreeNode_Child(ParentNode As TreeNode) As String
        ' Builds the comma-joined list of objects for the direct children of ParentNode, in the
        ' same name/text/child shape the caller uses for groups, so any depth nests into matching
        ' "child" arrays.
        Dim ChildRoot As String = ""
        ' An empty Nodes collection skips the loop and yields an empty string, so the caller would
        ' emit "child":[] only if it called this without first checking the count.
        For Each ChildNode As TreeNode In ParentNode.Nodes
            If ChildRoot <> "" Then ChildRoot += ", "

            ChildRoot += "{"
            ChildRoot += """name"":""" & ChildNode.Name & """,""text"":""" & ChildNode.Text & """"

            ' Recursion handles deeper trees, but the menu built above has only two levels, so
            ' with that data this branch never runs.
            If ChildNode.GetNodeCount(False) > 0 Then
                ChildRoot += ","
                ChildRoot += """child"":["

                Dim SubChildRoot As String = Get_TreeNode_Child(ChildNode)
                ChildRoot += SubChildRoot

                ChildRoot += "]"
            End If

            ChildRoot += "}"
        Next

        Return (ChildRoot)
    End Function

    'Product Master

    Public Function Get_Report_Prod_Mast_Query(TmpSqlTable As String, Cancel_Checkstate As Boolean, FromDt_Value As Date)
        ' The statement text is built in the shared Sql variable and also returned, so a later
        ' query builder overwrites it. Columns are aliased to match the names registered by
        ' Set_Report_Prod_Mast_Columns.
        Sql = "Select "
        Sql += " Item.Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item.Item_Name"
        ' The next two optional columns appear only under the same conditions that
        ' Set_Report_Prod_Mast_Columns checks; keep both tests identical or a registered column
        ' will have no field.
        Sql += ", Item_Short_Name"
        ''Regional
        If (Config_Var_Regional_Language_Value).Trim.Length > 4 Then Sql += ", Item_LngShort_Name"
        ''Regional
        If Inst_Module_Multi_Company Then Sql += ", Isnull(Comp_Name,'All Company') As Comp_Name"
        Sql += ", Item_Alias"
        Sql += ", Item_Type_Name"
        ' Bulk item is a left join, so items with no bulk parent are kept and show an empty name
        ' instead of NULL.
        Sql += ", isnull(BulkItem.Item_Name, '') as Bulk_Item_Name"
        Sql += ", Mfr_Name"
        Sql += ", Brand_Name"
        Sql += ", Maj_Name"
        Sql += ", Min_Name"
        Sql += ", Int_Name"
        Sql += ", Floor_Name"
        Sql += ", Item_Basic_Cost"
        Sql += ", Item_Net_Cost"
        Sql += ", Item_Selling"
        Sql += ", Item_Mrp"
        Sql += ", Item_Min_ROI"
        Sql += ", Item_Disc_Perc"
        ' Flags stored as 1 become 'Yes' and any other value, including NULL, becomes 'No'. The
        ' report therefore shows text, and the column set gives these no number format.
        Sql += ", Case when Item_Tax_Excempted = 1 then 'Yes' else 'No' end as Taxable"
        Sql += ", Case when Item_Tax_IE = 1 then 'Yes' else 'No' end as Inclusive"
        ' Mast_Tax is joined twice under the aliases PurTax and SalTax so that one row can carry
        ' both the purchase and the sales percentage. The tax name shown comes from the sales
        ' side.
        Sql += ", SalTax.Tax_Name as TaxName"
        Sql += ", PurTax.Tax_Perc as PurTax"
        Sql += ", SalTax.Tax_Perc as SalTax"
        Sql += ", Item_Weight"
        Sql += ", Item_Decimal"
        Sql += ", Uom_Name"
        Sql += ", Item_Rack"
        Sql += ", Item_Shelf"
        Sql += ", Item_Min_Stock"
        Sql += ", Item_Max_Stock"
        Sql += ", Item_Gst_HSN"
        Sql += ", Case when Item_Batch_Conf = 1 then 'Yes' else 'No' End as BatchRequired"
        ' Codes other than 'N', 'M' and 'D' match no branch and give NULL.
        Sql += ", Case when Item_Pkd_Conf = 'N' then 'No' when Item_Pkd_Conf = 'M' then 'Month wise' when Item_Pkd_Conf = 'D' then 'Date Wise' end as PkdConfirm"
        Sql += ", Case when Item_Exp_Conf = 'N' then 'No' when Item_Exp_Conf = 'M' then 'Month wise' when Item_Exp_Conf = 'D' then 'Date Wise' end as ExpConfirm"
        Sql += ", Item_Shelf_Life"
        Sql += ", Item_Min_shelf_Life"
        Sql += ", Case when Item_Is_Remind = 1 then 'Yes' else 'No' end as IsRemind"
        Sql += ", Item_Remind_Qty"
        Sql += ", Case when Item_Allow_Barcode_Print = 1 then 'Yes' else 'No' end as AllowBarPrint"
        Sql += ", Case when Item_Allow_Neg = 1 then 'Yes' else 'No' end as AllowNeg"
        Sql += ", Case when Item_Allow_EditRate = 1 then 'Yes' else 'No' end as AllowEditRate"
        Sql += ", Case when Item_Is_Weighable = 1 then 'Yes' else 'No' end as AllowWeighable"
        Sql += ", Case when Item_Selling_Type = 1 then 'Yes' else 'No' end as AllowSingleSelling"
        Sql += ", Case when Item_Allow_Loyalty = 1 then 'Yes' else 'No' end as AllowLoyalty"
        Sql += ", Case when Item_Status = 1 then 'Active' else 'In-Active' end as ItemStatus"
        Sql += ", Item_Cr_Date As Created"
        ' Every join below except bulk item and company is inner, so an item whose type,
        ' manufacturer, brand, category, floor, tax or unit code has no master row is left out of
        ' the report.
        Sql += " from mast_item Item"
        Sql += " Inner join (Select Item_Type_Code, Item_Type_Name from Mast_Item_Type) type on Item_Type_Code = Item_Type "
        Sql += " left outer join (Select Item_Code, Item_Name from Mast_Item) BulkItem on BulkItem.Item_Code = Item_Bulk_Code "
        Sql += " Inner join (Select Mfr_Code, Mfr_Name from Mast_mfr) mfr on Mfr_Code = Item_mfr "
        Sql += " Inner join (Select Brand_Code, Brand_Name from Mast_Brand) Brand on Brand_Code = Item_Brand "
        Sql += " Inner join (Select Maj_Code, Maj_Name from Mast_Category_Major) Major on Maj_Code = Item_Cat_Major "
        Sql += " Inner join (Select Min_Code, Min_Name from Mast_Category_Minor) Minor on Min_Code = Item_Cat_Minor"
        Sql += " Inner join (Select Int_Code, Int_Name from Mast_Category_Inter) Intor on Int_Code = Item_Cat_Inter"
        Sql += " Inner join (Select Floor_Code, Floor_Name from MAst_Floor) Floor on Floor_Code = Item_Floor"
        ' Each lookup is a subquery of just the code and name columns, so the outer select can
        ' name those columns without a table prefix. The two tax subqueries need the PurTax and
        ' SalTax prefixes because their columns clash.
        Sql += " Inner join (Select Tax_Code, Tax_Perc from Mast_Tax) PurTax on PurTax.Tax_Code = Item_Pur_TaxCode "
        Sql += " Inner join (Select Tax_Code, Tax_Perc,Tax_Name from Mast_Tax) SalTax on SalTax.Tax_Code = Item_Sal_TaxCode "
        ' This fragment ends with a space, and the company join that may follow begins without
        ' one, so the spacing between them depends on this trailing space.
        Sql += " Inner join (Select Uom_Code, Uom_Name from Mast_Uom) uom on Uom_Code = Item_Uom "
        ''Regional
        If Inst_Module_Multi_Company Then Sql += "Left outer join (select Comp_code,comp_name From Mast_company)comp On Comp_code=Item_comp"
        ''Regional
        If Cancel_Checkstate Then
            ' FromDt_Value is turned into ISO 8601 text, which SQL Server reads as the same date
            ' whatever its language or date format setting. The comparison is
            ' inclusive, and any time part of the value takes part in it.
            Sql += " Where Item_Cr_Date>='" & Sql_Date_Text(FromDt_Value) & "'"
        End If

        ' At most one Where is added, and only when Cancel_Checkstate is set; otherwise every item
        ' passing the joins is returned.
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the product master columns in display order, with names matching the aliases from
    ''' Get_Report_Prod_Mast_Query. If the caller passes a non-empty Json, it is replaced with the
    ''' column definitions exported from MyRep after all columns are added.
    ''' </summary>
    Public Sub Set_Report_Prod_Mast_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' Item_Code is registered first with width 0, unlike the visible columns, and the same
        ' pattern of a code column at width 0 opens most column sets here.
        MyRep.Add("Item_Code", "ItemCode", 0, True, "", "", "L", False)
        MyRep.Add("Item_Id", "Item Id", 80, Nothing, "", "count", "L")
        MyRep.Add("Item_Name", "Item Name", 250, Nothing, "", "", "L", True)
        MyRep.Add("Item_Short_Name", "Short Name", 150, Nothing, "", "", "L")
        ''Regional
        If (Config_Var_Regional_Language_Value).Trim.Length > 4 Then MyRep.Add("Item_LngShort_Name", "Regional Name", 150, Nothing, "", "", "L", False, Nothing, Config_Var_Regional_Language_Value, 10)
        ''Regional
        If Inst_Module_Multi_Company Then MyRep.Add("Comp_Name", "Company", 150, Nothing, "", "", "L")
        ' The regional and company columns above are added under the same two conditions the query
        ' uses, so the field list and the column list line up in both configurations.
        MyRep.Add("Item_Alias", "Alias", 80, Nothing, "", "", "L")
        MyRep.Add("Item_Type_Name", "Type", 80, Nothing, "", "", "L")
        MyRep.Add("Bulk_Item_Name", "Bulk Item", 200, Nothing, "", "", "L")
        MyRep.Add("Mfr_Name", "MFR", 150, Nothing, "", "", "L")
        MyRep.Add("Brand_Name", "Brand", 150, Nothing, "", "", "L")
        MyRep.Add("Maj_Name", "Cat Major", 150, Nothing, "", "", "L")
        MyRep.Add("Min_Name", "Cat Minor", 150, Nothing, "", "", "L")
        MyRep.Add("Int_Name", "Cat Inter", 150, Nothing, "", "", "L")
        MyRep.Add("Floor_Name", "Floor", 150, Nothing, "", "", "L")
        MyRep.Add("Item_Basic_Cost", "Basic Cost", 100, Nothing, "#0.0000", "", "R")
        MyRep.Add("Item_Net_Cost", "Net Cost", 100, Nothing, "#0.0000", "", "R")
        MyRep.Add("Item_Selling", "Selling", 100, Nothing, "#,##,##,###.00", "", "R")
        MyRep.Add("Item_Mrp", "MRP", 100, Nothing, "#,##,##,###.00", "", "R")
        MyRep.Add("Item_Min_ROI", "Min R.O.I%", 70, Nothing, "#0.00", "", "R")
        MyRep.Add("Item_Disc_Perc", "Disc%", 70, Nothing, "#0.00", "", "R")
        MyRep.Add("Taxable", "Taxable", 70, Nothing, "", "", "L")
        MyRep.Add("Inclusive", "Incl", 70, Nothing, "", "", "L")
        MyRep.Add("TaxName", "Tax Name", 150, Nothing, "", "", "L")
        MyRep.Add("PurTax", "P.Tax%", 70, Nothing, "#0.00", "", "R")
        MyRep.Add("SalTax", "S.Tax%", 70, Nothing, "#0.00", "", "R")
        MyRep.Add("Item_Weight", "Weight (Gms)", 100, Nothing, "", "", "L")
        MyRep.Add("Item_Decimal", "Decimal", 70, Nothing, "", "", "R")
        MyRep.Add("Uom_Name", "UOM", 80, Nothing, "", "", "L")
        MyRep.Add("Item_Rack", "Rack", 80, Nothing, "", "", "L")
        MyRep.Add("Item_Shelf", "Shelf", 80, Nothing, "", "", "L")
        MyRep.Add("Item_Min_Stock", "Min Stock", 100, Nothing, "", "", "R")
        MyRep.Add("Item_Max_Stock", "Max Stock", 100, Nothing, "", "", "R")
        MyRep.Add("Item_Gst_HSN", "HSN Code", 120, Nothing, "", "", "L")
        MyRep.Add("BatchRequired", "Batch Req", 80, Nothing, "", "", "L")
        MyRep.Add("PkdConfirm", "Pkd Req", 80, Nothing, "", "", "L")
        MyRep.Add("ExpConfirm", "Exp Req", 80, Nothing, "", "", "L")
        MyRep.Add("Item_Shelf_Life", "ShelfLife", 80, Nothing, "", "", "L")
        MyRep.Add("Item_Min_shelf_Life", "Min ShelfLife", 80, Nothing, "", "", "L")
        MyRep.Add("IsRemind", "Remind Print", 80, Nothing, "", "", "L")
        MyRep.Add("Item_Remind_Qty", "Remind Qty", 80, Nothing, "", "", "L")
        MyRep.Add("AllowBarPrint", "Allow BarPrint", 80, Nothing, "", "", "L")
        MyRep.Add("AllowNeg", "Allow NegStock", 80, Nothing, "", "", "L")
        MyRep.Add("AllowEditRate", "Allow RateEdit", 80, Nothing, "", "", "L")
        MyRep.Add("AllowWeighable", "Allow Weighable", 80, Nothing, "", "", "L")
        MyRep.Add("AllowSingleSelling", "Allow SinglePrice", 80, Nothing, "", "", "L")
        MyRep.Add("AllowLoyalty", "Allow Loyalty", 80, Nothing, "", "", "L")
        ' "Created" is the alias of Item_Cr_Date in the query, and it is given a day-first date
        ' format here rather than being converted in SQL.
        MyRep.Add("Created", "Created", 100, Nothing, "dd/MM/yyyy", "", "L")
        MyRep.Add("ItemStatus", "Status", 80, Nothing, "", "", "L")
        ' Export happens only after the last Add, so the JSON reflects the full column list. Any
        ' column added below this line would be missing from it.
        If Not Json = "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    'Product Pricelist

    Public Function Get_Report_Prod_Pricelist_Query(TmpSqlTable As String, Cancel_Checkstate As Boolean, FromDt_Value As Date, Prop_Multiple_Company_Code As Integer, Prop_Multiple_Location_Code As Integer)
        ' Returns one row per item batch, pairing batch selling, MRP and wholesale prices with the
        ' cost from that batch's newest detail row, optionally narrowed by company and location.
        Sql = "Select "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", BatchDtl_Pur_Cost"
        ' Net cost is the taxable purchase amount plus its tax amount; for example, taxable 100
        ' and tax 12 give 112.
        Sql += ", (BatchDtl_Pur_Taxable + BatchDtl_Pur_Tax_Amt) NetCost"
        Sql += ", Batch_Selling"
        Sql += ", Batch_Mrp"
        Sql += ", Batch_Ws_Price1"
        Sql += ", Batch_Ws_Price2"
        Sql += ", Batch_Ws_Price3"
        Sql += ", Mfr_Name"
        Sql += ", Brand_Name"
        Sql += ", Maj_Name"
        Sql += ", Min_Name"
        Sql += ", Int_Name"

        ' The with (nolock) hint lets SQL Server read without taking shared locks, so the report
        ' can include rows from transactions not yet committed.
        Sql += " from mast_item with (nolock)"

        ' One row per batch of the item: an item with three batches appears three times, and an
        ' item with no batch is dropped by the inner join.
        Sql += " inner join (Select Batch_Item_Code, Batch_Code, Batch_Selling, Batch_Mrp, Batch_Comp, Batch_Loca,Batch_Ws_Price1,Batch_Ws_Price2,Batch_Ws_Price3 from mast_item_batch with (nolock)) b on Batch_Item_Code = item_code"
        ' Picks the highest BatchDtl_Code for each batch, so only one detail row per batch
        ' survives. That highest code is taken as the current cost row.
        Sql += " inner join (Select BatchDtl_Batch_Code, max(BatchDtl_Code) BatchDtl_Code from Mast_Item_Batch_Dtl with (nolock) group by BatchDtl_Batch_Code) bd on BatchDtl_Batch_Code = Batch_Code"
        ' Joins back to the detail table on that highest code to fetch its cost, taxable and tax
        ' columns, which the grouped subquery could not carry.
        Sql += " inner join (Select BatchDtl_Code, BatchDtl_Pur_Cost, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt from Mast_Item_Batch_Dtl with (nolock)) dtl on dtl.BatchDtl_Code = bd.BatchDtl_Code"
        Sql += " Inner join (Select Mfr_Code, Mfr_Name from Mast_mfr) mfr on Mfr_Code = Item_mfr "
        Sql += " Inner join (Select Brand_Code, Brand_Name from Mast_Brand) Brand on Brand_Code = Item_Brand "
        Sql += " Inner join (Select Maj_Code, Maj_Name from Mast_Category_Major) Major on Maj_Code = Item_Cat_Major "
        Sql += " Inner join (Select Min_Code, Min_Name from Mast_Category_Minor) Minor on Min_Code = Item_Cat_Minor"
        Sql += " Inner join (Select Int_Code, Int_Name from Mast_Category_Inter) Intor on Int_Code = Item_Cat_Inter"
        ' Get_MCL_Filt is given "where" as its opening keyword, together with the batch company
        ' and location columns and the selected codes.
        Sql += Get_MCL_Filt("where", "Batch_Comp", Prop_Multiple_Company_Code, "Batch_Loca", Prop_Multiple_Location_Code, False)

        If Cancel_Checkstate Then
            ' This condition is joined with And, so it relies on the text appended by Get_MCL_Filt
            ' having opened a where clause.
            Sql += " And Item_Cr_Date>='" & Sql_Date_Text(FromDt_Value) & "'"
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Column names match the aliases and batch columns of Get_Report_Prod_Pricelist_Query; NetCost
    ''' is the computed alias there.
    ''' </summary>
    Public Sub Set_Report_Prod_Pricelist_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Code", "ItemCode", 0, True, "", "", "L", False)
        MyRep.Add("Item_Id", "Item Id", 80, Nothing, "", "count", "L")
        MyRep.Add("Item_Name", "Item Name", 250, Nothing, "", "", "L", True)
        MyRep.Add("BatchDtl_Pur_Cost", "Cost", 100, Nothing, "#0.0000", "", "R")
        MyRep.Add("NetCost", "Net Cost", 100, Nothing, "#0.0000", "", "R")
        MyRep.Add("Batch_Selling", "Selling", 100, Nothing, "#,##,##,###.00", "", "R")
        MyRep.Add("Batch_Mrp", "MRP", 100, Nothing, "#,##,##,###.00", "", "R")
        MyRep.Add("Batch_Ws_Price1", "Ws1", 100, Nothing, "#,##,##,###.00", "", "R")
        MyRep.Add("Batch_Ws_Price2", "Ws2", 100, Nothing, "#,##,##,###.00", "", "R")
        MyRep.Add("Batch_Ws_Price3", "Ws3", 100, Nothing, "#,##,##,###.00", "", "R")
        MyRep.Add("Mfr_Name", "MFR", 150, Nothing, "", "", "L")
        MyRep.Add("Brand_Name", "Brand", 150, Nothing, "", "", "L")
        MyRep.Add("Maj_Name", "Cat Major", 150, Nothing, "", "", "L")
        MyRep.Add("Min_Name", "Cat Minor", 150, Nothing, "", "", "L")
        MyRep.Add("Int_Name", "Cat Inter", 150, Nothing, "", "", "L")
        ' Json is replaced only when the caller passed a non-empty string, the same convention as
        ' every column set in this module.
        If Not Json = "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    'Product Ean List

    Public Function Get_Report_Prod_Ean_Query(TmpSqlTable As String, Cancel_Checkstate As Boolean, FromDt_Value As Date)
        ' Returns one row per EAN code: an item with three codes gives three rows, and items with
        ' no code are dropped by the inner join.
        Sql = "Select "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Item_Eancode"
        Sql += " from mast_item with (nolock)"
        ' The EAN table's Item_Code is renamed to Ean_Item_Code inside the subquery so the join
        ' condition and outer select do not meet two columns named Item_Code.
        Sql += " inner join (Select Item_Code as Ean_Item_Code, Item_EanCode from mast_item_eancode with (nolock)) b on Ean_Item_Code = item_code"

        If Cancel_Checkstate Then
            Sql += " Where Item_Cr_Date>='" & Sql_Date_Text(FromDt_Value) & "'"
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Registers the four fields of the EAN query; Item_Code again goes first with width 0.
    ''' </summary>
    Public Sub Set_Report_Prod_Ean_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Code", "ItemCode", 0, True, "", "", "L", False)
        MyRep.Add("Item_Id", "Item Id", 80, Nothing, "", "count", "L")
        MyRep.Add("Item_Name", "Item Name", 350, Nothing, "", "", "L", True)
        MyRep.Add("Item_Eancode", "EanCode", 120, Nothing, "", "", "L")
        If Not Json = "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Lists customers with their group, type, area and price-level IDs. The inner joins mean a
    ''' customer missing any of those four links is left out.
    ''' </summary>
    Public Function Get_Report_Customer_Mast_Query(TmpSqlTable As String, Cancel_Checkstate As Boolean, FromDt_Value As Date)
        Sql = "Select "
        Sql += " Cust_Code"
        Sql += ", Cust_Id"
        Sql += ", Cust_Name"
        Sql += ", Cust_Mobile"
        Sql += ", Cust_Phone_Res"
        Sql += ", Cust_Address_1"
        Sql += ", Cust_Address_2"
        Sql += ", Cust_Address_3"
        Sql += ", Cust_Place"
        Sql += ", Cust_City"
        Sql += ", Cust_PinCode"
        Sql += ", Cust_Gst_Number"
        Sql += ", Case when Cust_Credit_Allowed = 1 then 'Yes' else 'No' end Cust_Credit_Allowed"
        Sql += ", Cust_Credit_Limit"
        Sql += ", Cust_Credit_Days"
        ' A stored date of 1900-01-01 is shown as an empty string. Any other date is turned into
        ' text with style 103, giving dd/mm/yyyy such as 25/12/1990, which is why the column set
        ' gives these no date format.
        Sql += ", case when Cust_DOB <> '1900-01-01' then convert(varchar(10), Cust_DOB, 103) else '' end as Cust_DOB"
        Sql += ", case when Cust_MD <> '1900-01-01' then convert(varchar(10), Cust_MD, 103) else '' end as Cust_MD"
        Sql += ", Case when Cust_HomeDeliv_Allowed = 1 then 'Yes' else 'No' end Cust_HomeDeliv_Allowed"
        Sql += ", Case when Cust_Loyalty_Allowed = 1 then 'Yes' else 'No' end Cust_Loyalty_Allowed"
        Sql += ", Case when Cust_Offer_Allowed = 1 then 'Yes' else 'No' end Cust_Offer_Allowed"
        Sql += ", Case when Cust_Discount_Allowed = 1 then 'Yes' else 'No' end Cust_Discount_Allowed"
        Sql += ", Cust_Emotion_Remark"
        Sql += ", Cust_Group_Id"
        Sql += ", Cust_Type_Id"
        Sql += ", Area_Id"
        Sql += ", Pl_Id"
        Sql += ", Cust_Cr_Date As Created"
        Sql += ", Case when Cust_Status = 1 then 'Active' else 'In-Active' end as Cust_Status"
        ' Created is the only real date column here; it is formatted by the report column, not in
        ' SQL.
        Sql += " from mast_customer with (nolock)"
        ' Each subquery selects the code, ID and name, but only the ID reaches the outer select.
        Sql += " inner join (Select Cust_Group_Code, Cust_Group_ID, Cust_Group_Name from mast_cust_groups with (nolock)) grp on Cust_Group_Code = Cust_Groups"
        Sql += " inner join (Select Cust_Type_Code, Cust_Type_ID, Cust_Type_Name from Mast_Cust_Type with (nolock)) Typ on Cust_Type_Code = Cust_Type"
        Sql += " inner join (Select Area_Code, Area_ID, Area_Name from Mast_Area with (nolock)) Area on Area_Code = Cust_Area_Code"
        Sql += " inner join (Select Pl_Code, Pl_ID, Pl_Name from Mast_Price_Level with (nolock)) Price on Pl_Code = Cust_Price_Level"

        If Cancel_Checkstate Then
            Sql += " Where Cust_Cr_Date>='" & Sql_Date_Text(FromDt_Value) & "'"
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Cust_DOB and Cust_MD arrive as preformatted text from the query, so they get no format
    ''' string here, unlike Created.
    ''' </summary>
    Public Sub Set_Report_Customer_Mast_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Cust_Code", "Cust_Code", 0, True, "", "", "L", False)
        MyRep.Add("Cust_Id", "Id", 80, Nothing, "", "count", "L")
        MyRep.Add("Cust_Name", "Name", 350, Nothing, "", "", "L", True)
        MyRep.Add("Cust_Mobile", "Mobile", 80, Nothing, "", "", "L")
        MyRep.Add("Cust_Phone_Res", "Phone", 80, Nothing, "", "", "L")
        MyRep.Add("Cust_Address_1", "Address_1", 120, Nothing, "", "", "L")
        MyRep.Add("Cust_Address_2", "Address_2", 120, Nothing, "", "", "L")
        MyRep.Add("Cust_Address_3", "Address_3", 120, Nothing, "", "", "L")
        MyRep.Add("Cust_Place", "Place", 120, Nothing, "", "", "L")
        MyRep.Add("Cust_City", "City", 120, Nothing, "", "", "L")
        MyRep.Add("Cust_PinCode", "PinCode", 80, Nothing, "", "", "L")
        MyRep.Add("Cust_Gst_Number", "GstTin", 120, Nothing, "", "", "L")
        MyRep.Add("Cust_Credit_Allowed", "Allow Credit", 50, Nothing, "", "", "L")
        MyRep.Add("Cust_Credit_Limit", "Credit Limit", 80, Nothing, "", "", "R")
        MyRep.Add("Cust_Credit_Days", "Credit Days", 50, Nothing, "", "", "L")
        ' Keep these plain-text columns unformatted; a date format here would meet strings, not
        ' dates.
        MyRep.Add("Cust_DOB", "D.O.B", 80, Nothing, "", "", "L")
        MyRep.Add("Cust_MD", "M.D", 80, Nothing, "", "", "L")
        MyRep.Add("Cust_HomeDeliv_Allowed", "Allow HomeDeliv", 50, Nothing, "", "", "L")
        MyRep.Add("Cust_Loyalty_Allowed", "Allow Loyalty", 50, Nothing, "", "", "L")
        MyRep.Add("Cust_Offer_Allowed", "Allow Offer", 50, Nothing, "", "", "L")
        MyRep.Add("Cust_Discount_Allowed", "Allow Discount", 50, Nothing, "", "", "L")
        MyRep.Add("Cust_Emotion_Remark", "Emotion Remark", 120, Nothing, "", "", "L")
        MyRep.Add("Cust_Group_Id", "Group ID", 70, Nothing, "", "", "L")
        MyRep.Add("Cust_Type_Id", "Type ID", 70, Nothing, "", "", "L")
        MyRep.Add("Area_Id", "Area ID", 70, Nothing, "", "", "L")
        MyRep.Add("Pl_Id", "PriceLvl ID", 70, Nothing, "", "", "L")
        ' Created is the alias of Cust_Cr_Date, formatted day-first like the other master reports.
        MyRep.Add("Created", "Created", 100, Nothing, "dd/MM/yyyy", "", "L")
        MyRep.Add("Cust_Status", "Status", 80, Nothing, "", "", "L")

        If Not Json = "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''Distributor Master
    Public Function Get_Report_Dist_Mast_Query(TmpSqlTable As String, Cancel_Checkstate As Boolean, FromDt_Value As Date)
        ' Lists distributors with their payment mode, purchase type, distributor type and area
        ' names, optionally limited to those created on or after FromDt_Value.
        Sql = "Select"
        Sql += " Dist_Code"
        Sql += ", Dist_Id"
        Sql += ", Dist_Name"
        Sql += ", Dist_Cont_Person"
        Sql += ", Dist_Mobile_1"
        Sql += ", Dist_Mobile_2"
        Sql += ", Dist_Phone_1"
        Sql += ", Dist_Phone_2"
        Sql += ", Dist_Email"
        Sql += ", Dist_Address_1"
        Sql += ", Dist_Address_2"
        Sql += ", Dist_Address_3"
        Sql += ", Dist_Place"
        Sql += ", Dist_City"
        Sql += ", Dist_PinCode"
        Sql += ", Dist_GST_Number"
        Sql += ", Dist_ODays"
        Sql += ", Dist_PDays"
        Sql += ", Dist_Payable_Name"
        ' Payment mode is a left join, so distributors without one are kept and show an empty name
        ' instead of NULL.
        Sql += ", isnull(Dist_Paym_Name, '') as Dist_Paym_Name"
        Sql += ", Purc_Type_Name"
        Sql += ", Dist_Type_Name"
        Sql += ", Dist_Area_Name"
        Sql += ", Dist_Credit_Days"
        Sql += ", Dist_Lead_Days"
        Sql += ", Dist_Cr_Date As Created"
        Sql += ", Case when Dist_Status = 1 then 'Active' else 'In-Active' end as Dist_Status"
        Sql += " from Mast_Distributor with (nolock)"
        ' Left joins here and on tax keep distributors without a payment mode or tax code.
        Sql += " Left outer join (Select Dist_Paym_Code, Dist_Paym_Name from Mast_Dist_Paym with (nolock)) a1 on Dist_Paym_Code = Dist_Payment_Mode"
        ' The purchase type, distributor type and area joins are inner, so a distributor missing
        ' any of them is dropped.
        Sql += " Inner join (Select Purc_Type_Code, Purc_Type_Name from Mast_Purc_Type with (nolock)) a2 on Purc_Type_Code = Dist_Purc_Type"
        Sql += " Inner join (Select Dist_Type_Code, Dist_Type_Name from Mast_Dist_Type with (nolock)) a3 on Dist_Type_Code = Dist_Type"
        Sql += " Inner join (Select Dist_Area_Code, Dist_Area_Name from Mast_Dist_Area with (nolock)) a4 on Dist_Area_Code = Dist_Area"
        Sql += " Left outer join (Select Tax_Code, Tax_Perc from Mast_Tax with (nolock)) a5 on Tax_Code = Dist_Cst_Tax_Code"

        If Cancel_Checkstate Then
            Sql += " Where Dist_Cr_Date>='" & Sql_Date_Text(FromDt_Value) & "'"
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Column names follow the aliases of Get_Report_Dist_Mast_Query; Created is Dist_Cr_Date.
    ''' </summary>
    Public Sub Set_Report_Dist_Mast_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_Code", "Dist_Code", 0, True, "", "", "L", False)
        MyRep.Add("Dist_Id", "Id", 80, Nothing, "", "count", "L")
        MyRep.Add("Dist_Name", "Name", 350, Nothing, "", "", "L", True)
        MyRep.Add("Dist_Cont_Person", "Contact Person", 150, Nothing, "", "", "L")
        MyRep.Add("Dist_Mobile_1", "Mobile1", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_Mobile_2", "Mobile2", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_Phone_1", "Phone1", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_Phone_2", "Phone2", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_Email", "Email", 100, Nothing, "", "", "L")
        MyRep.Add("Dist_Address_1", "Address_1", 120, Nothing, "", "", "L")
        MyRep.Add("Dist_Address_2", "Address_2", 120, Nothing, "", "", "L")
        MyRep.Add("Dist_Address_3", "Address_3", 120, Nothing, "", "", "L")
        MyRep.Add("Dist_Place", "Place", 120, Nothing, "", "", "L")
        MyRep.Add("Dist_City", "City", 120, Nothing, "", "", "L")
        MyRep.Add("Dist_PinCode", "PinCode", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_GST_Number", "GstTin", 150, Nothing, "", "", "L")
        MyRep.Add("Dist_ODays", "Order Days", 150, Nothing, "", "", "L")
        MyRep.Add("Dist_PDays", "Payment Days", 150, Nothing, "", "", "L")
        MyRep.Add("Dist_Payable_Name", "Payable Name", 150, Nothing, "", "", "L")
        ' Dist_Paym_Name is empty, not NULL, for distributors without a payment mode, because of
        ' the isnull in the query.
        MyRep.Add("Dist_Paym_Name", "Payment Type", 80, Nothing, "", "", "L")
        MyRep.Add("Purc_Type_Name", "Purc Type", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_Type_Name", "Dist Type", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_Area_Name", "Area", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_Credit_Days", "Credit Days", 50, Nothing, "", "", "R")
        MyRep.Add("Dist_Lead_Days", "Lead Days", 80, Nothing, "", "", "R")
        MyRep.Add("Created", "Created", 100, Nothing, "dd/MM/yyyy", "", "L")
        MyRep.Add("Dist_Status", "Status", 80, Nothing, "", "", "L")
        If Not Json = "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''Offer Status
    Public Function Get_Report_Offer_Status_Query(TmpSqlTable As String)
        ' Lists offers with their product conditions, issue values and category targets, with no
        ' date filter. Because of the chain of left joins, one offer head can produce several
        ' rows, one per matching product, issue and sub-product combination.
        Sql = "Select Off_Head_Code,"
        Sql += " Off_Head_Name,"
        Sql += " Off_Pro_Item_code,"
        Sql += " Off_Head_From_date,"
        Sql += " Off_Head_to_date,"
        ' Family codes 1, 2 and 4 get fixed labels; any other family falls back to the OfferOn
        ' label worked out from the sub-product category further down.
        Sql += " Case when Off_Head_Family_code=1 Then 'Bill Offers' "
        Sql += " When Off_HEad_FAmily_code=2 then 'Item Offer'"
        Sql += " When Off_Head_FAmily_Code=4 Then 'Customized Offer' Else OfferOn End Offer_Category, "
        ' A positive product item code shows that item's Id. Otherwise the resolved category,
        ' manufacturer, brand or variant name is shown, and NULL becomes an empty string.
        Sql += " Case when Off_Pro_Item_code>0 then isnull(Item_Id,'') Else isnull(Offer_Category_Name,'') End Offer_On_Name,"
        ' The isnull wrappers give offers with no product or issue rows empty names and zero
        ' values rather than NULLs, since every join from the head is a left join.
        Sql += " Item_Name,Isnull(Moo_Name,'')Moo_Name,Isnull(MoP_Name,'')MoP_Name,Isnull(Off_pro_offer_start_value,0)Start_Value,Isnull(Off_pro_offer_end_value,0) As End_Value,Isnull(MoT_Name,'')MoT_Name,Isnull(Off_Iss_Offer_Value,0)Offer_Value,"
        Sql += " Case When Off_Head_Status=0 Then 'In-Active' Else  'Active' End Offer_Status,"
        Sql += " Off_subPro_category_id,"
        Sql += " Var_Item_code"
        Sql += " From Mast_Offer_Head"
        ' Product subquery: each offer product row with its based-on and operator names, plus any
        ' matching issue and sub-product rows.
        Sql += " left join ("
        ' Offer_Category_Name and OfferOn come from the Subproduct join further down, and are
        ' selected here so the outer query can read them.
        Sql += " Select Mot_Name,Mop_Name,Moo_Name,Off_Pro_Offer_Code,Off_Pro_Item_code,Off_Subpro_Item_Code,Off_pro_offer_start_value,Off_pro_offer_end_value,Off_subPro_category_id,var_item_code,Off_Pro_Offer_On,Isnull(OfferOn,0) As OfferOn ,Isnull(Offer_Category_Name,0) as Offer_Category_Name,Off_Iss_Offer_Value From Mast_Offer_Product"
        ' These two joins are inner, so a product row whose based-on or condition code has no
        ' master row is dropped from this subquery.
        Sql += " Inner join Mast_Offer_On on Moo_code=Off_Pro_Offer_Based_On"
        Sql += " Inner join Mast_Offer_Operator on Mop_code=Off_Pro_Offer_Condition"
        ' Issue rows are matched on both the offer code and the item code, so each product row
        ' picks up only the issue for its own item.
        Sql += " Left join ("
        Sql += " select Mot_Name,off_iss_offer_code,Off_Iss_Offer_on,Off_Iss_Offer_Type,Off_Iss_Item_code,Off_Iss_Offer_Value,Off_Iss_Offer_Extra_condition"
        Sql += " From Mast_Offer_Issue"
        Sql += " Inner join Mast_Offer_Type on MoT_code=Off_Iss_Offer_Type"
        ' Mot_Name comes through this join from Mast_Offer_Type, so an issue with an unknown offer
        ' type is dropped before it can reach the product row.
        Sql += " )Issue on Off_Pro_Offer_Code=Off_Iss_Offer_Code and Off_Iss_Item_Code=off_pro_item_code "
        Sql += " Left join "
        ' Subproduct subquery: resolves each sub-product code to a display name according to its
        ' category id.
        Sql += " (Select Prod.off_subpro_offer_Code As off_subpro_offer_Code,Prod.off_subpro_Item_code As off_subpro_Item_code,var_item_code,"
        Sql += " Prod.Off_subPro_category_id As Off_subPro_category_id,"
        ' Category ids 1 to 6 pick the major, minor, inter category, manufacturer, brand or
        ' variant name in that order; any other id gives an empty string.
        Sql += " Case when Prod.Off_subpro_Category_id=1 Then Maj_NAme"
        Sql += " when Prod.Off_subpro_Category_id=2 Then Min_Name"
        Sql += " when Prod.Off_subpro_Category_id=3 Then Int_Name"
        Sql += " when Prod.Off_subpro_Category_id=4 Then Mfr_Name"
        Sql += " when Prod.Off_subpro_Category_id=5 Then Brand_Name "
        Sql += " When Prod.Off_SubPro_Category_id=6 then Var_Id else '' end Offer_Category_Name"
        Sql += " ,OfferOn"
        Sql += " From Mast_Offer_Sub_Product Prod inner join "
        Sql += " ("
        ' Inner subquery joins every possible master, but only the one matching the row's category
        ' can ever match.
        Sql += " Select off_subpro_offer_Code,off_subpro_Item_code,Off_subPro_category_id,Maj_Name,var_item_code,"
        Sql += " Min_Name,Int_Name,MFr_NAme,Brand_Name,Var_Id,"
        ' Same id-to-label mapping as the name choice above; this label is what the outer query
        ' falls back to for offer families other than 1, 2 and 4.
        Sql += " Case When Off_SubPro_Category_id=1 Then 'Major Category'"
        Sql += " When Off_SubPro_Category_id=2 Then 'Minor Category'"
        Sql += " When Off_SubPro_Category_id=3 Then 'Inter Category'"
        Sql += " When Off_SubPro_Category_id=4 Then 'Manufacturer'"
        Sql += " When Off_SubPro_Category_id=5 Then 'Brand'"
        Sql += " When Off_SubPro_Category_id=6 Then 'VARIANT' else '' End OfferOn"
        Sql += " From Mast_Offer_Sub_Product"
        ' The join key is the sub-product code only when the category id selects this table, and
        ' an empty string otherwise. Each row therefore matches at most the one master its
        ' category names; for example, id 5 joins only Mast_Brand.
        Sql += " left join Mast_Category_Major on Maj_code=case when  Off_subpro_Category_id=1 then off_subpro_item_code else '' end"
        Sql += " left join Mast_Category_Minor on Min_code=case when  Off_subpro_Category_id=2 then off_subpro_item_code else '' end"
        Sql += " left join Mast_Category_Inter on Int_code=case when  Off_subpro_Category_id=3 then off_subpro_item_code else '' end"
        Sql += " left join Mast_Mfr on Mfr_code=case when  Off_subpro_Category_id=4 then off_subpro_item_code else '' end"
        Sql += " left join Mast_Brand on Brand_code=case when  Off_subpro_Category_id=5 then off_subpro_item_code else '' end"
        ' Variant sub-products are matched on Var_Batchsum_code, and the variant row also supplies
        ' var_item_code, which the final item join uses.
        Sql += " left join Mast_Item_Variant_Dtl on Var_Batchsum_code=case when  Off_subpro_Category_id=6 then off_subpro_item_code else '' end"
        ' The subquery is joined back to Mast_Offer_Sub_Product on both offer code and item code,
        ' attaching the resolved names to each sub-product row.
        Sql += " ) Dtl on Dtl.Off_Subpro_offer_code=Prod.Off_Subpro_offer_code and dtl.Off_SubPro_Item_Code=prod.Off_SubPro_Item_Code "
        ' Sub-products attach by offer code alone, so every sub-product of an offer repeats on
        ' every product row of that offer.
        Sql += " ) Subproduct on off_subpro_offer_code=Off_Pro_Offer_Code"
        ' All product data hangs off the head by offer code; heads with no product rows still
        ' appear once.
        Sql += " ) Product on Off_Head_code=Off_Pro_Offer_Code"
        ' The item shown is the variant's item for category 6 and the product's own item
        ' otherwise. With neither present, Item_Name is NULL.
        Sql += " Left join Mast_Item on item_code=Case when Off_subpro_Category_id=6 then var_item_code else Off_Pro_Item_code End"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the visible offer columns by the aliases of Get_Report_Offer_Status_Query;
    ''' Off_Head_Code comes first with width 0.
    ''' </summary>
    Public Sub Set_Report_Offer_Status_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' Columns selected by the query but not added here do not appear in this layout.
        MyRep.Add("Off_Head_Code", "Off_Head_Code", 0, True, "", "", "L", False)
        MyRep.Add("Off_Head_Name", "Offer Name", 200, Nothing, "", "", "L", False)
        MyRep.Add("Off_Head_From_date", "From Date", 100, Nothing, "dd/MM/yyyy", "", "L", False)
        MyRep.Add("Off_Head_to_date", "To Date", 100, Nothing, "dd/MM/yyyy", "", "L", False)
        MyRep.Add("Offer_Category", "Offer Category", 150, Nothing, "", "", "L", True)
        MyRep.Add("Offer_On_Name", "Offer On", 150, Nothing, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 250, Nothing, "", "", "L")
        MyRep.Add("Moo_Name", "Offer With", 100, Nothing, "", "", "L")
        MyRep.Add("MoP_Name", "Offer Condition", 100, Nothing, "", "", "L")
        MyRep.Add("Start_Value", "Start Value", 80, Nothing, "", "", "L")
        MyRep.Add("End_Value", "End Value", 80, Nothing, "", "", "L")
        MyRep.Add("MoT_Name", "Offer Type", 100, Nothing, "", "", "L")
        MyRep.Add("Offer_Value", "Offer Value", 80, Nothing, "", "", "L")
        MyRep.Add("Offer_Status", "Status", 80, Nothing, "", "", "L")
        If Not Json = "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''Dist Vs Item
    Public Function Get_Report_Dist_Vs_Item_Query(TmpSqlTable As String, Cancel_Checkstate As Boolean, FromDt_Value As Date)
        ' One row per distributor-item detail row, with the distributor's GST number and that
        ' distributor's cost, selling, MRP and ROI for the item.
        Sql = "Select "
        Sql += " Item_code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Distitem_Dist_Code"
        Sql += ", Dist_Name"
        Sql += ", Dist_Gst_Number"
        Sql += ", DistItem_Vat_Perc"
        Sql += ", DistItem_Item_Disc_Perc"
        Sql += ", DistItem_Cost"
        Sql += ", DistItem_selling"
        Sql += ", Distitem_Mrp"
        Sql += ", Distitem_ROI"
        ' The date filter below tests Dist_Cr_Date, so it limits by when the distributor was
        ' created, not when the item or link was.
        Sql += " From mast_dist_item_dtl with (nolock)"
        ' Both joins are inner, so detail rows pointing at a missing distributor or item are
        ' dropped.
        Sql += " inner join Mast_Distributor on dist_code=Distitem_Dist_Code"
        Sql += " inner join mast_item on item_code=distitem_item_code"
        ' Only a single Where is added, so any further condition must be joined with And.
        If Cancel_Checkstate Then
            Sql += " Where Dist_Cr_Date>='" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        Return Sql
    End Function

    ''' <summary>
    ''' Both Item_code and Distitem_Dist_Code are registered with width 0, while Item_Name and
    ''' Dist_Name carry the extra True flag.
    ''' </summary>
    Public Sub Set_Report_Dist_Vs_Item_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Item_code", "Item_code", 0, True, "", "", "L", False)
        MyRep.Add("Item_Id", "Item Id", 80, Nothing, "", "", "L", False)
        MyRep.Add("Item_Name", "Item Name", 350, Nothing, "", "", "L", True)
        MyRep.Add("Distitem_Dist_Code", "Distitem_Dist_Code", 0, True, "", "", "L", False)
        MyRep.Add("Dist_Name", "Distributor Name", 350, Nothing, "", "", "L", True)
        MyRep.Add("Dist_Gst_Number", "Gstin", 130, Nothing, "", "", "L")
        MyRep.Add("DistItem_Vat_Perc", "Gst %", 80, Nothing, "", "", "L")
        MyRep.Add("DistItem_Item_Disc_Perc", "Item Disc %", 80, Nothing, "", "", "L")
        MyRep.Add("DistItem_Cost", "Cost", 120, Nothing, "", "", "L")
        MyRep.Add("DistItem_selling", "Selling", 120, Nothing, "", "", "L")
        MyRep.Add("Distitem_Mrp", "Mrp", 120, Nothing, "", "", "L")
        MyRep.Add("Distitem_ROI", "ROI", 120, Nothing, "", "", "L")
        If Not Json = "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''Dist Type Item List
    Public Function Get_Report_Dist_Type_Item_Query(TmpSqlTable As String)
        ' Lists items of distributors whose type is above zero, with the item's total stock and
        ' the selling, MRP and cost from that distributor's last purchase of it.
        Sql = "Select "
        Sql += " Dist_type_Name"
        Sql += ", Dist_id"
        Sql += ", Dist_name"
        Sql += ", Item_id"
        Sql += ", Item_name"
        Sql += ", Stock"
        Sql += ", Purc_date as Last_Pur_Date"
        Sql += ", Purc_selling"
        Sql += ", Purc_mrp"
        ' The table hint has no With keyword here, while the other tables in this statement use
        ' With (nolock).
        Sql += ", Purc_Taxable_Cost From Mast_distributor (nolock)"
        Sql += " inner join MAst_dist_type With (nolock) on dist_type_code=dist_type "
        Sql += " inner join mast_dist_item_dtl With (nolock) on distitem_dist_code=dist_code"
        Sql += " inner join mast_item With (nolock) on item_code=distitem_item_code "
        ' Matches the purchase line by the distributor item's last transaction number and item
        ' code, so each row shows that one purchase's prices. An item with no such line is
        ' dropped.
        Sql += " inner join tran_purc_dtl dtl With (nolock) on purc_no=distitem_last_tran_no and distitem_item_code=purc_item_code"
        Sql += " inner join tran_purc_head head With (nolock) on head.purc_no=dtl.purc_no"
        ' Stock is the sum of current stock over all batches of the item, taken across every
        ' location; items with no batch rows are dropped by the inner join.
        Sql += " inner join (select batch_item_code,sum(batch_cur_stock) stock from mast_item_batch With (nolock) "
        Sql += " group by batch_item_code) batch on batch_item_code=item_code"
        ' Distributors with type 0 or below are excluded.
        Sql += " where dist_type>0"
        Return Sql
    End Function

    ''' <summary>
    ''' Last_Pur_Date is the alias of Purc_date from the purchase head and gets a day-first date
    ''' format.
    ''' </summary>
    Public Sub Set_Report_Dist_Type_Item_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_type_Name", "Type Name", 200, Nothing, "", "", "L")
        MyRep.Add("Dist_id", "Dist Id", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_name", "Distributor Name", 350, Nothing, "", "", "L", True)
        MyRep.Add("Item_id", "Item Id", 80, Nothing, "", "", "L")
        MyRep.Add("Item_name", "Item Name", 350, Nothing, "", "", "L")
        MyRep.Add("Last_Pur_Date", "LastPur Date", 100, Nothing, "dd/MM/yyyy", "", "L", False)
        MyRep.Add("Stock", "Stock", 80, Nothing, "", "", "L")
        MyRep.Add("Purc_selling", "Selling", 120, Nothing, "", "", "L")
        MyRep.Add("Purc_mrp", "Mrp", 120, Nothing, "", "", "L")
        MyRep.Add("Purc_Taxable_Cost", "Net Cost", 120, Nothing, "", "", "L")
        If Not Json = "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''Dist Offered Item List
    Public Function Get_Report_Dist_Offer_Item_Query(TmpSqlTable As String)
        ' Lists every distributor item offer with its dates and quantities, with no filter, joined
        ' to the item for its Id and name.
        Sql = "Select "
        Sql += " Dist_Off_No"
        Sql += ", Dist_Off_Item_code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Dist_Off_Date as CrDate"
        Sql += ", Dist_Off_From_Date"
        Sql += ", Dist_Off_To_Date"
        Sql += ", Dist_Off_Qty"
        Sql += ", Dist_Off_Mrp"
        Sql += ", Dist_Off_Selling"
        Sql += ", Dist_Off_Pur_Qty"
        Sql += ", Dist_Off_Sold_Qty"
        ' The inner join drops offers whose item code has no item row.
        Sql += " From Mast_Dist_Item_Offer With (nolock) "
        Sql += " Inner join mast_item With (nolock) on item_code=Dist_Off_Item_code"
        Return Sql
    End Function

    ''' <summary>
    ''' CrDate is the alias of Dist_Off_Date in the query; the three offer dates share the day-first
    ''' format.
    ''' </summary>
    Public Sub Set_Report_Dist_Offer_Item_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_Off_No", "Offer No", 80, Nothing, "", "", "L", False)
        MyRep.Add("Dist_Off_Item_code", "Item_code", 0, True, "", "", "L", False)
        MyRep.Add("Item_Id", "Item Id", 80, Nothing, "", "", "L", False)
        MyRep.Add("Item_Name", "Item Name", 350, Nothing, "", "", "L", True)
        MyRep.Add("CrDate", "Create Date", 100, Nothing, "dd/MM/yyyy", "", "L", False)
        MyRep.Add("Dist_Off_From_Date", "From Date", 100, Nothing, "dd/MM/yyyy", "", "L", False)
        MyRep.Add("Dist_Off_To_Date", "To Date", 100, Nothing, "dd/MM/yyyy", "", "L", False)
        MyRep.Add("Dist_Off_Qty", "Offer Qty", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_Off_Mrp", "Mrp", 120, Nothing, "", "", "L")
        MyRep.Add("Dist_Off_Selling", "Off Price", 120, Nothing, "", "", "L")
        MyRep.Add("Dist_Off_Pur_Qty", "In Qty", 80, Nothing, "", "", "L")
        MyRep.Add("Dist_Off_Sold_Qty", "Sold Qty", 80, Nothing, "", "", "L")
        If Not Json = "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
End Module
