' Builds the report-selection trees for the purchase reports, one function per report group, and
' can also return each tree as JSON. Every function takes the same path. It appends bold, coloured
' top-level group nodes to the supplied TreeView, hangs report leaves under them by looking each
' group up by key, and then expands and styles the tree. Only when the caller passes a non-empty
' Json string does it walk the top-level nodes and build a {"data":[...]} document, with each
' group's children supplied by Get_TreeNode_Child. The ByRef Json argument is both the switch and
' the output, and the same text is returned; any exception makes the return value the exception's
' message instead.
Imports C1.C1Zip
Imports System.Data.SqlClient
Imports System.Net.Mail

Partial Module Mod_Webservice_Pur
    ''' <summary>
    ''' Bill-wise tree. Three groups are always present, and two more (LR entry and distributor
    ''' agent) are added only for Apparel or HyperMarket installs. The JSON form is built only when
    ''' requested.
    ''' </summary>
    Public Function Generate_Report_Nodes_Purchase_Billwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            ' Group nodes carry their own bold 10pt NodeFont and the back and fore colours held in
            ' ModCommon_Variables. Leaves get no NodeFont, so they fall back to the tree's font
            ' set further down.
            Dim nde As New TreeNode
            With nde
                .Text = "Summary"
                .Name = "PurcSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            ' Nodes are appended to whatever the TreeView already holds and nothing is cleared
            ' first. A second call on the same tree therefore duplicates every group, and the key
            ' lookups below would find the first copy.
            Tv_RepBar.Nodes.Add(nde)

            ' Reusing the variable doesn't detach the earlier node; it already belongs to the
            ' tree's collection.
            nde = New TreeNode
            With nde
                .Text = "Detail"
                .Name = "PurcDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)
            nde = New TreeNode
            With nde
                .Text = "Acknowledgement"
                .Name = "PurcAck"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)
            ' This test must stay identical to the one guarding the LR and agent leaves below.
            ' Those lookups assume these two groups exist, and a missing group makes the lookup
            ' return Nothing and the function fail.
            If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                nde = New TreeNode
                With nde
                    .Text = "Lr Entry"
                    .Name = "PurcLR"
                    .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                    .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(nde)

                nde = New TreeNode
                With nde
                    .Text = "Distributor Agent"
                    .Name = "Agent"
                    .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                    .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(nde)
            End If
            With Tv_RepBar
                ' The string indexer finds a node by its Name key, so every group has to be added
                ' before its children. An unmatched key yields Nothing, the .Nodes call then
                ' throws, and the caller gets the exception message instead of JSON.
                .Nodes("PurcSum").Nodes.Add("MonSum", "Monthly Summary")
                .Nodes("PurcSum").Nodes.Add("DailySum", "Daily Summary")
                .Nodes("PurcDtl").Nodes.Add("Detail", "Purchase Detail")
                .Nodes("PurcDtl").Nodes.Add("DistGrpDtl", "Distributor wise Detail")
                .Nodes("PurcAck").Nodes.Add("AckPendSum", "Pending Summary")
                .Nodes("PurcAck").Nodes.Add("AckDtl", "Acknowledgement Detail")
                .Nodes("PurcAck").Nodes.Add("AckPend", "Pending Detail")
                .Nodes("PurcAck").Nodes.Add("AckClos", "Closed Detail") '031216
                If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                    ' Key lookup in a TreeNodeCollection ignores case, so "PurcLr" finds the group
                    ' named "PurcLR".
                    .Nodes("PurcLr").Nodes.Add("LRPendSum", "Pending Summary")
                    .Nodes("PurcLr").Nodes.Add("LRPend", "Pending Detail")
                    .Nodes("PurcLr").Nodes.Add("LRStatus", "LR Status")
                    .Nodes("PurcLr").Nodes.Add("LRClosed", "Closed Detail") '26032018
                    .Nodes("Agent").Nodes.Add("AgentSum", "Summary")
                    .Nodes("Agent").Nodes.Add("AgentDtl", "Bill Wise Detail")
                End If

                ' Expanding only after every leaf exists ensures the conditional groups open as
                ' well.
                .ExpandAll()
                ' This regular 9pt font is what the leaves display in; the groups keep their bold
                ' 10pt NodeFont.
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            ' Node_Array accumulates the top-level JSON objects as plain text. It starts empty so
            ' that the first object gets no leading separator.
            Dim Node_Array As String = ""
            Dim Child_Node_Array As String
            'Loop to convert treeview nodes into JSON Array
            If Json <> "" Then
                ' Reached only when Json was non-empty on entry. An empty or Nothing value
                ' (Nothing compares equal to "" in VB) skips serialisation and is returned
                ' unchanged. Only top-level nodes are visited here; their leaves come from
                ' Get_TreeNode_Child.
                For Each nd As TreeNode In Tv_RepBar.Nodes
                    ' The ", " separator goes before every object except the first, so no trailing
                    ' comma is produced.
                    If Node_Array <> "" Then Node_Array = Node_Array & ", "
                    Node_Array = Node_Array & "{"
                    ' For the first group this writes {"name":"PurcSum","text":"Summary". Name and
                    ' Text are placed between the quotes exactly as stored.
                    Node_Array = Node_Array & """name"":""" & nd.Name & """,""text"":""" & nd.Text & """"

                    ' GetNodeCount(False) counts direct children only. A group with no leaves gets
                    ' no "child" key at all rather than an empty array.
                    If nd.GetNodeCount(False) > 0 Then
                        Node_Array = Node_Array & ","
                        Node_Array = Node_Array & """child"":["
                        'Get Child Nodes of Parent Node so that "ParentSpan" be dynamic
                        Child_Node_Array = Get_TreeNode_Child(nd)
                        Node_Array = Node_Array & Child_Node_Array
                        Node_Array = Node_Array & "]"
                    End If

                    ' The closing brace comes after the optional child array, so the array stays
                    ' inside its group's object.
                    Node_Array = Node_Array & "}"
                Next
                ' For a standard install this gives {"data":[{PurcSum…}, {PurcDtl…}, {PurcAck…}]},
                ' and Apparel or HyperMarket adds the PurcLR and Agent objects for five in all.
                ' Assigning to the ByRef Json hands the caller the same text as the return value.
                Json = "{""data"":[" & Node_Array & "]}"
            End If
            Generate_Report_Nodes_Purchase_Billwise = Json
        Catch ex As Exception
            ' Json is assigned only after the loop finishes, so on failure it keeps the caller's
            ' original value. The tree keeps whatever nodes were added before the exception.
            Generate_Report_Nodes_Purchase_Billwise = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Item-wise tree with four groups: product summaries, product details, tax and reorder. Only
    ''' the Electronics business type adds an extra detail leaf.
    ''' </summary>
    Public Function Generate_Report_Nodes_Purchase_Itemwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim nde As New TreeNode
            With nde
                .Text = "Summary"
                .Name = "ProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            ' As in the bill-wise tree, nodes are appended to the existing collection, so the
            ' caller is expected to pass a tree without these groups.
            Tv_RepBar.Nodes.Add(nde)

            nde = New TreeNode
            With nde
                .Text = "Detail"
                .Name = "ProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            nde = New TreeNode
            With nde
                .Text = "Tax"
                .Name = "Tax"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            nde = New TreeNode
            With nde
                .Text = "Reorder"
                .Name = "Reorder"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            With Tv_RepBar
                ' This leaf reuses its parent's key "ProdSum". That is harmless, because
                ' Tv_RepBar.Nodes("ProdSum") searches only the top-level collection, so every
                ' later lookup still finds the group and not this leaf.
                .Nodes("ProdSum").Nodes.Add("ProdSum", "Product Summary")
                .Nodes("ProdSum").Nodes.Add("MfrSum", "Mfr Summary")
                .Nodes("ProdSum").Nodes.Add("BrandSum", "Brand Summary")
                .Nodes("ProdSum").Nodes.Add("MajorSum", "Major Summary")
                .Nodes("ProdSum").Nodes.Add("MinorSum", "Minor Summary")
                .Nodes("ProdSum").Nodes.Add("InterSum", "Inter Summary")
                .Nodes("ProdSum").Nodes.Add("FloorSum", "Floor Summary")
                .Nodes("ProdSum").Nodes.Add("FloorMonSum", "Floor Monthly Summary")
                .Nodes("ProdDtl").Nodes.Add("ProdDetail", "Product Detail")
                .Nodes("ProdDtl").Nodes.Add("CostVarDetail", "Cost Varience")
                .Nodes("ProdDtl").Nodes.Add("PurcvsPo", "Purc vs Po")
                .Nodes("ProdDtl").Nodes.Add("PoSummary", "Po Summary")
                .Nodes("ProdDtl").Nodes.Add("PoDtl", "Po Detail")
                .Nodes("ProdDtl").Nodes.Add("Purc_Inv_dtl", "Purchase Invoice Wise Stock")
                .Nodes("ProdDtl").Nodes.Add("PoDtlNote", "Po Item Remarks") '031216 Added
                ' Electronics installs are the only ones that list serialised items, and the leaf
                ' lands last under Detail. The tree shape for other business types is unchanged.
                If Installed_Business_Type = Relax_Business_Type.Electronics Then
                    .Nodes("ProdDtl").Nodes.Add("Purc_Serial_Dtl", "Serialized Item Detail")
                End If
                ' Tax and Reorder are separate top-level groups, so they appear as separate
                ' objects in the JSON, not inside ProdDtl.
                .Nodes("Tax").Nodes.Add("TaxSum", "Tax Summary")
                .Nodes("Tax").Nodes.Add("TaxDtl", "Tax Detail")
                .Nodes("Reorder").Nodes.Add("ReorderDist", "Distributor wise Item")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            ' Serialisation repeats the bill-wise loop. With four groups that all have leaves,
            ' each of the four objects carries a "child" array.
            Dim Node_Array As String = ""
            Dim Child_Node_Array As String
            'Loop to convert treeview nodes into JSON Array
            If Json <> "" Then
                For Each nd As TreeNode In Tv_RepBar.Nodes
                    If Node_Array <> "" Then Node_Array = Node_Array & ", "
                    Node_Array = Node_Array & "{"
                    Node_Array = Node_Array & """name"":""" & nd.Name & """,""text"":""" & nd.Text & """"

                    ' Every group here has at least one leaf, so this branch is taken for all four
                    ' groups.
                    If nd.GetNodeCount(False) > 0 Then
                        Node_Array = Node_Array & ","
                        Node_Array = Node_Array & """child"":["
                        'Get Child Nodes of Parent Node so that "ParentSpan" be dynamic
                        Child_Node_Array = Get_TreeNode_Child(nd)
                        Node_Array = Node_Array & Child_Node_Array
                        Node_Array = Node_Array & "]"
                    End If

                    Node_Array = Node_Array & "}"
                Next
                ' The result has the form {"data":[{ProdSum…}, {ProdDtl…}, {Tax…}, {Reorder…}]},
                ' in the order the groups were added above.
                Json = "{""data"":[" & Node_Array & "]}"
            End If
            Generate_Report_Nodes_Purchase_Itemwise = Json
        Catch ex As Exception
            ' On failure the message replaces the JSON, and Json itself is left as passed in.
            Generate_Report_Nodes_Purchase_Itemwise = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Purchase statistics tree with three groups and no conditional nodes, so its shape is the
    ''' same on every install.
    ''' </summary>
    Public Function Generate_Report_Nodes_Purchase_Statistics(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim nde As New TreeNode
            With nde
                .Text = "Purchase Statistics Summary"
                .Name = "PurcStatSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            ' The group keys differ from the other trees' keys, and the child lookups below depend
            ' on these exact names.
            Tv_RepBar.Nodes.Add(nde)

            nde = New TreeNode
            With nde
                .Text = "Purchase Statistics Detail"
                .Name = "PurcStatDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            nde = New TreeNode
            With nde
                .Text = "Statistics Group Summary"
                .Name = "PurcStatgrpSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            With Tv_RepBar
                ' The groups get four, one and four leaves respectively, in the order they will
                ' appear in the tree.
                .Nodes("PurcStatSum").Nodes.Add("PurcStatDistSum", "Distributor Wise Summary")
                .Nodes("PurcStatSum").Nodes.Add("PurcStatDistmonSum", "Distributor Wise Monthly Summary")
                .Nodes("PurcStatSum").Nodes.Add("PurcStatDistInvSum", "Distributor Wise Invoice Summary")
                .Nodes("PurcStatSum").Nodes.Add("PurcStatDistSoldSum", "Distributor Wise Sales Summary")
                .Nodes("PurcStatDtl").Nodes.Add("PurcStatDistInvProdDtl", "Invoice wise product Detail")
                .Nodes("PurcStatgrpSum").Nodes.Add("PurcStatbrandSum", "Brand Wise Summary")
                .Nodes("PurcStatgrpSum").Nodes.Add("PurcStatmajorSum", "Major Category Wise Summary")
                .Nodes("PurcStatgrpSum").Nodes.Add("PurcStatminorSum", "Minor Category Wise Summary")
                .Nodes("PurcStatgrpSum").Nodes.Add("PurcStatInterSum", "Inter Category Wise Summary")
                ' Expanding after all nine leaves are added ensures every group is shown open.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            Dim Node_Array As String = ""
            Dim Child_Node_Array As String
            'Loop to convert treeview nodes into JSON Array
            If Json <> "" Then
                ' The loop emits one object per group, so the data array here always has three
                ' entries when serialisation runs.
                For Each nd As TreeNode In Tv_RepBar.Nodes
                    If Node_Array <> "" Then Node_Array = Node_Array & ", "
                    Node_Array = Node_Array & "{"
                    Node_Array = Node_Array & """name"":""" & nd.Name & """,""text"":""" & nd.Text & """"

                    ' All three groups have leaves, so each object receives a "child" array built
                    ' by Get_TreeNode_Child.
                    If nd.GetNodeCount(False) > 0 Then
                        Node_Array = Node_Array & ","
                        Node_Array = Node_Array & """child"":["
                        'Get Child Nodes of Parent Node so that "ParentSpan" be dynamic
                        Child_Node_Array = Get_TreeNode_Child(nd)
                        Node_Array = Node_Array & Child_Node_Array
                        Node_Array = Node_Array & "]"
                    End If

                    Node_Array = Node_Array & "}"
                Next
                ' The result is {"data":[{"name":"PurcStatSum",…}, {"name":"PurcStatDtl",…},
                ' {"name":"PurcStatgrpSum",…}]}.
                Json = "{""data"":[" & Node_Array & "]}"
            End If
            Generate_Report_Nodes_Purchase_Statistics = Json
        Catch ex As Exception
            ' The exception message is returned in place of JSON, so a caller can tell success
            ' only by inspecting the text.
            Generate_Report_Nodes_Purchase_Statistics = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Sales frequency tree with a single group holding a single Product leaf.
    ''' </summary>
    Public Function Generate_Report_Nodes_Purchase_SalesFrequency(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim nde As New TreeNode
            With nde
                .Text = "Sales Frequency"
                .Name = "SalFreSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            With Tv_RepBar
                ' The lookup works because the group was added just above; reordering these steps
                ' would make the indexer return Nothing.
                .Nodes("SalFreSum").Nodes.Add("SalFreProdSum", "Product")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            Dim Node_Array As String = ""
            Dim Child_Node_Array As String
            'Loop to convert treeview nodes into JSON Array
            If Json <> "" Then
                ' With a single group the loop runs once and the separator branch never fires.
                For Each nd As TreeNode In Tv_RepBar.Nodes
                    If Node_Array <> "" Then Node_Array = Node_Array & ", "
                    Node_Array = Node_Array & "{"
                    Node_Array = Node_Array & """name"":""" & nd.Name & """,""text"":""" & nd.Text & """"

                    ' The group has exactly one leaf, so the child array holds only what
                    ' Get_TreeNode_Child produces for that leaf.
                    If nd.GetNodeCount(False) > 0 Then
                        Node_Array = Node_Array & ","
                        Node_Array = Node_Array & """child"":["
                        'Get Child Nodes of Parent Node so that "ParentSpan" be dynamic
                        Child_Node_Array = Get_TreeNode_Child(nd)
                        Node_Array = Node_Array & Child_Node_Array
                        Node_Array = Node_Array & "]"
                    End If

                    Node_Array = Node_Array & "}"
                Next
                ' When serialisation runs, the result begins
                ' {"data":[{"name":"SalFreSum","text":"Sales Frequency","child":[ and ends with
                ' ]}]}, with the leaf text in between.
                Json = "{""data"":[" & Node_Array & "]}"
            End If
            Generate_Report_Nodes_Purchase_SalesFrequency = Json
        Catch ex As Exception
            ' A failure returns the message and leaves the caller's Json unchanged.
            Generate_Report_Nodes_Purchase_SalesFrequency = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Annexure tree with one group holding all the annexure and HSN summary reports as leaves.
    ''' </summary>
    Public Function Generate_Report_Nodes_Purchase_Annexure(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim nde As New TreeNode
            With nde
                .Text = "Annexure"
                .Name = "Annexure"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            With Tv_RepBar
                ' All eighteen leaves sit under the one group, so the order of these calls is the
                ' order they are listed in the tree.
                .Nodes("Annexure").Nodes.Add("Annexure1", "Annexure 1")
                .Nodes("Annexure").Nodes.Add("Annexure3", "Annexure 3")
                .Nodes("Annexure").Nodes.Add("Annexure5", "Annexure 5")
                .Nodes("Annexure").Nodes.Add("Annexure7", "Annexure 7")
                .Nodes("Annexure").Nodes.Add("Annexure15", "Annexure 15")
                .Nodes("Annexure").Nodes.Add("Annexure19", "Annexure 19")
                .Nodes("Annexure").Nodes.Add("Annexure21", "Annexure 21")
                .Nodes("Annexure").Nodes.Add("GSTR1B2B", "GSTR1 B2B")
                .Nodes("Annexure").Nodes.Add("Einvoice", "Einvoice Detail")
                .Nodes("Annexure").Nodes.Add("Annexure_Purchase", "Annexure Purchase")
                .Nodes("Annexure").Nodes.Add("Annexure_Sales", "Annexure Sales")
                .Nodes("Annexure").Nodes.Add("Annexure_Purchase_Hsn_Summary", "Annexure Purchase Hsn Summary")
                .Nodes("Annexure").Nodes.Add("Annexure_Sales_Hsn_Summary", "Annexure Sales Hsn Summary")
                .Nodes("Annexure").Nodes.Add("Annexure_Purchase_Hsn_Item_Summary", "Annexure Purchase Hsn Item Summary")
                .Nodes("Annexure").Nodes.Add("Annexure_Sales_Hsn_Item_Summary", "Annexure Sales Hsn Item Summary")
                .Nodes("Annexure").Nodes.Add("Annexure_Sales_Hsn_Item_Detail", "Sales Item Detail with Hsn")
                .Nodes("Annexure").Nodes.Add("Annexure_Purchase_Hsn_GrpSummary", "Annexure Purchase Hsn Grp Summary")
                .Nodes("Annexure").Nodes.Add("Annexure_Sales_B2B_Hsn_Summary", "Annexure Sales B2B Hsn Summary")
                ' Expanding shows all eighteen leaves at once under the single group.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            Dim Node_Array As String = ""
            Dim Child_Node_Array As String
            'Loop to convert treeview nodes into JSON Array
            If Json <> "" Then
                ' With one group the loop builds one object, and its size comes entirely from the
                ' eighteen-leaf child text.
                For Each nd As TreeNode In Tv_RepBar.Nodes
                    If Node_Array <> "" Then Node_Array = Node_Array & ", "
                    Node_Array = Node_Array & "{"
                    Node_Array = Node_Array & """name"":""" & nd.Name & """,""text"":""" & nd.Text & """"

                    If nd.GetNodeCount(False) > 0 Then
                        Node_Array = Node_Array & ","
                        Node_Array = Node_Array & """child"":["
                        'Get Child Nodes of Parent Node so that "ParentSpan" be dynamic
                        Child_Node_Array = Get_TreeNode_Child(nd)
                        Node_Array = Node_Array & Child_Node_Array
                        Node_Array = Node_Array & "]"
                    End If

                    Node_Array = Node_Array & "}"
                Next
                ' The data array holds a single Annexure object.
                Json = "{""data"":[" & Node_Array & "]}"
            End If
            Generate_Report_Nodes_Purchase_Annexure = Json
        Catch ex As Exception
            ' On exception the message text is returned, not JSON.
            Generate_Report_Nodes_Purchase_Annexure = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Purchase return request tree with two groups: a bill group with one leaf and an item group
    ''' with four.
    ''' </summary>
    Public Function Generate_Report_Nodes_Purchase_PRR(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim nde As New TreeNode
            With nde
                .Text = "Purchase Return Request Bill"
                .Name = "PrrBill"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            ' The bill group must exist before its single leaf is attached by key below.
            Tv_RepBar.Nodes.Add(nde)

            nde = New TreeNode
            With nde
                .Text = "Purchase Return Request Item"
                .Name = "PrrBillItem"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            With Tv_RepBar
                ' The leaf keys are used as they stand; a caller matching selections must use the
                ' same spellings.
                .Nodes("PrrBill").Nodes.Add("PrrBillDeail", "PRR Bill Detail")
                ' The four item leaves are added in the order they are listed under their group.
                .Nodes("PrrBillItem").Nodes.Add("PrrItemSum", "PRR Item Summary")
                .Nodes("PrrBillItem").Nodes.Add("PrrItemDtl", "PRR Item Detail")
                .Nodes("PrrBillItem").Nodes.Add("PrrItemStatus", "PRR Item Status")
                .Nodes("PrrBillItem").Nodes.Add("PrrItemRetDetail", "PRR Returned Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            Dim Node_Array As String = ""
            Dim Child_Node_Array As String
            'Loop to convert treeview nodes into JSON Array
            If Json <> "" Then
                ' Two groups give two objects joined by ", ".
                For Each nd As TreeNode In Tv_RepBar.Nodes
                    If Node_Array <> "" Then Node_Array = Node_Array & ", "
                    Node_Array = Node_Array & "{"
                    Node_Array = Node_Array & """name"":""" & nd.Name & """,""text"":""" & nd.Text & """"

                    If nd.GetNodeCount(False) > 0 Then
                        Node_Array = Node_Array & ","
                        Node_Array = Node_Array & """child"":["
                        'Get Child Nodes of Parent Node so that "ParentSpan" be dynamic
                        Child_Node_Array = Get_TreeNode_Child(nd)
                        Node_Array = Node_Array & Child_Node_Array
                        Node_Array = Node_Array & "]"
                    End If

                    Node_Array = Node_Array & "}"
                Next
                ' The result is {"data":[{PrrBill…}, {PrrBillItem…}]}, each with a child array
                ' because both groups have leaves.
                Json = "{""data"":[" & Node_Array & "]}"
            End If
            Generate_Report_Nodes_Purchase_PRR = Json
        Catch ex As Exception
            ' On exception the message text is returned in place of JSON.
            Generate_Report_Nodes_Purchase_PRR = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Warehouse versus branch statistics tree. It has the same four-one-four layout as the
    ''' purchase statistics tree, but every key is Wh-prefixed.
    ''' </summary>
    Public Function Generate_Report_Nodes_Purchase_Statistics_Branch(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try

            ' Because every key here starts with Wh, none of them collide with the PurcStat keys
            ' of the statistics tree.
            Dim nde As New TreeNode
            With nde
                .Text = "WH_Vs_Branch Statistics Summary"
                .Name = "WhStatSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            nde = New TreeNode
            With nde
                .Text = "WH_Vs_Branch Statistics Detail"
                .Name = "WhStatDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            nde = New TreeNode
            With nde
                .Text = "WH_Vs_Branch Group Summary"
                .Name = "WhStatgrpSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = ModCommon_Variables.UserColourGridBackSelectColor
                .ForeColor = ModCommon_Variables.UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nde)

            With Tv_RepBar
                ' These lookups rely on the three groups added above; a group missing from the
                ' tree would throw and end in the returned error message.
                .Nodes("WhStatSum").Nodes.Add("WhStatDistSum", "Distributor Wise Summary")
                .Nodes("WhStatSum").Nodes.Add("WhStatDistmonSum", "Distributor Wise Monthly Summary")
                .Nodes("WhStatSum").Nodes.Add("WhStatDistInvSum", "Distributor Wise Invoice Summary")
                .Nodes("WhStatSum").Nodes.Add("WhStatDistInvBranchSum", "Invoice Wise Branch Summary")
                .Nodes("WhStatDtl").Nodes.Add("WhStatDistBranchProdDtl", "Branch wise product Detail")
                .Nodes("WhStatgrpSum").Nodes.Add("WhStatbrandSum", "Brand Wise Summary")
                .Nodes("WhStatgrpSum").Nodes.Add("WhStatmajorSum", "Major Category Wise Summary")
                .Nodes("WhStatgrpSum").Nodes.Add("WhStatminorSum", "Minor Category Wise Summary")
                .Nodes("WhStatgrpSum").Nodes.Add("WhStatInterSum", "Inter Category Wise Summary")
                ' Styling is applied after all nine leaves are added, matching the other trees.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            Dim Node_Array As String = ""
            Dim Child_Node_Array As String
            'Loop to convert treeview nodes into JSON Array
            If Json <> "" Then
                ' As in the other trees, the loop runs only for a non-empty Json and emits one
                ' object per group, three here.
                For Each nd As TreeNode In Tv_RepBar.Nodes
                    If Node_Array <> "" Then Node_Array = Node_Array & ", "
                    Node_Array = Node_Array & "{"
                    Node_Array = Node_Array & """name"":""" & nd.Name & """,""text"":""" & nd.Text & """"

                    If nd.GetNodeCount(False) > 0 Then
                        Node_Array = Node_Array & ","
                        Node_Array = Node_Array & """child"":["
                        'Get Child Nodes of Parent Node so that "ParentSpan" be dynamic
                        Child_Node_Array = Get_TreeNode_Child(nd)
                        Node_Array = Node_Array & Child_Node_Array
                        Node_Array = Node_Array & "]"
                    End If

                    Node_Array = Node_Array & "}"
                Next
                ' The result lists WhStatSum, WhStatDtl and WhStatgrpSum in insertion order, each
                ' with its child array.
                Json = "{""data"":[" & Node_Array & "]}"
            End If
            Generate_Report_Nodes_Purchase_Statistics_Branch = Json
        Catch ex As Exception
            ' On exception the message text is returned, and Json keeps the value passed in.
            Generate_Report_Nodes_Purchase_Statistics_Branch = ex.Message
        End Try
    End Function
End Module
