' Builds the audit section of a report browser and the SQL text behind each sales and purchase
' audit report. Two tree builders fill a TreeView with fixed parent and child nodes keyed by name.
' When the caller passes a non-empty Json string, they also serialize that tree, using the
' recursive Get_TreeNode_Child for nested levels. Two snapshot routines drop and recreate a
' per-till table in the Bpartner_Audit database from the audit master, header and detail tables
' for a date range. The summary and detail query builders read that table by name, so its snapshot
' must be generated first, and every builder writes its text into the shared Sql variable before
' returning it. Each builder has a paired column routine that registers matching field names on a
' Bp_Report and exports them as JSON under the same non-empty-Json rule, while the selling
' overwrite and void bill queries skip the snapshot and read the sales transaction tables
' directly.
Imports ZendeNo

''' <summary>
''' Every member is a module-level routine without state of its own. They rely on program-wide
''' values declared elsewhere: Sql, Con, Till_Name, Installed_Business_Type and the two selection
''' colours applied to parent nodes.
''' </summary>
Module Mod_Webservice_Audit


    ''' <summary>
    ''' Appends the sales audit parents, then their children, to Tv_RepBar. Json is both a flag and
    ''' an output. On an empty Json nothing is serialized and the empty string comes back. On any
    ''' other value the incoming text is discarded, replaced by the tree serialization, and that
    ''' same text is returned. If anything throws, the exception message is returned in place of the
    ''' JSON, so callers see success and failure as plain strings.
    ''' </summary>
    Public Function Generate_Report_Nodes_Audit(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            'Sales Section
            Dim parent_node As New TreeNode
            With parent_node
                .Text = "Audit Sales"
                .Name = "SalAudit"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' Nodes are appended and the view is never cleared here. Calling this twice on the
            ' same TreeView adds a second copy of every parent, and the key lookups below then
            ' resolve to the first node the collection finds with that Name.
            Tv_RepBar.Nodes.Add(parent_node)

            ' parent_node is only a reference. Assigning a fresh TreeNode before each With block
            ' leaves the node already placed in the collection untouched while the next one is
            ' configured.
            parent_node = New TreeNode
            With parent_node
                .Text = "Audit Sales Delivery Note"
                .Name = "salDnAudit"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(parent_node)

            parent_node = New TreeNode
            With parent_node
                .Text = "Selling Overwrite"
                .Name = "SelOverwrite"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(parent_node)

            ' The Ticket parent exists only for the two listed business types. The child block
            ' further down must repeat the same test: without a TicketSum parent,
            ' Nodes("TicketSum") returns Nothing and the chained .Nodes.Add throws.
            If Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
                parent_node = New TreeNode
                With parent_node
                    .Text = "Ticket"
                    .Name = "TicketSum"
                    .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(parent_node)

            End If


            ' Cleared Bill is added after the optional Ticket node. The parents therefore appear
            ' as Sales, Delivery Note, Selling Overwrite, Ticket when present, Cleared Bill and
            ' Void Sales.
            parent_node = New TreeNode
            With parent_node
                .Text = "Cleared Bill"
                .Name = "ClearBill"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(parent_node)

            parent_node = New TreeNode
            With parent_node
                .Text = "Void Sales"
                .Name = "VoidSales"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(parent_node)

            ' Children are attached by looking up the parent's key rather than through the node
            ' variables, so each key string here must match a Name set above. TreeNodeCollection
            ' key lookup ignores case. A key that matches nothing makes the indexer return
            ' Nothing, and the resulting exception is caught and returned as text.
            With Tv_RepBar
                ' Nodes.Add(key, text) sets the child's Name to the key. That Name is what the
                ' serialization below writes as "name", for example SalAuditSum next to the text
                ' Sales Summary.
                .Nodes("SalAudit").Nodes.Add("SalAuditSum", "Sales Summary")
                .Nodes("SalAudit").Nodes.Add("SalAuditDtl", "Sales Detail")

                .Nodes("salDnAudit").Nodes.Add("SalDnAuditSum", "Sales Delivert Note Summary")
                .Nodes("salDnAudit").Nodes.Add("SalDnAuditDtl", "Sales Delivert Note Detail")

                .Nodes("SelOverwrite").Nodes.Add("SellingOvwrDtl", "Selling Overwrite Detail")
                If Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
                    ' This test mirrors the one guarding the Ticket parent. Dropping only this
                    ' guard makes other business types throw on the missing parent. Dropping only
                    ' the parent guard leaves a Ticket parent with no children for those types.
                    .Nodes("TicketSum").Nodes.Add("UnlockTicketSum", "Unlock Ticket Summary")
                    .Nodes("TicketSum").Nodes.Add("UnlockTicketDtl", "Unlock Ticket Detail")

                End If


                .Nodes("ClearBill").Nodes.Add("ClearBillSum", "Clear Bill Summary")
                .Nodes("ClearBill").Nodes.Add("ClearBillDtl", "Clear Bill Detail")

                .Nodes("VoidSales").Nodes.Add("VoidSum", "Void Bill Summary")
                .Nodes("VoidSales").Nodes.Add("VoidDtl", "Void Bill Detail")

                ' ExpandAll runs once the full tree exists, so every parent, including Ticket when
                ' present, opens with its children showing.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            ' NodeStr gathers the top-level objects separated by ", ". The first object gets no
            ' separator because NodeStr is still empty when it is reached.
            Dim NodeStr As String = ""
            ' Serialization happens only for a non-empty incoming Json. Its previous content is
            ' not merged, only overwritten at the end of this block.
            If Json <> "" Then

                ' For Each walks every top-level node in the view, not only the ones added above.
                ' Nodes left by an earlier call or by other code appear in the JSON as well.
                For Each node As TreeNode In Tv_RepBar.Nodes
                    If NodeStr <> "" Then NodeStr = NodeStr & ", "
                    NodeStr = NodeStr & "{"
                    ' Name and Text are placed between quotes exactly as stored. The first parent
                    ' therefore produces {"name":"SalAudit","text":"Audit Sales" before any child
                    ' array or closing brace is appended.
                    NodeStr = NodeStr & """name"":""" & node.Name & """,""text"":""" & node.Text & """"
                    ' GetNodeCount(False) counts direct children only. A node without children
                    ' gets no "child" key at all rather than an empty array.
                    If node.GetNodeCount(False) > 0 Then
                        NodeStr = NodeStr & ","
                        NodeStr = NodeStr & """child"":["
                        ' Get_TreeNode_Child returns the children already joined by ", " but
                        ' without brackets. The opening bracket is written just before this call
                        ' and the closing one just after.
                        Dim ChildStr As String = Get_TreeNode_Child(node)
                        NodeStr = NodeStr & ChildStr
                        NodeStr = NodeStr & "]"
                    End If
                    NodeStr = NodeStr & "}"
                Next
                ' For a fresh view on a restaurant install, the result begins
                ' {"data":[{"name":"SalAudit","text":"Audit
                ' Sales","child":[{"name":"SalAuditSum","text":"Sales Summary"},
                ' {"name":"SalAuditDtl","text":"Sales Detail"}]}, and holds six top-level objects
                ' in all. Other business types give five, because the Ticket parent is absent.
                Json = "{""data"":[" & NodeStr & "]}"
            End If
            ' Json is returned on both paths. It holds the tree text when serialization ran and
            ' the caller's empty string otherwise.
            Return Json

        Catch ex As Exception
            ' Any exception, such as a missing parent key, ends the method here. Nodes added
            ' before the failure stay in the view, and Json keeps its incoming value because it is
            ' only assigned after the loop completes.
            Return (ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Follows the same contract and Json flag rule as Generate_Report_Nodes_Audit, for purchase
    ''' audits. There are three fixed parents, PurcAudit, RNAudit and PRAudit, each with a Summary
    ''' and a Detail child. No business-type branch exists here, so a fresh view always ends up with
    ''' three parents and six children.
    ''' </summary>
    Public Function Generate_Report_Nodes_Purchase_Audit(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            ' Like the sales builder, each purchase parent carries its own bold NodeFont and the
            ' selection colours. These survive the later switch of the view font to regular
            ' 9-point.
            Dim parent_node As New TreeNode
            With parent_node
                .Text = "Audit Purchase"
                .Name = "PurcAudit"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' Appended without clearing the view. A repeated call duplicates the three parents,
            ' and the lookups below then reach the first node with each key.
            Tv_RepBar.Nodes.Add(parent_node)

            parent_node = New TreeNode
            With parent_node
                .Text = "Audit Receipt Note"
                .Name = "RNAudit"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(parent_node)

            parent_node = New TreeNode
            With parent_node
                .Text = "Audit Purchase Return"
                .Name = "PRAudit"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(parent_node)


            ' The lookup keys must equal the Names assigned above. A mismatch returns Nothing from
            ' the indexer, and the caught exception's message becomes the return value.
            With Tv_RepBar
                .Nodes("PurcAudit").Nodes.Add("PurcAuditSum", "Purchase Summary")
                .Nodes("PurcAudit").Nodes.Add("PurcAuditDtl", "Purchase Detail")

                .Nodes("RNAudit").Nodes.Add("RNAuditSum", "Receipt Note Summary")
                .Nodes("RNAudit").Nodes.Add("RNAuditDtl", "Receipt Note Detail")

                .Nodes("PRAudit").Nodes.Add("PRAuditSum", "Purc Return Summary")
                .Nodes("PRAudit").Nodes.Add("PRAuditDtl", "Purc Return Detail")

                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True

            End With
            ' The serialization below has the same shape as in the sales builder. For a fresh view
            ' it yields three top-level objects, each with a two-element child array.
            Dim NodeStr As String = ""
            If Json <> "" Then

                ' All top-level nodes in the view are serialized. That includes any sales audit
                ' nodes if both builders were run against the same TreeView.
                For Each node As TreeNode In Tv_RepBar.Nodes
                    If NodeStr <> "" Then NodeStr = NodeStr & ", "
                    NodeStr = NodeStr & "{"
                    NodeStr = NodeStr & """name"":""" & node.Name & """,""text"":""" & node.Text & """"
                    ' Only nodes with direct children get a "child" array, built by the recursive
                    ' helper.
                    If node.GetNodeCount(False) > 0 Then
                        NodeStr = NodeStr & ","
                        NodeStr = NodeStr & """child"":["
                        Dim ChildStr As String = Get_TreeNode_Child(node)
                        NodeStr = NodeStr & ChildStr
                        NodeStr = NodeStr & "]"
                    End If
                    NodeStr = NodeStr & "}"
                Next
                ' Wraps the joined objects as {"data":[...]}, the same envelope the sales builder
                ' produces.
                Json = "{""data"":[" & NodeStr & "]}"
            End If
            Return Json

        Catch ex As Exception
            ' Failure returns the exception message. Json stays as passed in, since it is assigned
            ' only after the loop finishes.
            Return (ex.Message)
        End Try


    End Function
    ''' <summary>
    ''' Serializes every direct child of ParentNode as comma-separated JSON objects. For any child
    ''' that has children of its own it recurses, so trees of any depth come out nested under
    ''' "child" keys. The result has no surrounding brackets; callers add them. A node with no
    ''' children yields an empty string, though the callers here only call it after GetNodeCount
    ''' shows at least one child. With the trees built in this file the recursion ends at the first
    ''' level, because every leaf is childless.
    ''' </summary>
    Public Function Get_TreeNode_Child(ParentNode As TreeNode) As String

        Dim NodeStr As String = ""
        For Each node As TreeNode In ParentNode.Nodes
            ' The separator is added before every object except the first, so no trailing comma is
            ' ever produced.
            If NodeStr <> "" Then NodeStr = NodeStr & ", "
            NodeStr = NodeStr & "{"
            ' Each object starts from the child's Name and Text, copied between quotes exactly as
            ' stored.
            NodeStr = NodeStr & """name"":""" & node.Name & """,""text"":""" & node.Text & """"
            If node.GetNodeCount(False) > 0 Then
                NodeStr = NodeStr & ","
                NodeStr = NodeStr & """child"":["
                ' The recursive call returns the grandchildren already joined. The current object
                ' stays open until its closing brace is appended after the child array.
                Dim ChildStr As String = Get_TreeNode_Child(node)
                NodeStr = NodeStr & ChildStr
                NodeStr = NodeStr & "]"
            End If
            NodeStr = NodeStr & "}"
        Next
        ' Returns only the joined objects. The enclosing "child":[ and ] belong to the caller.
        Return NodeStr
    End Function


    ''Sales Audit
    Public Function Generate_Report_Sales_Audit(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, _
                                    ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, _
                                   ByVal Profit_Query As String)
        ' Rebuilds the sales audit snapshot for the date range and returns an empty string on
        ' success or the exception message on failure. TmpSqlTable is in-out. An empty value is
        ' replaced by the per-till default, and that name is written back so the caller can hand
        ' it to the Get_Report_Sales_* builders, which read the same table. Default_Filter,
        ' Prop_Multiple_Company_Code and Profit_Query appear nowhere in the text built here.
        Try
            ' With a Till_Name of T1 the default name becomes TmpRep_SalT1_Audit. A non-empty name
            ' from the caller is used unchanged.
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_Sal" & Till_Name & "_Audit"

            ' The drop must come before the SELECT ... INTO below, which fails if the target table
            ' already exists. The sysobjects test with Type 'U' restricts the drop to a user table
            ' of that exact name inside Bpartner_Audit.
            Sql = "if exists (Select * FROM Bpartner_Audit..sysobjects (nolock) WHERE name=(N'" & TmpSqlTable & "') and [Type] = 'U') Drop table Bpartner_Audit.." & TmpSqlTable
            ' Con.Execute sends the text to the database as it stands. If it fails, control jumps
            ' to the Catch and no new snapshot is created.
            Con.Execute(Sql)


            ' The CASE chooses the reference number by transaction name. Billing takes it from the
            ' sales bill header, and the two unlock names take it from the ticket header. Every
            ' other included name, which means Delivery Note and Clear Bill, takes it from the
            ' delivery note header. A left-joined source with no matching row gives NULL, which
            ' most summary builders turn into 0.
            Sql = "Select Mast.Aud_No as AudNo,Case when Aud_Tran_Name in ('Billing' ) then Bill.Bill_Ref_No when Aud_Tran_Name in ('After Unlock','Before Unlock') then Ticket.Bill_Ref_No else SalDn_Ref_no end As Bill_Ref_No,"
            Sql = Sql & "Aud_Tran_Name,Aud_Date,Aud_Tran_No,Aud_Tran_Id,Aud_Tran_Action,"
            ' Head.Aud_Net_Amt and Head.Aud_Basic_Amt keep their plain names in the snapshot,
            ' while the detail versions are renamed with a Dtl_ prefix. An unprefixed amount name
            ' in the snapshot therefore means the header value.
            Sql = Sql & "Aud_Ctr_Code,Aud_Login,Aud_Party_Name,Head.Aud_Net_Amt,Head.Aud_Basic_Amt,"


            ' Header and detail share many column names. SELECT ... INTO cannot create a table
            ' with two columns of the same name, so these Head_ and Dtl_ aliases are what let the
            ' snapshot be created at all.
            Sql = Sql & "Head.Aud_Item_Disc_Amt  As Head_Aud_Item_Disc_Amt,"
            Sql = Sql & "Head.Aud_Item_Disc2_Amt As Head_Aud_Item_Disc2_Amt,"
            Sql = Sql & "Head.Aud_Vat_Amt As Head_Aud_Vat_Amt,"

            Sql = Sql & "Head.Aud_Cash_Disc1_Perc As Head_Aud_Cash_Disc1_Perc,"
            Sql = Sql & "Head.Aud_Cash_Disc1_Amt As Head_Aud_Cash_Disc1_Amt,"
            Sql = Sql & "Head.Aud_Freight_Amt As Head_Aud_Freight_Amt,"
            ' Unqualified names such as Aud_Redeem_Dis_Amt and Aud_Total_Qty resolve only while
            ' exactly one joined table has a column of that name. A same-named column appearing in
            ' another joined table would make the statement ambiguous and fail.
            Sql = Sql & "Aud_Redeem_Dis_Amt,Head.Aud_Round_Off_Amt As Head_Aud_Round_Off_Amt,Aud_Total_Qty,Aud_Paym_Cash_Tender"
            ' Aud_Void_Amt is worked out per detail row as void quantity times selling price. For
            ' example, 2 voided at 15.50 stores 31.00, and the sales summary later sums these per
            ' audit.
            Sql = Sql & ",Aud_Action,Aud_Item_Code,Aud_Qty,Aud_Void_Qty,Aud_Free_Qty,(Aud_void_qty*Aud_Selling) As Aud_Void_Amt,"
            Sql = Sql & "Aud_Cost,Aud_Selling,Aud_MRP,Dtl.Aud_Basic_Amt As Dtl_Aud_Basic_Amt,"
            Sql = Sql & "Aud_Item_Disc_Perc,Dtl.Aud_Item_Disc_Amt As Dtl_Aud_Item_Disc_Amt,Dtl.Aud_Item_Disc2_Perc As Dtl_Aud_Item_Disc2_Perc,"
            Sql = Sql & "Dtl.Aud_Item_Disc2_Amt As Dtl_Aud_Item_Disc2_Amt ,Dtl.Aud_Vat_Perc As Dtl_Aud_Vat_Perc,"
            Sql = Sql & "Dtl.Aud_Vat_Amt As Dtl_Aud_Vat_Amt,Dtl.Aud_Cash_Disc1_Amt As Dtl_Aud_Cash_Disc1_Amt,"
            Sql = Sql & "Dtl.Aud_Freight_Amt As Dtl_Aud_Freight_Amt,"
            ' The Aud_Old_ columns are copied unaliased beside their current counterparts. The
            ' detail column lists present them in pairs, each current field followed by its Old
            ' caption.
            Sql = Sql & "Dtl.Aud_Net_Amt As Dtl_Aud_Net_Amt,Aud_Old_Qty,Aud_Old_Void_Qty,Aud_Old_Free_Qty,Aud_Old_Cost,"


            Sql = Sql & "Aud_Old_Selling,Aud_Old_MRP,Aud_Old_Basic_Amt,Aud_Old_Item_Disc_Perc,Aud_Old_Item_Disc_Amt,"
            Sql = Sql & "Aud_Old_Item_Disc2_Perc,Aud_Old_Item_Disc2_Amt,"
            Sql = Sql & "Aud_Old_Vat_Perc,Aud_Old_Vat_Amt,Aud_Old_Cash_Disc1_Amt,"
            Sql = Sql & "Aud_Old_Freight_Amt,"

            Sql = Sql & "Aud_Old_Net_Amt "
            ' INTO creates the table from this SELECT's output names and types. Every builder
            ' below reads these exact names, so renaming an alias here means renaming it in each
            ' query and column list that uses it.
            Sql = Sql & " into Bpartner_Audit.." & TmpSqlTable
            ' Header and master are inner-joined. A detail row is copied only if both its header
            ' and master rows exist for the same Aud_No.
            Sql = Sql & " From Bpartner_Audit..Aud_Tran_Dtl Dtl"
            Sql = Sql & " Inner Join Bpartner_Audit..Aud_Tran_Head Head On Head.Aud_No=Dtl.Aud_No"
            Sql = Sql & " Inner join Bpartner_Audit..Aud_Master Mast On Mast.Aud_No=Head.Aud_No "
            ' Bill, delivery note and ticket headers are all joined on the same Aud_Tran_No. A
            ' transaction number found in more than one of them attaches each match, and the CASE
            ' above decides which reference survives.
            Sql = Sql & " Left Join Tran_Sales_Head Bill on Bill.Bill_No=Aud_Tran_No"
            Sql = Sql & " Left Join Tran_salesDn_Head on SalDn_No=Aud_Tran_No "
            Sql = Sql & " Left Join Tran_Ticket_Head Ticket On Ticket.Bill_No=Aud_Tran_No "
            ' Only these five transaction names enter the snapshot. Each sales report then narrows
            ' it further to one or two of them.
            Sql = Sql & " Where Aud_Tran_Name in ('Billing','Delivery Note','After Unlock','Before Unlock','Clear Bill')"
            ' Style 112 renders Aud_Date as an eight-digit year-month-day string with the time
            ' removed. The string BETWEEN therefore covers every moment of both end days. A From
            ' later than To matches nothing, leaving the snapshot created but empty.
            If FromDt_Value <> ToDt_Value Then
                Sql = Sql & " And CONVERT(VARCHAR(10), Aud_Date, 112) between '" & FromDt_Value.ToString("yyyyMMdd") & "' and '" & ToDt_Value.ToString("yyyyMMdd") & "'"
            Else
                ' With equal dates a single equality test is used. It selects the same rows the
                ' BETWEEN would select for a one-day range.
                Sql = Sql & " And CONVERT(VARCHAR(10), Aud_Date, 112) = '" & FromDt_Value.ToString("yyyyMMdd") & "'"
            End If
            Con.Execute(Sql)


            ' An empty string signals success; any non-empty return is exception text.
            Return ""

        Catch ex As Exception
            Return (ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the purchase audit snapshot under the same contract as the sales routine.
    ''' TmpSqlTable is in-out, the result is an empty string on success, and the exception message
    ''' is returned on failure. The Get_Report_Purchase_*, PurcRn and PurcRet builders read the
    ''' table this creates. Default_Filter and Prop_Multiple_Company_Code appear nowhere in the
    ''' text.
    ''' </summary>
    Public Function Generate_Report_Purchase_Audit(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, _
                                    ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)
        Try
            ' The TmpRep_Purc prefix keeps this table apart from the sales snapshot of the same
            ' till, so both can exist side by side.
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_Purc" & Till_Name & "_Audit"

            ' The table is dropped first because the SELECT ... INTO below refuses to create a
            ' table that already exists.
            Sql = "if exists (Select * FROM Bpartner_Audit..sysobjects (nolock) WHERE name=(N'" & TmpSqlTable & "') and [Type] = 'U') Drop table Bpartner_Audit.." & TmpSqlTable
            Con.Execute(Sql)


            ' Ref_No comes from the purchase, purchase return or receipt note header according to
            ' the transaction name. The Else branch falls back to Aud_Tran_No for any other name.
            Sql = "Select Mast.Aud_No as AudNo,Aud_Tran_Name,Aud_Date,Aud_Tran_No,Aud_Tran_Id,Aud_Tran_Action,Case When Aud_Tran_Name in ('Purchase Entry') then Purc_Ref_No "
            Sql = Sql & " When Aud_Tran_Name in ('Purchase Return') then PurRet_Ref_No When Aud_Tran_Name in ('Receipt Note') then PurRn_ReF_No Else Aud_Tran_No End As Ref_No"
            Sql = Sql & ",Aud_Ctr_Code,Aud_Login,Aud_Party_Name,Head.Aud_Net_Amt,Head.Aud_Basic_Amt,"


            ' The purchase snapshot keeps more header charge columns than the sales one: cash
            ' discount 2, manual discounts and additions, packing and exchange. Each shared name
            ' is prefixed to keep the created columns unique.
            Sql = Sql & "Head.Aud_Item_Disc_Amt  As Head_Aud_Item_Disc_Amt,"
            Sql = Sql & "Head.Aud_Item_Disc2_Amt As Head_Aud_Item_Disc2_Amt,"

            Sql = Sql & "Head.Aud_Vat_Amt As Head_Aud_Vat_Amt,"

            Sql = Sql & "Head.Aud_Cash_Disc1_Perc As Head_Aud_Cash_Disc1_Perc,"
            Sql = Sql & "Head.Aud_Cash_Disc1_Amt As Head_Aud_Cash_Disc1_Amt,"
            Sql = Sql & "Head.Aud_Cash_Disc2_Perc As Head_Aud_Cash_Disc2_Perc,"
            Sql = Sql & "Head.Aud_Cash_Disc2_Amt As Head_Aud_Cash_Disc2_Amt,"
            Sql = Sql & "Head.Aud_Manual_Disc1_Amt As Head_Aud_Manual_Disc1_Amt,"
            Sql = Sql & "Head.Aud_Manual_Disc2_Amt As Head_Aud_Manual_Disc2_Amt,"
            ' Aud_Manual_Disc3_Amt is taken unprefixed. This works only while a single joined
            ' table has a column of that name, the same rule that applies to every other
            ' unqualified name here.
            Sql = Sql & "Aud_Manual_Disc3_Amt,"

            Sql = Sql & "Head.Aud_Manual_Add1_Amt As Head_Aud_Manual_Add1_Amt,"
            Sql = Sql & "Head.Aud_Manual_Add2_Amt As Head_Aud_Manual_Add2_Amt,"
            Sql = Sql & "Head.Aud_Manual_Add3_Amt As Head_Aud_Manual_Add3_Amt,"
            Sql = Sql & "Head.Aud_Freight_Amt As Head_Aud_Freight_Amt,"
            Sql = Sql & "Head.Aud_Packing_Amt As Head_Aud_Packing_Amt,"
            Sql = Sql & "Head.Aud_Exchange_Amt As Head_Aud_Exchange_Amt,"

            ' Aud_Void_Amt is not computed in this snapshot, so the void-based columns of the
            ' sales reports have no purchase counterpart.
            Sql = Sql & "Aud_Redeem_Dis_Amt,Head.Aud_Round_Off_Amt As Head_Aud_Round_Off_Amt,Aud_Total_Qty,Aud_Paym_Cash_Tender"
            Sql = Sql & ",Aud_Action,Aud_Item_Code,Aud_Qty,Aud_Void_Qty,Aud_Free_Qty,"
            Sql = Sql & "Aud_Cost,Aud_Selling,Aud_MRP,Dtl.Aud_Basic_Amt As Dtl_Aud_Basic_Amt,"
            Sql = Sql & "Aud_Item_Disc_Perc,Dtl.Aud_Item_Disc_Amt As Dtl_Aud_Item_Disc_Amt,Dtl.Aud_Item_Disc2_Perc As Dtl_Aud_Item_Disc2_Perc,"
            Sql = Sql & "Dtl.Aud_Item_Disc2_Amt As Dtl_Aud_Item_Disc2_Amt ,Dtl.Aud_Vat_Perc As Dtl_Aud_Vat_Perc,"
            ' The detail side also gets Cash_Disc2, Exchange and Packing under Dtl_ aliases. The
            ' purchase detail builders read these, and the sales ones do not.
            Sql = Sql & "Dtl.Aud_Vat_Amt As Dtl_Aud_Vat_Amt,Dtl.Aud_Cash_Disc1_Amt As Dtl_Aud_Cash_Disc1_Amt,Dtl.Aud_Cash_Disc2_Amt As Dtl_Aud_Cash_Disc2_Amt,Dtl.Aud_Exchange_amt As Dtl_Aud_Exchange_amt,"
            Sql = Sql & "Dtl.Aud_Freight_Amt As Dtl_Aud_Freight_Amt,Dtl.Aud_Packing_Amt As Dtl_Aud_Packing_Amt,"
            Sql = Sql & "Dtl.Aud_Net_Amt As Dtl_Aud_Net_Amt,Aud_Old_Qty,Aud_Old_Void_Qty,Aud_Old_Free_Qty,Aud_Old_Cost,"
            Sql = Sql & "Aud_Old_Selling,Aud_Old_MRP,Aud_Old_Basic_Amt,Aud_Old_Item_Disc_Perc,Aud_Old_Item_Disc_Amt,"
            Sql = Sql & "Aud_Old_Item_Disc2_Perc,Aud_Old_Item_Disc2_Amt,"
            Sql = Sql & "Aud_Old_Vat_Perc,Aud_Old_Vat_Amt,Aud_Old_Cash_Disc1_Amt,Aud_Old_Cash_Disc2_Amt,"
            Sql = Sql & "Aud_Old_Exchange_amt,Aud_Old_Freight_Amt,"
            Sql = Sql & "Aud_Old_Packing_Amt,Aud_Old_Net_Amt "
            ' The per-till name from TmpSqlTable becomes the new table in Bpartner_Audit.
            Sql = Sql & " into Bpartner_Audit.." & TmpSqlTable
            Sql = Sql & " From Bpartner_Audit..Aud_Tran_Dtl Dtl"
            Sql = Sql & " Inner Join Bpartner_Audit..Aud_Tran_Head Head On Head.Aud_No=Dtl.Aud_No"
            Sql = Sql & " Inner join Bpartner_Audit..Aud_Master Mast On Mast.Aud_No=Head.Aud_No "
            ' Each purchase table is first reduced to its number and reference in a derived table.
            ' Only those two columns then enter the join, which limits the names that can clash
            ' with audit columns.
            Sql = Sql & " Left Join (Select Purc_No,Purc_Ref_No From Tran_Purc_Head)Purc on Purc_No=Aud_Tran_No"
            Sql = Sql & " Left Join (Select PurRet_No,PurRet_Ref_No From Tran_PurcRet_Head)PurRt on PurRet_No=Aud_Tran_No "
            Sql = Sql & " Left Join (Select PurRn_No,PurRn_Ref_No From Tran_PurcRn_Head)PurRn on PurRn_No=Aud_Tran_No "
            ' Only the three purchase transaction names are copied. The summary and detail
            ' builders each filter down to one of them.
            Sql = Sql & " Where Aud_Tran_Name in ('Purchase Entry','Purchase Return','Receipt Note')"
            If FromDt_Value <> ToDt_Value Then
                ' This uses the same style-112 string comparison as the sales snapshot: both end
                ' days are included in full, and a From later than To leaves the table empty.
                Sql = Sql & " And CONVERT(VARCHAR(10), Aud_Date, 112) between '" & FromDt_Value.ToString("yyyyMMdd") & "' and '" & ToDt_Value.ToString("yyyyMMdd") & "'"
            Else
                Sql = Sql & " And CONVERT(VARCHAR(10), Aud_Date, 112) = '" & FromDt_Value.ToString("yyyyMMdd") & "'"
            End If
            Con.Execute(Sql)

            ' An empty string signals success; callers check for non-empty text as the error
            ' message.
            Return ""

        Catch ex As Exception
            Return (ex.Message)
        End Try

    End Function


#Region "Audit Sales Summary"

    ''' <summary>
    ''' Returns one row per Billing audit from the snapshot named by TmpSqlTable. Group By collapses
    ''' all detail rows of an audit and sums Aud_Void_Amt; Distinct has nothing left to remove after
    ''' that grouping. Only detail rows with Aud_Cost above zero take part. For example, lines with
    ''' cost above zero voiding 0, 1 at 10.00 and 2 at 5.00 give a Void_Amt of 20.00. The function
    ''' is declared without a return type, so the String comes back typed as Object.
    ''' </summary>
    Public Function Get_Report_Sales_AudSalSum_Query(ByVal TmpSqlTable As String, _
               ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        ' Assigning the shared Sql rather than a local leaves this query in Sql after return. Any
        ' later builder or snapshot routine writes over it.
        Sql = "Select Distinct AudNo"
        Sql = Sql & " ,Aud_Tran_No"
        ' Isnull turns the NULL reference of a bill with no matching source header into 0.
        Sql = Sql & " ,Isnull(Bill_Ref_No,0) As Bill_Ref_No"
        Sql = Sql & " ,Aud_Date"
        ' Style 114 yields hh:mi:ss:mmm. Cutting it to VARCHAR(8) keeps only hh:mi:ss, so a moment
        ' five minutes and nine seconds past two in the afternoon shows as 14:05:09.
        Sql = Sql & ", CONVERT(VARCHAR(8),Aud_Date,114) As Aud_Time"
        Sql = Sql & " ,Aud_Tran_Id"
        Sql = Sql & " ,Aud_Tran_Action"
        Sql = Sql & " ,Aud_Net_Amt"
        Sql = Sql & " ,Sum(Aud_Void_Amt) as Void_Amt"
        Sql = Sql & " ,Aud_Ctr_Code"
        Sql = Sql & " ,Aud_Login"
        ' TmpSqlTable must name a snapshot made by Generate_Report_Sales_Audit. It is appended
        ' after the database prefix exactly as passed.
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & " Where Aud_Tran_Name='Billing' And Aud_Cost>0"
        ' Every non-aggregated select column must appear in this list. Adding a field above
        ' without adding it here makes SQL Server reject the statement.
        Sql = Sql & " Group By AudNo ,Aud_Tran_No,Bill_Ref_No ,Aud_Date,Aud_Tran_Id ,Aud_Tran_Action ,Aud_Net_Amt ,Aud_Ctr_Code ,Aud_Login"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the sales summary fields on MyRep in call order. Field names repeat the output
    ''' aliases of Get_Report_Sales_AudSalSum_Query, such as Void_Amt for the summed void amount and
    ''' Aud_Time for the cut-down time string. Json follows the same flag rule as the tree builders.
    ''' A non-empty value is replaced by MyRep.Export_Columns_2_Json, and an empty one is left
    ''' untouched.
    ''' </summary>
    Public Sub Set_Report_Sales_Aud_SalSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        ' Aud_Tran_No and Bill_Ref_No share the caption Bill No. They differ in the third and
        ' fourth arguments: 0 and True for the transaction number, 100 and False for the
        ' reference.
        MyRep.Add("Aud_Tran_No", "Bill No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Ref_No", "Bill No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        ' Aud_Date is the only field in this list given a dd/MM/yyyy format and True in the eighth
        ' position.
        MyRep.Add("Aud_Date", "Audit Date", 100, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Time", "Audit Time", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 0, True, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Party_Name", "Party Name", 350, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Net_Amt", "Bill Net Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        ' Export is the last step, taken only when the caller asked for JSON by passing a
        ' non-empty string.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

#End Region

#Region "Audit Sales Detail"

    ''' <summary>
    ''' Returns one row per snapshot detail line, joined to Mast_Item on the item code, so lines
    ''' whose code has no master row are left out. Without a drill-down filter only Billing rows
    ''' come back. A non-empty Drill_Down_Report_Query becomes the entire WHERE clause in place of
    ''' the Billing test. It must therefore be a complete boolean expression over snapshot and
    ''' Mast_Item columns, and it alone decides which transaction names pass.
    ''' </summary>
    Public Function Get_Report_Sales_AudSalDtl_Query(ByVal TmpSqlTable As String, _
           ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select AudNo"
        Sql = Sql & ",Aud_Tran_No"
        Sql = Sql & ",Bill_Ref_No"
        Sql = Sql & ",Aud_Tran_Id"
        Sql = Sql & ",Aud_Action"
        ' Item_Id and Item_Name come from Mast_Item through the join, not from the snapshot.
        Sql = Sql & ",Item_Id"
        Sql = Sql & ",Item_Name"
        Sql = Sql & ",Aud_Qty"
        Sql = Sql & ",Aud_Old_Qty"
        Sql = Sql & ",Aud_Void_Qty"
        Sql = Sql & ",Aud_Old_Void_Qty"
        Sql = Sql & ",Aud_Free_Qty"
        Sql = Sql & ",Aud_Old_Free_Qty "
        Sql = Sql & ",Aud_Cost"
        Sql = Sql & ",Aud_Old_Cost"
        Sql = Sql & ",Aud_Selling"
        Sql = Sql & ",Aud_Old_Selling "
        Sql = Sql & ",Aud_Mrp"
        Sql = Sql & ",Aud_Old_Mrp"
        ' Aud_Basic_Amt is the snapshot column copied from the audit header. The line value lives
        ' under Dtl_Aud_Basic_Amt, so the same header and line split applies here as in the
        ' snapshot.
        Sql = Sql & ",Aud_Basic_Amt"
        Sql = Sql & ",Aud_Old_Basic_Amt "
        Sql = Sql & ",Aud_Item_Disc_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc_Perc"
        ' The Dtl_ names read the detail aliases created by Generate_Report_Sales_Audit. Each is
        ' followed by its unaliased Aud_Old_ counterpart.
        Sql = Sql & ",Dtl_Aud_Item_Disc_Amt"
        Sql = Sql & ",Aud_Old_Item_Disc_Amt "
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc2_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Amt "
        Sql = Sql & ",Aud_Old_Item_Disc2_Amt "
        Sql = Sql & ",Dtl_Aud_Vat_Perc"
        Sql = Sql & ",Aud_Old_Vat_Perc"
        Sql = Sql & ",Dtl_Aud_Vat_Amt"
        Sql = Sql & ",Aud_Old_Vat_Amt "
        Sql = Sql & ",Dtl_Aud_Cash_Disc1_Amt"
        Sql = Sql & ",Aud_Old_Cash_Disc1_Amt "
        Sql = Sql & ",Dtl_Aud_Net_Amt"
        Sql = Sql & ",Aud_Old_Net_Amt "
        Sql = Sql & ",Aud_Ctr_Code"
        Sql = Sql & ",Aud_Login"
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & ""
        ' With (nolock) reads Mast_Item without taking shared locks. Item rows being changed by
        ' another session can be read in their uncommitted state.
        Sql = Sql & " Inner join Mast_Item With (nolock) On Item_code=Aud_Item_code"
        If Drill_Down_Report_Query <> String.Empty Then
            ' Example: a drill-down of AudNo=12 produces ... Where AudNo=12, with no Billing
            ' restriction added alongside it.
            Sql = Sql & " Where  " & Drill_Down_Report_Query

        Else
            ' Without a drill-down, the builder falls back to every Billing line in the snapshot.
            Sql = Sql & " Where Aud_Tran_Name='Billing'"
        End If

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the sales detail fields in call order. Quantities pass an empty format, amounts
    ''' pass #,##,##,###.00 and percentages #0.00. Json is replaced by the exported column list only
    ''' when the caller passes a non-empty value.
    ''' </summary>
    Public Sub Set_Report_Sales_Aud_SalDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Bill No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Ref_No", "Bill No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Action", "Action", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Code", "Item Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Qty", "Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Qty", "Old Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Void_Qty", "Void", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Void_Qty", "Old void", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Free_Qty", "Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Free_Qty", "Old Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' As a .NET custom numeric format, a comma between digit placeholders only turns on
        ' grouping by the culture's group sizes. Under an en-US culture 1234567.5 becomes
        ' 1,234,567.50, and since every integer placeholder is #, 0.5 becomes .50.
        MyRep.Add("Aud_Cost", "Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cost", "Old Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Selling", "Old Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Mrp", "Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Mrp", "Old Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Basic_Amt", "Old Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' #0.00 always shows at least one integer digit and two decimals, so 12.5 prints as 12.50
        ' and 0.5 as 0.50.
        MyRep.Add("Aud_Item_Disc_Perc", "Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Perc", "Old Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Amt", "Old Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' The Disc2 fields are captioned Scheme Disc, in both their current and Old forms.
        MyRep.Add("Dtl_Aud_Item_Disc2_Perc", "Scheme Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Perc", "Old Scheme Disc% Perc", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Amt", "Old Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Perc", "Vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Perc", "Old vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Amt", "Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Amt", "Old Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Cash_Disc1_Amt", "Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cash_Disc1_Amt", "Old Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Net_Amt", "Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Net_Amt", "Old Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

#End Region

#Region "Audit Sales Delivery Note"

    ''' <summary>
    ''' Returns one row per Delivery Note audit. Unlike the sales summary it has no Group By, void
    ''' sum or cost filter, so Distinct alone collapses an audit's detail rows. Any column added
    ''' here whose value differs between lines of the same audit would bring those duplicates back.
    ''' </summary>
    Public Function Get_Report_Sales_Aud_DnSum_Query(ByVal TmpSqlTable As String, _
         ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select Distinct AudNo"
        Sql = Sql & " ,Aud_Tran_No"
        ' For Delivery Note rows, Bill_Ref_No was taken from the delivery note header by the
        ' snapshot's CASE. Isnull shows 0 when that header was missing.
        Sql = Sql & " ,Isnull(Bill_Ref_No,0) As Bill_Ref_No"
        Sql = Sql & " ,Aud_Date"
        Sql = Sql & ", CONVERT(VARCHAR(8),Aud_Date,114) As Aud_Time"
        Sql = Sql & " ,Aud_Tran_Id"
        Sql = Sql & " ,Aud_Tran_Action"
        Sql = Sql & " ,Aud_Net_Amt"
        Sql = Sql & " ,Aud_Ctr_Code"
        Sql = Sql & " ,Aud_Login"
        ' The single fixed filter is the transaction name; this builder never reads the drill-down
        ' arguments.
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & " Where Aud_Tran_Name='Delivery Note'"
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the delivery note summary fields. Captions read Dn No where the sales summary says
    ''' Bill No, and the Json flag rule is the same.
    ''' </summary>
    Public Sub Set_Report_Sales_Aud_DnSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Dn No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Ref_No", "Dn No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Date", "Audit Date", 100, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Time", "Audit Time", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        ' Aud_Tran_Id is passed 0 and False here, where the sales summary passes 0 and True.
        MyRep.Add("Aud_Tran_Id", "Tran Id", 0, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Party_Name", "Party Name", 350, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Net_Amt", "Bill Net Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Returns the delivery note lines joined to Mast_Item. Unlike the sales detail builder, a
    ''' drill-down filter is ANDed onto the fixed Delivery Note test, so it can only narrow the
    ''' rows. For example, AudNo=7 gives ... Where Aud_Tran_Name='Delivery Note' And AudNo=7.
    ''' </summary>
    Public Function Get_Report_Sales_Aud_DnDtl_Query(ByVal TmpSqlTable As String, _
       ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select AudNo"
        Sql = Sql & ",Aud_Tran_No"
        Sql = Sql & ",Bill_Ref_No"
        Sql = Sql & ",Aud_Tran_Id"
        Sql = Sql & ",Aud_Action"
        Sql = Sql & ",Item_Id"
        Sql = Sql & ",Item_Name"
        Sql = Sql & ",Aud_Qty"
        Sql = Sql & ",Aud_Old_Qty"
        Sql = Sql & ",Aud_Void_Qty"
        Sql = Sql & ",Aud_Old_Void_Qty"
        Sql = Sql & ",Aud_Free_Qty"
        Sql = Sql & ",Aud_Old_Free_Qty "
        Sql = Sql & ",Aud_Cost"
        Sql = Sql & ",Aud_Old_Cost"
        Sql = Sql & ",Aud_Selling"
        Sql = Sql & ",Aud_Old_Selling "
        Sql = Sql & ",Aud_Mrp"
        Sql = Sql & ",Aud_Old_Mrp"
        Sql = Sql & ",Aud_Basic_Amt"
        Sql = Sql & ",Aud_Old_Basic_Amt "
        Sql = Sql & ",Aud_Item_Disc_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc_Amt"
        Sql = Sql & ",Aud_Old_Item_Disc_Amt "
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc2_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Amt "
        Sql = Sql & ",Aud_Old_Item_Disc2_Amt "
        Sql = Sql & ",Dtl_Aud_Vat_Perc"
        Sql = Sql & ",Aud_Old_Vat_Perc"
        Sql = Sql & ",Dtl_Aud_Vat_Amt"
        Sql = Sql & ",Aud_Old_Vat_Amt "
        Sql = Sql & ",Dtl_Aud_Cash_Disc1_Amt"
        Sql = Sql & ",Aud_Old_Cash_Disc1_Amt "
        Sql = Sql & ",Dtl_Aud_Net_Amt"
        Sql = Sql & ",Aud_Old_Net_Amt "
        Sql = Sql & ",Aud_Ctr_Code"
        Sql = Sql & ",Aud_Login"
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & ""
        ' The item join drops snapshot lines whose item code has no Mast_Item row.
        Sql = Sql & " Inner join Mast_Item With (nolock) On Item_code=Aud_Item_code"
        Sql = Sql & " Where Aud_Tran_Name='Delivery Note'"

        If Drill_Down_Report_Query <> String.Empty Then
            ' The drill-down text is appended as it stands and must be a valid boolean expression
            ' on its own.
            Sql = Sql & " And " & Drill_Down_Report_Query

        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the delivery note detail fields with the same formats and order as the sales
    ''' detail list, captioned Dn No. Json is replaced only when passed non-empty.
    ''' </summary>
    Public Sub Set_Report_Sales_Aud_DnDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Dn No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Ref_No", "Dn No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Action", "Action", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Code", "Item Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Qty", "Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Qty", "Old Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Void_Qty", "Void", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Void_Qty", "Old void", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Free_Qty", "Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Free_Qty", "Old Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Cost", "Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cost", "Old Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Selling", "Old Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Mrp", "Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Mrp", "Old Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Basic_Amt", "Old Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Item_Disc_Perc", "Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Perc", "Old Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Amt", "Old Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Perc", "Scheme Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Perc", "Old Scheme Disc% Perc", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Amt", "Old Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Perc", "Vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Perc", "Old vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Amt", "Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Amt", "Old Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Cash_Disc1_Amt", "Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cash_Disc1_Amt", "Old Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Net_Amt", "Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Net_Amt", "Old Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

#End Region

#Region "Audit Selling Overwrite"

    ''' <summary>
    ''' Reads the live sales detail and header tables rather than a snapshot. It returns one row per
    ''' sales line whose charged Bill_Selling differs from Bill_Mast_Selling and whose quantity is
    ''' non-zero, limited to lines where bill_pl_code and bill_offer_code are both zero. The header
    ''' is inner-joined on Bill_No, so each line comes back with its bill's reference, date and
    ''' user.
    ''' </summary>
    Public Function Get_Report_Sales_Aud_OverWrite_Query(ByVal TmpSqlTable As String, _
                  ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, _
                  ByVal FromDt_Value As Date, ByVal ToDt_Value As Date)

        Sql = "Select Head.Bill_No As Bill_No,"
        Sql = Sql & " Bill_Ref_No,"
        Sql = Sql & " Bill_Date,"
        Sql = Sql & " Bill_Time,"
        Sql = Sql & " Bill_Item_Name,"
        Sql = Sql & " Bill_Qty,"
        ' Both prices are returned side by side: Actual_Selling is the master value and
        ' Overwrite_Selling the charged one, matching the names the column list registers.
        Sql = Sql & " Bill_Mast_Selling as Actual_Selling,"
        Sql = Sql & " Bill_Selling as Overwrite_Selling, "
        Sql = Sql & " User_Id,"
        Sql = Sql & " Ctr_Code "
        Sql = Sql & " From Tran_sales_Dtl Dtl With (nolock) Inner join Tran_Sales_Head Head With (nolock) On Head.Bill_No=Dtl.Bill_No"
        Sql = Sql & " Where "
        ' bill_date is compared as stored, with no CONVERT, so SQL Server converts the yyyyMMdd
        ' literal to the column's type. That unseparated form is read the same way under any
        ' language or date-format setting.
        If FromDt_Value <> ToDt_Value Then
            Sql = Sql & " bill_date between '" & FromDt_Value.ToString("yyyyMMdd") & "' and '" & ToDt_Value.ToString("yyyyMMdd") & "'"
        Else
            Sql = Sql & " bill_date = '" & FromDt_Value.ToString("yyyyMMdd") & "'"
        End If
        ' Bill_qty<>0 keeps negative quantities as well as positive ones; only exactly zero is
        ' excluded. A line charged 9.00 against a master 10.00 with quantity -1 is listed.
        Sql = Sql & " and Bill_selling<>Bill_Mast_Selling and Bill_qty<>0 and bill_pl_code=0 and bill_offer_code=0"
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the overwrite fields. Bill_Time gets a date-and-time format while Bill_Date gets
    ''' date only. Json is replaced by the export only when non-empty on entry.
    ''' </summary>
    Public Sub Set_Report_Sales_Aud_Overwrite_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_No", "Bill_No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Ref_No", "Bill No", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Date", "Bill Date", 100, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Time", "Bill Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Qty", "Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' Actual_Selling and Bill_Item_Name are the two fields here with True in the eighth
        ' position.
        MyRep.Add("Actual_Selling", "Actual Selling", 120, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Overwrite_Selling", "Overwrite Selling", 120, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("User_Id", "User Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

#End Region

#Region "Audit Unlock Ticket"

    ''' <summary>
    ''' Lists ticket unlock audits from the sales snapshot, taking rows of both the Before Unlock
    ''' and After Unlock names and telling them apart by Aud_Tran_Name. Distinct collapses each
    ''' audit's detail lines to one row. Bill_Ref_No is not wrapped in Isnull here, so a ticket
    ''' without a header row shows NULL rather than 0.
    ''' </summary>
    Public Function Get_Report_Sales_Aud_Unlock_Ticket_Query(ByVal TmpSqlTable As String, _
             ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date)

        Sql = "Select Distinct AudNo"
        Sql = Sql & " ,Aud_Tran_No"
        Sql = Sql & " ,Bill_Ref_No"
        Sql = Sql & " ,Aud_Date"
        Sql = Sql & ", CONVERT(VARCHAR(8),Aud_Date,114) As Aud_Time"
        Sql = Sql & " ,Aud_Tran_Id"
        Sql = Sql & " ,Aud_Tran_Name"
        Sql = Sql & " ,Aud_Party_Name"
        Sql = Sql & " ,Aud_Net_Amt"
        ' These are the header cash discount aliases created in the snapshot. The column list
        ' captions them Disc % and Disc Amt.
        Sql = Sql & " ,Head_Aud_Cash_Disc1_Perc"
        Sql = Sql & " ,Head_Aud_Cash_Disc1_Amt"
        Sql = Sql & " ,Aud_Ctr_Code"
        Sql = Sql & " ,Aud_Login"
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & " Where Aud_Tran_Name in ('After Unlock','Before Unlock')"
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the unlock ticket fields. Aud_Party_Name is captioned Reason in this report only.
    ''' Json is replaced only when non-empty on entry.
    ''' </summary>
    Public Sub Set_Report_Sales_Aud_Unlock_Ticket_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Bill No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Ref_No", "Bill No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Date", "Audit Date", 100, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Time", "Audit Time", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 0, True, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' The transaction name is shown under the caption Action Name, which is how Before Unlock
        ' and After Unlock rows are told apart on screen.
        MyRep.Add("Aud_Tran_Name", "Action Name", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Party_Name", "Reason", 350, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Net_Amt", "Bill Net Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Head_Aud_Cash_Disc1_Perc", "Disc %", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Head_Aud_Cash_Disc1_Amt", "Disc Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)

        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

#Region "Audit Sales Clear Bill"

    ''' <summary>
    ''' Returns one row per Clear Bill audit from the sales snapshot, using Distinct to collapse
    ''' detail lines. Aud_Tran_Name is aliased as Aud_Tran_Action so the column list's field name
    ''' matches. Because of the WHERE, that column always holds the text Clear Bill rather than the
    ''' stored action.
    ''' </summary>
    Public Function Get_Report_Sales_Aud_ClearSum_Query(ByVal TmpSqlTable As String, _
             ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select Distinct AudNo"
        Sql = Sql & " ,Aud_Tran_No"
        Sql = Sql & " ,Aud_Date"
        Sql = Sql & " ,Aud_Tran_Id"
        Sql = Sql & " ,Aud_Tran_Name as Aud_Tran_Action"
        Sql = Sql & " ,Aud_Net_Amt"
        Sql = Sql & " ,Aud_Ctr_Code"
        Sql = Sql & " ,Aud_Login"
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & " Where Aud_Tran_Name='Clear Bill'"
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the clear bill summary fields. Aud_Tran_No is given 100 and False here and
    ''' captioned Bill No, since this list has no separate reference field. Json follows the usual
    ''' flag rule.
    ''' </summary>
    Public Sub Set_Report_Sales_Aud_ClearSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Bill No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Date", "Audit Date", 100, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 0, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Party_Name", "Party Name", 350, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Net_Amt", "Bill Net Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Returns clear bill lines joined to Mast_Item. A drill-down filter is ANDed onto the fixed
    ''' Clear Bill test; for example, AudNo=3 yields ... Where Aud_Tran_Name='Clear Bill' And
    ''' AudNo=3. The select list has no Bill_Ref_No, unlike the sales and delivery note detail
    ''' builders.
    ''' </summary>
    Public Function Get_Report_Sales_Aud_ClearDtl_Query(ByVal TmpSqlTable As String, _
        ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select AudNo"
        Sql = Sql & ",Aud_Tran_No"
        Sql = Sql & ",Aud_Tran_Id"
        Sql = Sql & ",Aud_Action"
        Sql = Sql & ",Item_Id"
        Sql = Sql & ",Item_Name"
        Sql = Sql & ",Aud_Qty"
        Sql = Sql & ",Aud_Old_Qty"
        Sql = Sql & ",Aud_Void_Qty"
        Sql = Sql & ",Aud_Old_Void_Qty"
        Sql = Sql & ",Aud_Free_Qty"
        Sql = Sql & ",Aud_Old_Free_Qty "
        Sql = Sql & ",Aud_Cost"
        Sql = Sql & ",Aud_Old_Cost"
        Sql = Sql & ",Aud_Selling"
        Sql = Sql & ",Aud_Old_Selling "
        Sql = Sql & ",Aud_Mrp"
        Sql = Sql & ",Aud_Old_Mrp"
        Sql = Sql & ",Aud_Basic_Amt"
        Sql = Sql & ",Aud_Old_Basic_Amt "
        Sql = Sql & ",Aud_Item_Disc_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc_Amt"
        Sql = Sql & ",Aud_Old_Item_Disc_Amt "
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc2_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Amt "
        Sql = Sql & ",Aud_Old_Item_Disc2_Amt "
        Sql = Sql & ",Dtl_Aud_Vat_Perc"
        Sql = Sql & ",Aud_Old_Vat_Perc"
        Sql = Sql & ",Dtl_Aud_Vat_Amt"
        Sql = Sql & ",Aud_Old_Vat_Amt "
        Sql = Sql & ",Dtl_Aud_Cash_Disc1_Amt"
        Sql = Sql & ",Aud_Old_Cash_Disc1_Amt "
        Sql = Sql & ",Dtl_Aud_Net_Amt"
        Sql = Sql & ",Aud_Old_Net_Amt "
        Sql = Sql & ",Aud_Ctr_Code"
        Sql = Sql & ",Aud_Login"
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & ""
        ' Lines whose item code has no Mast_Item row drop out through this inner join.
        Sql = Sql & " Inner join Mast_Item With (nolock) On Item_code=Aud_Item_code"
        Sql = Sql & " Where Aud_Tran_Name='Clear Bill'"
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " And " & Drill_Down_Report_Query

        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the clear bill detail fields with the same formats as the other sales detail
    ''' lists. Json is replaced only when passed non-empty.
    ''' </summary>
    Public Sub Set_Report_Sales_Aud_ClearDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Bill No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Action", "Action", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Code", "Item Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Qty", "Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Qty", "Old Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Void_Qty", "Void", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Void_Qty", "Old void", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Free_Qty", "Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Free_Qty", "Old Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Cost", "Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cost", "Old Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Selling", "Old Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Mrp", "Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Mrp", "Old Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Basic_Amt", "Old Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Item_Disc_Perc", "Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Perc", "Old Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Amt", "Old Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Perc", "Scheme Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Perc", "Old Scheme Disc% Perc", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Amt", "Old Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Perc", "Vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Perc", "Old vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Amt", "Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Amt", "Old Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Cash_Disc1_Amt", "Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cash_Disc1_Amt", "Old Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Net_Amt", "Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Net_Amt", "Old Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

#Region "Audit Sales Void Bill"

    ''' <summary>
    ''' Summarises voided lines per bill straight from the live sales tables. The derived table sums
    ''' void quantity and void quantity times selling for each bill with at least one voided line.
    ''' The inner join then keeps only those bills, together with their header date, time,
    ''' reference, counter, user and net amount.
    ''' </summary>
    Public Function Get_Report_Sales_Aud_VoidSum_Query(ByVal TmpSqlTable As String, _
             ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date)

        Sql = "Select  Head.Bill_No"
        Sql = Sql & " ,Bill_Date"
        Sql = Sql & ", CONVERT(VARCHAR(8),Bill_Time,114) As Bill_Time"
        Sql = Sql & " ,Bill_Ref_No"
        Sql = Sql & " ,Ctr_Code"
        Sql = Sql & " ,User_Id"
        Sql = Sql & " ,Bill_Net_Amt"
        Sql = Sql & " ,Void_Amt"
        Sql = Sql & " ,Void_Qty"
        Sql = Sql & " From Tran_Sales_Head Head with (nolock) "
        Sql = Sql & " Inner Join ("
        ' Example: lines voiding 1 at 20.00 and 2 at 5.00 give Void_Qty 3 and Void_Amt 30.00. A
        ' bill with no line where Bill_Void_Qty<>0 has no derived row and vanishes from the
        ' result.
        Sql = Sql & " select bill_no,sum(bill_void_qty) as Void_Qty,Sum(bill_void_qty*bill_selling) as Void_Amt From tran_sales_dtl with (nolock)"
        Sql = Sql & " Where Bill_Void_Qty<>0 Group by Bill_No"
        Sql = Sql & " )Dtl on head.bill_no=dtl.bill_no"

        ' Sql_Where holds the word that joins the date condition. It is Where when nothing
        ' precedes it and And after a drill-down filter. With no filter and equal dates the tail
        ' reads ... Where Bill_Date='yyyymmdd'.
        Dim Sql_Where As String = " Where "
        If Drill_Down_Report_Query <> String.Empty Then
            ' A drill-down filter opens the WHERE clause, and the date test is ANDed after it, so
            ' it must be a complete boolean expression over the header and derived columns.
            Sql = Sql & " Where " & Drill_Down_Report_Query
            Sql_Where = " And "
        End If
        If FromDt_Value <> ToDt_Value Then
            ' Bill_Date is compared unconverted against the yyyyMMdd literal. SQL Server reads
            ' that form the same way regardless of date-format settings.
            Sql = Sql & Sql_Where & "Bill_Date between '" & FromDt_Value.ToString("yyyyMMdd") & "' and '" & ToDt_Value.ToString("yyyyMMdd") & "'"
        Else
            Sql = Sql & Sql_Where & "Bill_Date='" & FromDt_Value.ToString("yyyyMMdd") & "'"
        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the void summary fields in call order. Void_Amt and Void_Qty repeat the
    ''' derived-table aliases. Json is replaced only when non-empty on entry.
    ''' </summary>
    Public Sub Set_Report_Sales_Aud_VoidSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_No", "BillNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Date", "Bill Date", 100, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Time", "Bill Time", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Ref_No", "Bill No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("User_Id", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Net_Amt", "Bill Net Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Void_Qty", "Void Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Line-level companion to the void summary. It returns one row per sales line with a non-zero
    ''' void quantity, unsummed, joined to mast_ITem for item id and name. The bill number is
    ''' renamed Bno inside the derived table, so the outer Bill_No comes only from Tran_Sales_Head
    ''' and can be selected without qualifying it.
    ''' </summary>
    Public Function Get_Report_Sales_Aud_VoidDtl_Query(ByVal TmpSqlTable As String, _
                ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Sql_Where As String)

        Sql = "Select Bill_No"
        Sql = Sql & " ,Bill_Date"
        Sql = Sql & ", CONVERT(VARCHAR(8),Bill_Time,114) As Bill_Time"
        Sql = Sql & " ,Bill_Ref_No"
        Sql = Sql & " ,Ctr_Code"
        Sql = Sql & " ,User_Id"
        Sql = Sql & " ,Item_id"
        Sql = Sql & " ,Item_Name"
        Sql = Sql & " ,Void_Amt"
        Sql = Sql & " ,Void_Qty"
        Sql = Sql & " From Tran_Sales_Head Head with (nolock) "
        Sql = Sql & " Inner Join ("
        ' Void_Amt is computed per line: 2 voided at 5.00 gives 10.00, with no grouping across
        ' lines of the same bill.
        Sql = Sql & " select bill_no as Bno,bill_void_qty as Void_Qty,(bill_void_qty*bill_selling) as Void_Amt,bill_Item_code From tran_sales_dtl with (nolock)"
        Sql = Sql & " Where Bill_Void_Qty<>0 "
        Sql = Sql & " )Dtl on head.bill_no=Bno"
        Sql = Sql & " Inner join mast_ITem With (nolock) on Item_code=Bill_Item_code"
        ' SQL keywords ignore case, so the lower-case where and and behave like the upper-case
        ' forms in the summary builder. Either way the date test joins correctly after an optional
        ' drill-down filter.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        ' With different dates, BETWEEN includes both end values. With equal dates, a single
        ' equality is used.
        If FromDt_Value <> ToDt_Value Then
            Sql = Sql & Sql_Where & " Bill_Date between '" & FromDt_Value.ToString("yyyyMMdd") & "' and '" & ToDt_Value.ToString("yyyyMMdd") & "'"
        Else
            Sql = Sql & Sql_Where & " Bill_Date='" & FromDt_Value.ToString("yyyyMMdd") & "'"
        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the void detail fields. Item_id and Item_Name come from the item join, and the
    ''' Json flag rule is the same as elsewhere.
    ''' </summary>
    Public Sub Set_Report_Sales_Aud_VoidDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_No", "BillNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Date", "Bill Date", 100, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Time", "Bill Time", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Bill_Ref_No", "Bill No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("User_Id", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_id", "Item Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Void_Amt", "Void Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Void_Qty", "Void Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

#Region "Audit Purchase Summary"

    ''' <summary>
    ''' Returns one row per Purchase Entry audit from the purchase snapshot, using Distinct to
    ''' collapse detail lines. Ref_No is wrapped in Isnull so a purchase with no matching header
    ''' shows 0.
    ''' </summary>
    Public Function Get_Report_Purchase_AudSum_Query(ByVal TmpSqlTable As String, _
          ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select Distinct AudNo"
        Sql = Sql & " ,Aud_Tran_No"
        Sql = Sql & " ,Aud_Tran_Id"
        Sql = Sql & " ,Isnull(Ref_No,0) as Ref_No"
        Sql = Sql & " ,Aud_Date"
        Sql = Sql & " ,Aud_Tran_Action"
        Sql = Sql & " ,Aud_Party_Name "
        Sql = Sql & " ,Aud_Net_Amt"
        Sql = Sql & " ,Aud_Ctr_Code"
        Sql = Sql & " ,Aud_Login"
        ' TmpSqlTable must name a snapshot made by Generate_Report_Purchase_Audit; the sales
        ' snapshot has no Ref_No column.
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & " Where Aud_Tran_Name='Purchase Entry'"
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the purchase summary fields with Ref_No captioned Grn No. Here Aud_Party_Name, not
    ''' Aud_Date, carries True in the eighth position. Json is replaced only when non-empty on
    ''' entry.
    ''' </summary>
    Public Sub Set_Report_Purchase_Audum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Aud_Tran_No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 0, True, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Ref_No", "Grn No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Date", "Audit Date", 100, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Party_Name", "Party Name", 350, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Net_Amt", "Bill Net Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub


#End Region

#Region "Audit Purchase Detail"

    ''' <summary>
    ''' Returns purchase entry lines joined to Mast_Item, with the drill-down filter ANDed onto the
    ''' fixed Purchase Entry test. Besides the fields the sales detail has, it adds current and old
    ''' pairs for cash discount 2, exchange, freight and packing. All of these come from the
    ''' purchase snapshot's Dtl_ aliases.
    ''' </summary>
    Public Function Get_Report_Purchase_AudDtl_Query(ByVal TmpSqlTable As String, _
           ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select AudNo"
        Sql = Sql & ",Aud_Tran_No"
        Sql = Sql & ",Ref_No"
        Sql = Sql & ",Aud_Tran_Id"
        Sql = Sql & ",Aud_Action"
        Sql = Sql & ",Item_Id"
        Sql = Sql & ",Item_Name"
        Sql = Sql & ",Aud_Qty"
        Sql = Sql & ",Aud_Old_Qty"
        Sql = Sql & ",Aud_Void_Qty"
        Sql = Sql & ",Aud_Old_Void_Qty"
        Sql = Sql & ",Aud_Free_Qty"
        Sql = Sql & ",Aud_Old_Free_Qty "
        Sql = Sql & ",Aud_Cost"
        Sql = Sql & ",Aud_Old_Cost"
        Sql = Sql & ",Aud_Selling"
        Sql = Sql & ",Aud_Old_Selling "
        Sql = Sql & ",Aud_Mrp"
        Sql = Sql & ",Aud_Old_Mrp"
        Sql = Sql & ",Aud_Basic_Amt"
        Sql = Sql & ",Aud_Old_Basic_Amt "
        Sql = Sql & ",Aud_Item_Disc_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc_Amt"
        Sql = Sql & ",Aud_Old_Item_Disc_Amt "
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc2_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Amt "
        Sql = Sql & ",Aud_Old_Item_Disc2_Amt "
        Sql = Sql & ",Dtl_Aud_Vat_Perc"
        Sql = Sql & ",Aud_Old_Vat_Perc"
        Sql = Sql & ",Dtl_Aud_Vat_Amt"
        Sql = Sql & ",Aud_Old_Vat_Amt "
        Sql = Sql & ",Dtl_Aud_Cash_Disc1_Amt"
        Sql = Sql & ",Aud_Old_Cash_Disc1_Amt "
        Sql = Sql & ",Dtl_Aud_Cash_Disc2_Amt"
        Sql = Sql & ",Aud_Old_Cash_Disc2_Amt"
        ' Exchange and packing detail amounts exist only in the purchase snapshot, so this list
        ' cannot run against a sales snapshot.
        Sql = Sql & ",Dtl_Aud_Exchange_Amt"
        Sql = Sql & ",Aud_Old_Exchange_Amt"
        Sql = Sql & ",Dtl_Aud_Freight_Amt"
        Sql = Sql & ",Aud_Old_Freight_Amt "
        Sql = Sql & ",Dtl_Aud_Packing_Amt"
        Sql = Sql & ",Aud_Old_Packing_Amt"
        Sql = Sql & ",Dtl_Aud_Net_Amt"
        Sql = Sql & ",Aud_Old_Net_Amt "
        Sql = Sql & ",Aud_Ctr_Code"
        Sql = Sql & ",Aud_Login"
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & ""
        ' Item master rows are read with nolock, and lines without a master row are dropped.
        Sql = Sql & " Inner join Mast_Item With (nolock) On Item_code=Aud_Item_code"
        Sql = Sql & " Where Aud_Tran_Name='Purchase Entry'"

        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " And " & Drill_Down_Report_Query

        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the purchase detail fields. The void quantities and exchange amounts are passed 0
    ''' and True, the same pair given to AudNo, while the other quantities and amounts use 100 and
    ''' False. Json is replaced only when non-empty.
    ''' </summary>
    Public Sub Set_Report_Purchase_AudDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Aud_Tran_No", 100, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Ref_No", "Grn No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Action", "Action", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Code", "Item Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Qty", "Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Qty", "Old Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Void_Qty", "Void", 0, True, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Void_Qty", "Old void", 0, True, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Free_Qty", "Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Free_Qty", "Old Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Cost", "Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cost", "Old Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Selling", "Old Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Mrp", "Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Mrp", "Old Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Basic_Amt", "Old Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Item_Disc_Perc", "Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Perc", "Old Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Amt", "Old Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Perc", "Scheme Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Perc", "Old Scheme Disc% Perc", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Amt", "Old Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Perc", "Vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Perc", "Old vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Amt", "Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Amt", "Old Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Cash_Disc1_Amt", "Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cash_Disc1_Amt", "Old Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Cash_Disc2_Amt", "Cash Disc2 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cash_Disc2_Amt", "Old Cash Disc2 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        ' The exchange pair keeps the money format even though it is registered with 0 and True.
        MyRep.Add("Dtl_Aud_Exchange_Amt", "Exchange Amt", 0, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Exchange_Amt", "old Exchange Amt", 0, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Freight_Amt", "Old Freight Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Packing_Amt", "Packing Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Packing_Amt", "Old Packing Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Net_Amt", "Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Net_Amt", "Old Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

#Region "Audit Purchase Receipt Note"

    ''' <summary>
    ''' Returns one row per Receipt Note audit from the purchase snapshot, with Distinct collapsing
    ''' detail lines and Isnull turning a missing reference into 0.
    ''' </summary>
    Public Function Get_Report_PurcRn_AudSum_Query(ByVal TmpSqlTable As String, _
         ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select Distinct AudNo"
        Sql = Sql & " ,Aud_Tran_No"
        Sql = Sql & " ,Isnull(Ref_No,0) As Ref_No"
        Sql = Sql & " ,Aud_Date"
        Sql = Sql & " ,Aud_Tran_Id"
        Sql = Sql & " ,Aud_Tran_Action"
        Sql = Sql & " ,Aud_Party_Name "
        Sql = Sql & " ,Aud_Net_Amt"
        Sql = Sql & " ,Aud_Ctr_Code"
        Sql = Sql & " ,Aud_Login"
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & " Where Aud_Tran_Name='Receipt Note'"
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the receipt note summary fields with Ref_No captioned Rn No. Json is replaced only
    ''' when non-empty on entry.
    ''' </summary>
    Public Sub Set_Report_PurcRn_Audum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Aud_Tran_No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Ref_No", "Rn No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Date", "Audit Date", 100, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 0, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Party_Name", "Party Name", 350, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Net_Amt", "Bill Net Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

#Region "Audit Purchase Receipt Note Detail"

    ''' <summary>
    ''' Returns receipt note lines joined to Mast_Item, with any drill-down filter ANDed onto the
    ''' fixed Receipt Note test. For example, AudNo=9 gives ... Where Aud_Tran_Name='Receipt Note'
    ''' And AudNo=9.
    ''' </summary>
    Public Function Get_Report_PurcRn_AudDtl_Query(ByVal TmpSqlTable As String, _
           ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select AudNo"
        Sql = Sql & ",Aud_Tran_No"
        Sql = Sql & ",Ref_No"
        Sql = Sql & ",Aud_Tran_Id"
        Sql = Sql & ",Aud_Action"
        Sql = Sql & ",Item_Id"
        Sql = Sql & ",Item_Name"
        Sql = Sql & ",Aud_Qty"
        Sql = Sql & ",Aud_Old_Qty"
        Sql = Sql & ",Aud_Void_Qty"
        Sql = Sql & ",Aud_Old_Void_Qty"
        Sql = Sql & ",Aud_Free_Qty"
        Sql = Sql & ",Aud_Old_Free_Qty "
        Sql = Sql & ",Aud_Cost"
        Sql = Sql & ",Aud_Old_Cost"
        Sql = Sql & ",Aud_Selling"
        Sql = Sql & ",Aud_Old_Selling "
        Sql = Sql & ",Aud_Mrp"
        Sql = Sql & ",Aud_Old_Mrp"
        Sql = Sql & ",Aud_Basic_Amt"
        Sql = Sql & ",Aud_Old_Basic_Amt "
        Sql = Sql & ",Aud_Item_Disc_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc_Amt"
        Sql = Sql & ",Aud_Old_Item_Disc_Amt "
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc2_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Amt "
        Sql = Sql & ",Aud_Old_Item_Disc2_Amt "
        Sql = Sql & ",Dtl_Aud_Vat_Perc"
        Sql = Sql & ",Aud_Old_Vat_Perc"
        Sql = Sql & ",Dtl_Aud_Vat_Amt"
        Sql = Sql & ",Aud_Old_Vat_Amt "
        Sql = Sql & ",Dtl_Aud_Cash_Disc1_Amt"
        Sql = Sql & ",Aud_Old_Cash_Disc1_Amt "
        Sql = Sql & ",Dtl_Aud_Cash_Disc2_Amt"
        Sql = Sql & ",Aud_Old_Cash_Disc2_Amt"
        Sql = Sql & ",Dtl_Aud_Exchange_Amt"
        Sql = Sql & ",Aud_Old_Exchange_Amt"
        Sql = Sql & ",Dtl_Aud_Freight_Amt"
        Sql = Sql & ",Aud_Old_Freight_Amt "
        Sql = Sql & ",Dtl_Aud_Packing_Amt"
        Sql = Sql & ",Aud_Old_Packing_Amt"
        Sql = Sql & ",Dtl_Aud_Net_Amt"
        Sql = Sql & ",Aud_Old_Net_Amt "
        Sql = Sql & ",Aud_Ctr_Code"
        Sql = Sql & ",Aud_Login"
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & ""
        Sql = Sql & " Inner join Mast_Item With (nolock) On Item_code=Aud_Item_code"
        Sql = Sql & " Where Aud_Tran_Name='Receipt Note'"

        If Drill_Down_Report_Query <> String.Empty Then
            ' The drill-down text is appended as it stands and can only narrow the Receipt Note
            ' rows.
            Sql = Sql & " And " & Drill_Down_Report_Query

        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the receipt note detail fields with the same layout as the purchase detail list,
    ''' captioned Rn No. Json is replaced only when non-empty.
    ''' </summary>
    Public Sub Set_Report_PurcRn_AudDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Aud_Tran_No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Ref_No", "Rn No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Action", "Action", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Code", "Item Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Qty", "Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Qty", "Old Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Void_Qty", "Void", 0, True, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Void_Qty", "Old void", 0, True, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Free_Qty", "Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Free_Qty", "Old Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Cost", "Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cost", "Old Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Selling", "Old Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Mrp", "Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Mrp", "Old Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Basic_Amt", "Old Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Item_Disc_Perc", "Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Perc", "Old Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Amt", "Old Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Perc", "Scheme Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Perc", "Old Scheme Disc% Perc", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Amt", "Old Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Perc", "Vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Perc", "Old vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Amt", "Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Amt", "Old Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Cash_Disc1_Amt", "Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cash_Disc1_Amt", "Old Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Cash_Disc2_Amt", "Cash Disc2 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cash_Disc2_Amt", "Old Cash Disc2 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Exchange_Amt", "Exchange Amt", 0, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Exchange_Amt", "old Exchange Amt", 0, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Freight_Amt", "Old Freight Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Packing_Amt", "Packing Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Packing_Amt", "Old Packing Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Net_Amt", "Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Net_Amt", "Old Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

#Region "Audit Purchase Return Summary"

    ''' <summary>
    ''' Returns one row per Purchase Return audit from the purchase snapshot. Distinct collapses
    ''' detail lines, and Isnull shows 0 for a return with no header reference.
    ''' </summary>
    Public Function Get_Report_PurcRet_AudSum_Query(ByVal TmpSqlTable As String, _
          ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select Distinct AudNo"
        Sql = Sql & " ,Aud_Tran_No"
        Sql = Sql & " ,Isnull(Ref_No,0) As Ref_No"
        Sql = Sql & " ,Aud_Date"
        Sql = Sql & " ,Aud_Tran_Id"
        Sql = Sql & " ,Aud_Tran_Action"
        Sql = Sql & " ,Aud_Party_Name "
        Sql = Sql & " ,Aud_Net_Amt"
        Sql = Sql & " ,Aud_Ctr_Code"
        Sql = Sql & " ,Aud_Login"
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & " Where Aud_Tran_Name='Purchase Return'"
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the purchase return summary fields with Ref_No captioned Pr No. Json is replaced
    ''' only when non-empty on entry.
    ''' </summary>
    Public Sub Set_Report_PurcRet_Audsum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Aud_Tran_No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Ref_No", "Pr No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Date", "Audit Date", 100, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 0, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Party_Name", "Party Name", 350, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Net_Amt", "Bill Net Amt", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

#Region "Audit Purchase Return Detail"

    ''' <summary>
    ''' Returns purchase return lines joined to Mast_Item, with any drill-down filter ANDed onto the
    ''' fixed Purchase Return test. Only lines with a Mast_Item match survive.
    ''' </summary>
    Public Function Get_Report_PurcRet_AudDtl_Query(ByVal TmpSqlTable As String, _
           ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select AudNo"
        Sql = Sql & ",Aud_Tran_No"
        Sql = Sql & ",Ref_No"
        Sql = Sql & ",Aud_Tran_Id"
        Sql = Sql & ",Aud_Action"
        Sql = Sql & ",Item_Id"
        Sql = Sql & ",Item_Name"
        Sql = Sql & ",Aud_Qty"
        Sql = Sql & ",Aud_Old_Qty"
        Sql = Sql & ",Aud_Void_Qty"
        Sql = Sql & ",Aud_Old_Void_Qty"
        Sql = Sql & ",Aud_Free_Qty"
        Sql = Sql & ",Aud_Old_Free_Qty "
        Sql = Sql & ",Aud_Cost"
        Sql = Sql & ",Aud_Old_Cost"
        Sql = Sql & ",Aud_Selling"
        Sql = Sql & ",Aud_Old_Selling "
        Sql = Sql & ",Aud_Mrp"
        Sql = Sql & ",Aud_Old_Mrp"
        Sql = Sql & ",Aud_Basic_Amt"
        Sql = Sql & ",Aud_Old_Basic_Amt "
        Sql = Sql & ",Aud_Item_Disc_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc_Amt"
        Sql = Sql & ",Aud_Old_Item_Disc_Amt "
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Perc"
        Sql = Sql & ",Aud_Old_Item_Disc2_Perc"
        Sql = Sql & ",Dtl_Aud_Item_Disc2_Amt "
        Sql = Sql & ",Aud_Old_Item_Disc2_Amt "
        Sql = Sql & ",Dtl_Aud_Vat_Perc"
        Sql = Sql & ",Aud_Old_Vat_Perc"
        Sql = Sql & ",Dtl_Aud_Vat_Amt"
        Sql = Sql & ",Aud_Old_Vat_Amt "
        Sql = Sql & ",Dtl_Aud_Cash_Disc1_Amt"
        Sql = Sql & ",Aud_Old_Cash_Disc1_Amt "
        Sql = Sql & ",Dtl_Aud_Cash_Disc2_Amt"
        Sql = Sql & ",Aud_Old_Cash_Disc2_Amt"
        Sql = Sql & ",Dtl_Aud_Exchange_Amt"
        Sql = Sql & ",Aud_Old_Exchange_Amt"
        Sql = Sql & ",Dtl_Aud_Freight_Amt"
        Sql = Sql & ",Aud_Old_Freight_Amt "
        Sql = Sql & ",Dtl_Aud_Packing_Amt"
        Sql = Sql & ",Aud_Old_Packing_Amt"
        Sql = Sql & ",Dtl_Aud_Net_Amt"
        Sql = Sql & ",Aud_Old_Net_Amt "
        Sql = Sql & ",Aud_Ctr_Code"
        Sql = Sql & ",Aud_Login"
        Sql = Sql & " From Bpartner_Audit.." & TmpSqlTable & ""
        Sql = Sql & " Inner join Mast_Item With (nolock) On Item_code=Aud_Item_code"
        Sql = Sql & " Where Aud_Tran_Name='Purchase Return'"

        If Drill_Down_Report_Query <> String.Empty Then
            ' The appended drill-down must be a complete boolean expression over snapshot and
            ' Mast_Item columns.
            Sql = Sql & " And " & Drill_Down_Report_Query

        End If
        Return Sql

    End Function


    ''' <summary>
    ''' Registers the purchase return detail fields with the same layout as the other purchase
    ''' detail lists, captioned Pr No. The void and exchange pairs are passed 0 and True. Json is
    ''' replaced by the export only when non-empty on entry.
    ''' </summary>
    Public Sub Set_Report_PurcRet_AudDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("AudNo", "AudNo", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_No", "Aud_Tran_No", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Ref_No", "Pr No", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Id", "Tran Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Tran_Action", "Action Type", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Action", "Action", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Code", "Item Id", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Qty", "Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Qty", "Old Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Void_Qty", "Void", 0, True, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Void_Qty", "Old void", 0, True, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Free_Qty", "Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Free_Qty", "Old Free Qty", 100, False, "", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Cost", "Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cost", "Old Cost", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Selling", "Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Selling", "Old Selling", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Mrp", "Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Mrp", "Old Mrp", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Basic_Amt", "Old Basic Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Item_Disc_Perc", "Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Perc", "Old Item Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc_Amt", "Old Item Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Perc", "Scheme Disc%", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Perc", "Old Scheme Disc% Perc", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Item_Disc2_Amt", "Old Scheme Disc Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Perc", "Vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Perc", "Old vat %", 100, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Vat_Amt", "Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Vat_Amt", "Old Vat Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Cash_Disc1_Amt", "Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cash_Disc1_Amt", "Old Cash Disc1 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Cash_Disc2_Amt", "Cash Disc2 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Cash_Disc2_Amt", "Old Cash Disc2 Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Exchange_Amt", "Exchange Amt", 0, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Exchange_Amt", "old Exchange Amt", 0, True, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Freight_Amt", "Old Freight Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Packing_Amt", "Packing Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Packing_Amt", "Old Packing Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Dtl_Aud_Net_Amt", "Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Old_Net_Amt", "Old Net Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Ctr_Code", "Ctr Code", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        MyRep.Add("Aud_Login", "User", 100, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region


End Module
