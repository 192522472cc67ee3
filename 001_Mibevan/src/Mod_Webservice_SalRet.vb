' Builds the sales-return and scrap-return reports: the report menu tree and its JSON form, a
' temporary table of each period's return data, the SELECT text behind each report view, and each
' view's column layout. A caller fills the tree with a Generate_Report_Nodes_* function, then runs
' the matching Generate_Report_* function, which drops and rebuilds a per-till table and passes
' its name back through the ByRef TmpSqlTable. Most Get_Report_*_Query functions then read that
' table, and each is paired with a Set_Report_*_Columns sub that registers the same column names
' on a Bp_Report. All SQL is assembled in the shared Sql variable and run through Con, so each
' builder overwrites the previous builder's text. The credit-note status and tax views skip the
' temporary table and read the transaction tables directly, with their own filters.
Imports Newtonsoft.Json

Module Mod_Webservice_SalRet

    ''' <summary>
    ''' Appends a Summary and a Detail heading to the given tree, with four leaves under Detail and
    ''' two under Summary, and can also serialise the tree. Json is both a flag and an output: if it
    ''' is empty on entry, only the tree is built and "" is returned; otherwise it is replaced by a
    ''' {"data":[...]} string and that same string is returned. On any exception the message text is
    ''' returned, so a caller tells JSON from an error only by its content. Nodes are added without
    ''' clearing the tree, so a second call on the same tree adds a second set of headings.
    ''' </summary>
    Public Function Generate_Report_Nodes_SalRet_Billwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            ''**********   Tree Heading Level
            Dim MyNode As New TreeNode ''------------------Summary
            With MyNode
                .Text = "Summary"
                .Name = "SRetSum"
                ' Headings get their own bold 10-point font, so the regular 9-point font set on
                ' the whole tree further down does not flatten them. The two colours are shared
                ' settings defined outside this module, so heading colours follow whatever the
                ' grid selection colours are set to.
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' The heading has to be in the tree before the children are added further down,
            ' because those lines find their parent by key in Tv_RepBar.Nodes and would fail on a
            ' missing key.
            Tv_RepBar.Nodes.Add(MyNode)
            MyNode = New TreeNode ''------------------Detail
            With MyNode
                .Text = "Detail"
                .Name = "SRetDtl"
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)

            With Tv_RepBar
                ' TreeNodeCollection looks keys up without regard to case, so "SretSum" finds the
                ' heading named "SRetSum". The keys given to the leaves here are the values the
                ' JSON reports as "name", so a consumer that dispatches on those names depends on
                ' these exact strings.
                .Nodes("SretSum").Nodes.Add("SretMonSum", "Monthly Summary")
                .Nodes("SretSum").Nodes.Add("SretDailySum", "Daily Summary")
                .Nodes("SretDtl").Nodes.Add("SretDetail", "Bill wise Sales Return")
                .Nodes("SretDtl").Nodes.Add("SretCredit", "Credit Note")
                .Nodes("SretDtl").Nodes.Add("SretCreditNote", "Credit Note Adjustment")
                .Nodes("SretDtl").Nodes.Add("SRetCreditNoteStatus", "Credit Note Status")
                ' ExpandAll is called after every leaf is added so that all six leaves show on
                ' first display; leaves added later would start collapsed.
                .ExpandAll()
                .Font = New Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True

                Dim ChildNode As String
                Dim AllNodes As String

                AllNodes = ""
                ' An empty Json skips serialisation entirely, so Json keeps its empty value and
                ' the function returns "".
                If Json <> "" Then
                    ' Only the top-level headings are walked here; each heading's children come
                    ' from Get_TreeNode_Child, which recurses, so the loop handles any depth even
                    ' though this tree has only two levels.
                    For Each node As TreeNode In Tv_RepBar.Nodes
                        ' The separator is written before every item except the first: an empty
                        ' AllNodes marks the first item, so no leading or trailing comma appears.
                        If AllNodes <> "" Then AllNodes += ", "
                        AllNodes += "{"
                        ' The name and text are placed between quotes as they stand, so each
                        ' object takes the form {"name":"SRetSum","text":"Summary" before any
                        ' child array is added.
                        AllNodes += """name"":""" & node.Name & """,""text"":""" & node.Text & """"
                        ' GetNodeCount(False) counts direct children only; a node with none gets
                        ' no "child" key at all, not an empty array.
                        If node.GetNodeCount(False) > 0 Then
                            AllNodes += ","
                            AllNodes += """child"":["
                            ChildNode = Get_TreeNode_Child(node)
                            AllNodes += ChildNode
                            AllNodes += "]"
                        End If
                        AllNodes += "}"
                    Next
                    ' For this tree the result has the form
                    ' {"data":[{"name":"SRetSum","text":"Summary","child":[{"name":"SretMonSum","text":"Monthly
                    ' Summary"}, {"name":"SretDailySum","text":"Daily Summary"}]},
                    ' {"name":"SRetDtl","text":"Detail","child":[...four leaves...]}]}.
                    Json = "{""data"":[" & AllNodes & "]}"
                End If
            End With
            ' Json was also updated in place through ByRef, so the caller receives the same string
            ' twice: once as the return value and once in its own variable.
            Generate_Report_Nodes_SalRet_Billwise = Json
        Catch ex As Exception
            ' Only the message is kept. Json may already hold a partly built value or its input
            ' value, depending on where the failure happened.
            Generate_Report_Nodes_SalRet_Billwise = ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Builds the same two-heading tree and optional JSON as the sales-return version, with every
    ''' key prefixed "Scrap" so both trees can be told apart by name. The flag, the return value and
    ''' the error handling behave exactly as in the bill-wise sales-return builder.
    ''' </summary>
    Public Function Generate_Report_Nodes_ScrapRet_Billwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            ''**********   Tree Heading Level
            Dim MyNode As New TreeNode ''------------------Summary
            With MyNode
                .Text = "Summary"
                .Name = "ScrapRetSum"
                ' As in the sales-return tree, headings carry their own bold font and the shared
                ' selection colours, so they stay distinct after the whole tree is given its
                ' regular font.
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)
            MyNode = New TreeNode ''------------------Detail
            With MyNode
                .Text = "Detail"
                .Name = "ScrapRetDtl"
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)

            With Tv_RepBar
                ' The lookups rely on the key case-insensitivity of TreeNodeCollection; here the
                ' casing happens to match the heading names, but the leaf keys mix "Scrapret" and
                ' "ScrapRet", and those exact strings are what the JSON reports.
                .Nodes("ScrapRetSum").Nodes.Add("ScrapretMonSum", "Monthly Summary")
                .Nodes("ScrapRetSum").Nodes.Add("ScrapretDailySum", "Daily Summary")
                .Nodes("ScrapRetDtl").Nodes.Add("ScrapretDetail", "Bill wise Scrap Return")
                .Nodes("ScrapRetDtl").Nodes.Add("ScrapretCredit", "Credit Note")
                .Nodes("ScrapRetDtl").Nodes.Add("ScrapretCreditNote", "Credit Note Adjustment")
                .Nodes("ScrapRetDtl").Nodes.Add("ScrapretCreditNoteStatus", "Credit Note Status")
                .ExpandAll()
                .Font = New Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True

                Dim ChildNode As String
                Dim AllNodes As String

                AllNodes = ""
                ' The same empty-Json flag as in the sales-return builder: no JSON is made and ""
                ' is returned.
                If Json <> "" Then
                    For Each node As TreeNode In Tv_RepBar.Nodes
                        If AllNodes <> "" Then AllNodes += ", "
                        AllNodes += "{"
                        AllNodes += """name"":""" & node.Name & """,""text"":""" & node.Text & """"
                        If node.GetNodeCount(False) > 0 Then
                            AllNodes += ","
                            AllNodes += """child"":["
                            ChildNode = Get_TreeNode_Child(node)
                            AllNodes += ChildNode
                            AllNodes += "]"
                        End If
                        AllNodes += "}"
                    Next
                    ' The output shape is the same as in the sales-return tree, with the
                    ' ScrapRetSum and ScrapRetDtl headings and their six leaves.
                    Json = "{""data"":[" & AllNodes & "]}"
                End If
            End With
            ' The caller receives the JSON both as the return value and in its own Json variable,
            ' or an empty string when no JSON was requested.
            Generate_Report_Nodes_ScrapRet_Billwise = Json
        Catch ex As Exception
            Generate_Report_Nodes_ScrapRet_Billwise = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Appends three headings (Summary, Detail, Tax) for the item-wise sales-return reports, with
    ''' one leaf under each of the first two and two under Tax. Serialisation, the Json flag and
    ''' error reporting work as in the bill-wise builders.
    ''' </summary>
    Public Function Generate_Report_Nodes_SalRet_ItemWise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            ''**********   Tree Heading Level
            Dim MyNode As New TreeNode ''------------------Summary by Product
            With MyNode
                .Text = "Summary"
                .Name = "SretProdSum"
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' Each heading must be added before the With block further down, which finds it by
            ' key.
            Tv_RepBar.Nodes.Add(MyNode)
            MyNode = New TreeNode ''------------------Detail by Product
            With MyNode
                .Text = "Detail"
                .Name = "SretProdDtl"
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)
            MyNode = New TreeNode ''------------------Tax by Tax Percentage
            With MyNode
                .Text = "Tax"
                ' The Tax heading's two leaves lead to the tax summary and tax detail queries.
                ' Those queries read the transaction tables directly, not the item-wise temporary
                ' table.
                .Name = "SretTax"
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)


            With Tv_RepBar
                ' The child gets the same key, "SretProdSum", as its parent. The lookup searches
                ' only the top-level collection, so it finds the heading and not the new leaf, and
                ' the JSON carries the name "SretProdSum" at both levels. A consumer that
                ' dispatches on name alone must also use the depth.
                .Nodes("SretProdSum").Nodes.Add("SretProdSum", "Product Summary")
                .Nodes("SretProdDtl").Nodes.Add("SretProdDetail", "Product Detail")
                .Nodes("SretTax").Nodes.Add("SretTaxSum", "Tax Summary")
                .Nodes("SretTax").Nodes.Add("SretTaxDet", "Tax Detail")

                ' ExpandAll after the last leaf makes all four leaves visible at once.
                .ExpandAll()
                .Font = New Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True

                Dim ChildNode As String
                Dim AllNodes As String

                AllNodes = ""
                ' Serialisation runs only when the caller passed a non-empty Json, as in the
                ' bill-wise builders.
                If Json <> "" Then
                    For Each node As TreeNode In Tv_RepBar.Nodes
                        If AllNodes <> "" Then AllNodes += ", "
                        AllNodes += "{"
                        AllNodes += """name"":""" & node.Name & """,""text"":""" & node.Text & """"
                        If node.GetNodeCount(False) > 0 Then
                            AllNodes += ","
                            AllNodes += """child"":["
                            ChildNode = Get_TreeNode_Child(node)
                            AllNodes += ChildNode
                            AllNodes += "]"
                        End If
                        AllNodes += "}"
                    Next
                    ' The result lists the three headings in insertion order, each with a "child"
                    ' array, because every heading here has at least one leaf.
                    Json = "{""data"":[" & AllNodes & "]}"
                End If
            End With
            ' Returns the JSON, or "" when none was asked for; the ByRef Json holds the same
            ' value.
            Generate_Report_Nodes_SalRet_ItemWise = Json
        Catch ex As Exception
            Generate_Report_Nodes_SalRet_ItemWise = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds the item-wise scrap-return tree with the same three headings and four leaves as the
    ''' sales-return item-wise tree, using keys prefixed "Scrapret"; the Json flag and error
    ''' handling are unchanged.
    ''' </summary>
    Public Function Generate_Report_Nodes_ScrapRet_ItemWise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            ''**********   Tree Heading Level
            Dim MyNode As New TreeNode ''------------------Summary by Product
            With MyNode
                .Text = "Summary"
                ' This heading is named "SCrapretProdSum" but is looked up below as
                ' "ScrapretProdSum"; the key lookup ignores case, so it is found. The JSON reports
                ' the name with the casing given here.
                .Name = "SCrapretProdSum"
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)
            MyNode = New TreeNode ''------------------Detail by Product
            With MyNode
                .Text = "Detail"
                .Name = "ScrapretProdDtl"
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)
            MyNode = New TreeNode ''------------------Tax by Tax Percentage
            With MyNode
                .Text = "Tax"
                .Name = "ScrapretTax"
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)


            With Tv_RepBar
                ' As in the sales-return item tree, the leaf reuses its parent's key. The lookup
                ' on the top-level collection still returns the heading, and the JSON shows the
                ' name at both levels, with different casing.
                .Nodes("ScrapretProdSum").Nodes.Add("ScrapretProdSum", "Product Summary")
                .Nodes("ScrapretProdDtl").Nodes.Add("ScrapretProdDetail", "Product Detail")
                .Nodes("ScrapretTax").Nodes.Add("ScrapretTaxSum", "Tax Summary")
                .Nodes("ScrapretTax").Nodes.Add("ScrapretTaxDet", "Tax Detail")

                ' Expanding after all leaves are in place shows the full two-level tree.
                .ExpandAll()
                .Font = New Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True

                Dim ChildNode As String
                Dim AllNodes As String

                AllNodes = ""
                ' With an empty Json the tree is only built and "" comes back.
                If Json <> "" Then
                    For Each node As TreeNode In Tv_RepBar.Nodes
                        If AllNodes <> "" Then AllNodes += ", "
                        AllNodes += "{"
                        AllNodes += """name"":""" & node.Name & """,""text"":""" & node.Text & """"
                        If node.GetNodeCount(False) > 0 Then
                            AllNodes += ","
                            AllNodes += """child"":["
                            ChildNode = Get_TreeNode_Child(node)
                            AllNodes += ChildNode
                            AllNodes += "]"
                        End If
                        AllNodes += "}"
                    Next
                    ' The result wraps the three headings and their leaves in a single "data"
                    ' array, in the order they were added.
                    Json = "{""data"":[" & AllNodes & "]}"
                End If
            End With
            ' Same dual output as the other builders: returned value and ByRef Json agree.
            Generate_Report_Nodes_ScrapRet_ItemWise = Json
        Catch ex As Exception
            Generate_Report_Nodes_ScrapRet_ItemWise = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Serialises the direct children of ParentNode, and their descendants, as a comma-separated
    ''' list of JSON objects without the surrounding brackets; the caller adds "[" and "]". Inside
    ''' the function, the bare name Get_TreeNode_Child is the return variable, while the name called
    ''' with an argument is a recursive call. A node with no children yields "", so a caller only
    ''' calls this when GetNodeCount is above zero.
    ''' </summary>
    Private Function Get_TreeNode_Child(ParentNode As TreeNode) As String
        Dim ChildNode As String
        ' Starting the return variable at "" lets the check on the next lines use emptiness to
        ' detect the first child and skip the leading separator.
        Get_TreeNode_Child = ""

        For Each node As TreeNode In ParentNode.Nodes
            If Get_TreeNode_Child <> "" Then Get_TreeNode_Child += ", "
            Get_TreeNode_Child += "{"
            ' Each child is written as {"name":...,"text":...}, with the values placed between
            ' quotes as they stand, the same form the top-level builders use.
            Get_TreeNode_Child += """name"":""" & node.Name & """,""text"":""" & node.Text & """"
            ' Only direct children are counted. A leaf closes with "}" straight away, while a node
            ' with children gets a nested "child" array from the recursive call.
            If node.GetNodeCount(False) > 0 Then
                Get_TreeNode_Child += ","
                Get_TreeNode_Child += """child"":["
                ' Because an argument is passed, this is a recursive call, not a read of the
                ' return variable. Its result holds the grandchildren joined by ", ", and it is
                ' appended inside the brackets opened on the line before.
                ChildNode = Get_TreeNode_Child(node)
                Get_TreeNode_Child += ChildNode
                Get_TreeNode_Child += "]"
            End If
            Get_TreeNode_Child += "}"
        Next

    End Function

    ''' <summary>
    ''' Rebuilds the bill-wise sales-return temporary table for the date range: one row per return
    ''' header, joined with per-return tax totals, the payment split and the customer's Id and name.
    ''' The function declares no return type, so it returns an Object holding "" on success or the
    ''' exception message on failure. TmpSqlTable is ByRef, so when it is empty the generated
    ''' default name flows back to the caller, who must pass it to the bill-wise
    ''' Get_Report_SalRet_*_Query functions. Profit_Query is accepted but does not enter the SQL.
    ''' </summary>
    Public Function Generate_Report_SalesRet_Billwise(ByRef TmpSqlTable As String, FromDt_Value As DateTime, ToDt_Value As DateTime,
                                  Default_Filter As String, Prop_Multiple_Company_Code As Integer, Profit_Query As String)
        Try
            ' The default name embeds Till_Name, for example a till named T1 gives
            ' TmpRep_T1_SalRet. Two runs for the same till share one table, so a later run
            ' replaces the earlier run's data.
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" + Till_Name + "_SalRet"
            ' SELECT ... INTO fails if the target table already exists, so any earlier user table
            ' of that name in dbo is dropped first. The check looks in sysobjects for a user table
            ' ('U'), so another kind of object with the same name is not dropped.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." + TmpSqlTable + "') and [Type] = 'U') Drop table " + TmpSqlTable
            ' This statement runs on its own before the SELECT INTO is built; Sql is reassigned on
            ' the next line, so the drop text does not carry over.
            Con.Execute(Sql)

            Sql = "Select"

            ' Cust_Id and Cust_Name come from a left outer join, so returns with no matching
            ' customer get empty strings instead of NULLs, and the views built on this table need
            ' no NULL handling for them.
            Sql += " SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Cust_Code, isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name, SalRet_Paym_Type"
            Sql += ", Cash, Credit, CreditNote"
            Sql += ", SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
            ' The summed cess is stored as SalRet_Cess_Amt, and the summed additional-cess value
            ' (AddlCess_Amt in the subquery) is stored under the column name SalRet_cess_rate. The
            ' read queries rename it to SalRet_AddlCess_Amt, so that column name in the temporary
            ' table does not mean a rate.
            Sql += ", Cess_Amt As SalRet_Cess_Amt,AddlCess_Amt as SalRet_cess_rate "
            Sql += ", SalRet_Round_Off_Amt, SalRet_Paym_SrvChrg_Amt, SalRet_Net_Amt"
            Sql += ", SalRet_Profit_Amt, SalRet_Total_Qty, SalRet_Time"
            Sql += ", SalRet_Book_Type"
            Sql += ", User_Id, Ctr_Code"

            ' INTO creates the table from the select list, so its column names and types come
            ' straight from the aliases above; every bill-wise read query depends on these names.
            Sql += " into " + TmpSqlTable

            Sql += " from tran_salesret_head with (nolock) "
            ' Subquery Dt totals each return's detail lines. GST is the whole VAT amount. When the
            ' customer's sales type is not 2 (including no customer, through isnull), SGST and
            ' CGST carry the split amounts and IGST is 0; when it is 2, SGST and CGST are 0 and
            ' IGST equals GST. Example: lines with VAT 18, SGST 9 and CGST 9 give GST 18, SGST 9,
            ' CGST 9, IGST 0 for type 1, and GST 18, SGST 0, CGST 0, IGST 18 for type 2.
            Sql += " Inner join (Select Dtl.SalRet_No As Salretno,Sum(Dtl.SalRet_Vat_Amt) As GST, Case when isnull(Cust_Sales_Type,0)<>2 then Sum(SalRet_Sgst_Amt) else 0 end As SGST,"
            Sql += "  Case when isnull(Cust_Sales_Type,0)<>2 then Sum(Salret_cgst_Amt) else 0 end As CGST,case when isnull(Cust_Sales_Type,0)=2 then Sum(Dtl.SalRet_Vat_Amt) else 0 end IGST"
            ' Cess and additional cess are totalled per return here and renamed in the outer
            ' select.
            Sql += " ,Sum(Dtl.SalRet_Cess_Amt) as Cess_Amt,Sum(dtl.Salret_cess_rate) as AddlCess_Amt"
            Sql += " From Tran_Salesret_Dtl Dtl"
            ' The head is joined inside the subquery only to reach the customer code for the
            ' sales-type lookup on the next line.
            Sql += " Inner join Tran_Salesret_Head Head on Head.SalREt_No=Dtl.SalRet_No"
            Sql += " left join Mast_customer On Cust_code=salRet_Cust_Code"
            ' Grouping by the customer's sales type as well as the return number still yields one
            ' row per return, since a return has one customer code. The inner join drops returns
            ' with no detail lines.
            Sql += " Group by Dtl.Salret_No,cust_Sales_type) Dt on Dt.Salretno=SalRet_No"
            ' The inner join to View_SalRet_Payment supplies the Cash, Credit and CreditNote
            ' columns. A return with no row in the view is left out of the table, and each
            ' matching payment row produces its own output row.
            Sql += " inner join View_SalRet_Payment on SalRet_Paym_Tran_no = SalRet_no"
            ' This second customer join, outside the tax subquery, supplies Cust_Id and Cust_Name.
            ' Being a left outer join, it keeps returns whose customer code has no master record.
            Sql += " left outer join (Select Cust_Code, Cust_Id, Cust_Name from Mast_Customer with (nolock)) Cust on Cust_Code = SalRet_Cust_Code"

            ' Between is inclusive at both ends. When the two dates are equal the code uses a
            ' plain equality on that single date instead; both branches format the dates through
            ' Sql_Date_Text.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where SalRet_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where SalRet_date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' Get_MCL_Filt is given "and" as its connector and SalRet_Comp as the column, and its
            ' text is appended straight after the date condition, so whatever it returns must
            ' either be empty or start with that connector.
            Sql += Get_MCL_Filt("and", "SalRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
            ' The caller's filter is wrapped in parentheses so that an OR inside it cannot escape
            ' the date and company conditions before it.
            If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ")"

            Con.Execute(Sql)
            ' An empty string signals success; any failure, in the drop or in the SELECT INTO,
            ' jumps to the Catch and returns the message instead.
            Generate_Report_SalesRet_Billwise = ""
        Catch ex As Exception
            Generate_Report_SalesRet_Billwise = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the bill-wise scrap-return temporary table, with the same structure, defaulting and
    ''' result convention as the sales-return builder but with ScrRet columns from the scrap tables
    ''' and no cess columns. The Get_Report_ScrapRet_BillWise_* queries read the table named here,
    ''' so the caller must keep the TmpSqlTable value this call may fill in.
    ''' </summary>
    Public Function Generate_Report_ScrapRet_Billwise(ByRef TmpSqlTable As String, FromDt_Value As DateTime, ToDt_Value As DateTime,
                                  Default_Filter As String, Prop_Multiple_Company_Code As Integer, Profit_Query As String)
        Try
            ' The suffix _ScrapRet keeps this table apart from the sales-return table of the same
            ' till, so both reports can exist at once.
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" + Till_Name + "_ScrapRet"
            ' The same existence check and drop as in the sales-return builder, needed because
            ' SELECT INTO cannot write to an existing table.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." + TmpSqlTable + "') and [Type] = 'U') Drop table " + TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"

            ' Customer Id and name are again made non-NULL, because the customer join is a left
            ' outer join.
            Sql += " ScrRet_No, ScrRet_Ref_No, ScrRet_Date, ScrRet_Cust_Code, isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name, ScrRet_Paym_Type"
            Sql += ", Cash, Credit, CreditNote"
            Sql += ", ScrRet_Basic_Amt, ScrRet_Item_Disc_Amt, ScrRet_Cash_Disc1_Perc, ScrRet_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
            Sql += ", ScrRet_Round_Off_Amt, ScrRet_Paym_SrvChrg_Amt, ScrRet_Net_Amt"
            Sql += ", ScrRet_Profit_Amt, ScrRet_Total_Qty, ScrRet_Time"
            Sql += ", ScrRet_Book_Type"
            Sql += ", User_Id, Ctr_Code"

            Sql += " into " + TmpSqlTable

            Sql += " from Tran_SCrapret_Head with (nolock) "
            ' Per-return tax totals use the same rule: sales type 2 puts all VAT into IGST and
            ' zeroes SGST and CGST; any other type, or no customer, keeps the SGST and CGST split
            ' and IGST at 0.
            Sql += " Inner join (Select Dtl.ScrRet_No As ScrRetno,Sum(Dtl.ScrRet_Vat_Amt) As GST, Case when isnull(Cust_Sales_Type,0)<>2 then Sum(ScrRet_Sgst_Amt) else 0 end As SGST,"
            Sql += "  Case when isnull(Cust_Sales_Type,0)<>2 then Sum(Scrret_cgst_Amt) else 0 end As CGST,case when isnull(Cust_Sales_Type,0)=2 then Sum(Dtl.ScrRet_Vat_Amt) else 0 end IGST"
            Sql += " From Tran_SCrapret_Dtl Dtl"
            Sql += " Inner join Tran_SCrapret_Head Head on Head.ScrREt_No=Dtl.ScrRet_No"
            Sql += " left join Mast_customer On Cust_code=ScrRet_Cust_Code"
            ' Grouping by return number and customer sales type gives one row per scrap return;
            ' returns without detail lines drop out through the inner join.
            Sql += " Group by Dtl.Scrret_No,cust_Sales_type) Dt on Dt.Scrretno=ScrRet_No"
            ' The payment view supplies Cash, Credit and CreditNote; a scrap return with no
            ' payment row there is excluded.
            Sql += " inner join View_ScrapRet_Payment on ScrRet_Paym_Tran_no = ScrRet_no"
            Sql += " left outer join (Select Cust_Code, Cust_Id, Cust_Name from Mast_Customer with (nolock)) Cust on Cust_Code = ScrRet_Cust_Code"

            ' Equal dates select a single day by equality; otherwise the inclusive between range
            ' is used.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where ScrRet_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where ScrRet_date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' The company filter text follows the date condition directly and is built with the
            ' "and" connector for the ScrRet_Comp column.
            Sql += Get_MCL_Filt("and", "ScrRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
            ' The parentheses keep the caller's filter from combining wrongly with the conditions
            ' before it.
            If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ")"

            Con.Execute(Sql)
            Generate_Report_ScrapRet_Billwise = ""
        Catch ex As Exception
            Generate_Report_ScrapRet_Billwise = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the item-wise sales-return temporary table, one row per return detail line in the
    ''' date range, with item identity, per-line tax split, cess, and optional variant attributes.
    ''' The seven Var_ flags choose which variant columns exist in the table, so the same flags must
    ''' later go to Get_Report_SalRet_ItemWise_ProdDtl_Query and its column sub. The return value is
    ''' "" on success or the exception message, held in an Object because no return type is
    ''' declared.
    ''' </summary>
    Public Function Generate_Report_SalRet_ItemWise(ByRef TmpSqlTable As String, FromDt_Value As DateTime, ToDt_Value As DateTime,
                                 Default_Filter As String, Prop_Multiple_Company_Code As Integer, Profit_Query As String, Var_Brand As Boolean,
                                 Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean)
        Try
            ' Defaults to TmpRep_<till>_ProdSalRet, distinct from the bill-wise table, so both can
            ' be live for the same till; the chosen name flows back through ByRef.
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" + Till_Name + "_ProdSalRet"
            ' Drops the previous table of that name first, because SELECT INTO requires the target
            ' not to exist.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." + TmpSqlTable + "') and [Type] = 'U') Drop table " + TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select "
            Sql += " Dtl.SalRet_No"
            Sql += ", Head.SalRet_Date"
            Sql += ", Head.SalRet_Ref_No"
            Sql += ", Head.Ctr_Code"
            Sql += ", Head.SalRet_Book_Type"
            Sql += ", Dtl.SalRet_Sno"
            Sql += ", SalRet_Item_Code"
            ' For HyperMarket and Apparel installations the variant Id replaces the item Id when a
            ' variant row matched. Lines with no variant fall back to the item's own Id through
            ' isnull, so Item_Id is never left NULL by the variant join.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or
                    Installed_Business_Type = Relax_Business_Type.Apparel Then
                Sql += ", isnull(Var_Id, Item_Id) as Item_Id"
            Else
                Sql += ", Item_Id"
            End If
            Sql += ", Item_Name"
            Sql += ", SalRet_Qty"
            Sql += ", SalRet_Selling"
            Sql += ", SalRet_Mast_Selling"
            Sql += ", SalRet_MRP"
            Sql += ", SalRet_Cust_Offer"
            Sql += ", SalRet_Basic_Amt"
            Sql += ", SalRet_Item_Disc_Perc"
            Sql += ", SalRet_Item_Disc_Amt"
            Sql += ", SalRet_Vat_Perc"
            Sql += ", GST"
            Sql += ", SGST"
            Sql += ", CGST"
            Sql += ", IGST"
            ' Cess percentage, cess amount and cess rate are copied per line from the detail
            ' table; they are not summed here, unlike the bill-wise table.
            Sql += ", Salret_Cess_Perc,SalRet_Cess_Amt,SalRet_Cess_Rate"
            Sql += ", SalRet_Cash_Disc1_Amt"
            Sql += ", SalRet_Net_Amt"

            ' Each flagged variant column is added with an empty-string default. Flags are
            ' honoured only for HyperMarket and Apparel, because only then is the variant join
            ' added further down, so for other business types the flags have no effect.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or
                    Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                If Var_Style Then Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                If Var_Design Then Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                If Var_Colour Then Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                If Var_Size Then Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
                If Var_Gender Then Sql += ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                If Var_Material Then Sql += ", isnull(Var_Material_Name, '') as Var_Material_Name"
            End If

            ' The created table's columns match the select list above, including only the variant
            ' columns whose flags were set.
            Sql += " into " + TmpSqlTable

            ' The detail table is the driving table, so the table has one row per return line that
            ' passes the joins and filters below.
            Sql += " from Tran_salesret_dtl Dtl with (nolock)"

            ' Dt recomputes each line's GST, SGST, CGST and IGST with the same sales-type rule as
            ' the bill-wise table, but per line instead of per return. Its GROUP BY lists every
            ' non-aggregated column, so it yields one row per line.
            Sql += " Inner join (select  Dtl.Salret_Sno,Dtl.Salret_No as salretno, Salret_ITem_code code,Dtl.Salret_Vat_Amt As GST, Case when Isnull(Cust_Sales_Type,0)<>2 then Salret_Sgst_Amt else 0 end As SGST,"
            Sql += "   Case when Isnull(Cust_Sales_Type,0)<>2 then Salret_cgst_Amt else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Dtl.Salret_Vat_Amt"
            Sql += " else 0 end IGST From Tran_Salesret_Dtl Dtl with (nolock) inner join Tran_Salesret_Head Head with (nolock) on Head.Salret_No = Dtl.Salret_No "
            Sql += " left join Mast_customer On Cust_code=salRet_Cust_Code"
            Sql += " Group by Dtl.Salret_No,cust_Sales_type,Salret_ITem_code,Dtl.Salret_Vat_Amt,Salret_Sgst_Amt,Salret_cgst_Amt,Dtl.SalRet_Sno"
            ' Joining on return number, item code and line serial number ties each detail row to
            ' exactly its own tax row from Dt.
            Sql += ") Dt on Dt.Salretno=SalRet_No And code=SalRet_Item_Code And Dtl.SalRet_Sno=Dt.SalRet_Sno"
            ' The head subquery carries the date range and company filter, so the inner join keeps
            ' only lines whose return falls in range; the outer query therefore needs no date
            ' condition.
            Sql += " inner join ("
            Sql += " Select SalRet_no, SalRet_date, Ctr_Code, SalRet_Ref_no, SalRet_Book_Type from tran_salesret_head with (nolock)"
            ' Equal dates use equality on a single day; otherwise an inclusive between range is
            ' used.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where SalRet_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where SalRet_date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' Built with the "and" connector, so it attaches to the head subquery's date
            ' condition, not the outer query.
            Sql += Get_MCL_Filt("and", "SalRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Sql += " ) Head on Head.SalRet_No = Dtl.SalRet_no"
            ' The inner join to Mast_Item drops any line whose item code has no master record and
            ' supplies Item_ID and Item_Name.
            Sql += " inner join (Select Item_Code, Item_ID, Item_Name From Mast_Item) Item on Item_Code = SalRet_Item_code"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or
                    Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' Variant details are matched through the line's batch code against
                ' Var_BatchSum_Code. The join is a left outer join, so lines without a variant
                ' keep their item data and get NULL variant fields, which the isnull defaults
                ' above turn into empty strings.
                Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = SalRet_Batch_Code"
            End If
            ' This is the first WHERE of the outer query, so it starts with "where". The caller's
            ' filter runs inside a Mast_Item subquery whose brand and category columns are renamed
            ' to Brand_Code, Maj_Code, Min_Code and Int_Code, so the filter text must use those
            ' names along with Item_Type and Item_Mfr.
            If Default_Filter <> "" Then Sql += " where SalRet_Item_Code in (Select Item_Code from (Select Item_Code, Item_Type, Item_Mfr, Item_Brand as Brand_Code, Item_Cat_Major as Maj_Code, Item_Cat_Minor as Min_Code, Item_Cat_Inter as Int_Code from Mast_Item) Filt where " & Default_Filter & ")"

            ' One statement creates and fills the table; an error in any join or in the caller's
            ' filter text lands in the Catch and is returned as the message.
            Con.Execute(Sql)
            Generate_Report_SalRet_ItemWise = ""
        Catch ex As Exception
            Generate_Report_SalRet_ItemWise = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the item-wise scrap-return temporary table, with the same structure, flags and
    ''' result convention as the sales-return version but with ScrRet columns and no cess columns.
    ''' The variant flags passed here decide which variant columns exist for
    ''' Get_Report_ScrapRet_ItemWise_ProdDtl_Query.
    ''' </summary>
    Public Function Generate_Report_ScrapRet_ItemWise(ByRef TmpSqlTable As String, FromDt_Value As DateTime, ToDt_Value As DateTime,
                                 Default_Filter As String, Prop_Multiple_Company_Code As Integer, Profit_Query As String, Var_Brand As Boolean,
                                 Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean)
        Try
            ' The default name TmpRep_<till>_ProdScrapRet keeps this table separate from the other
            ' three report tables of the same till.
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" + Till_Name + "_ProdScrapRet"
            ' Any existing table of that name is dropped first, because SELECT INTO must create
            ' its target.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." + TmpSqlTable + "') and [Type] = 'U') Drop table " + TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select "
            Sql += " Dtl.ScrRet_No"
            Sql += ", Head.ScrRet_Date"
            Sql += ", Head.ScrRet_Ref_No"
            Sql += ", Head.Ctr_Code"
            Sql += ", Head.ScrRet_Book_Type"
            Sql += ", Dtl.ScrRet_Sno"
            Sql += ", ScrRet_Item_Code"
            ' Only HyperMarket and Apparel installations prefer the variant Id, falling back to
            ' the item Id when no variant matched.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or
                    Installed_Business_Type = Relax_Business_Type.Apparel Then
                Sql += ", isnull(Var_Id, Item_Id) as Item_Id"
            Else
                Sql += ", Item_Id"
            End If
            Sql += ", Item_Name"
            Sql += ", ScrRet_Qty"
            Sql += ", ScrRet_Selling"
            Sql += ", ScrRet_Mast_Selling"
            Sql += ", ScrRet_MRP"
            Sql += ", ScrRet_Cust_Offer"
            Sql += ", ScrRet_Basic_Amt"
            Sql += ", ScrRet_Item_Disc_Perc"
            Sql += ", ScrRet_Item_Disc_Amt"
            Sql += ", ScrRet_Vat_Perc"
            Sql += ", GST"
            Sql += ", SGST"
            Sql += ", CGST"
            Sql += ", IGST"
            Sql += ", ScrRet_Cash_Disc1_Amt"
            Sql += ", ScrRet_Net_Amt"

            ' Variant columns are selected only for the two business types that also get the
            ' variant join, so the flags do nothing elsewhere.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or
                    Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                If Var_Style Then Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                If Var_Design Then Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                If Var_Colour Then Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                If Var_Size Then Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
                If Var_Gender Then Sql += ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                If Var_Material Then Sql += ", isnull(Var_Material_Name, '') as Var_Material_Name"
            End If

            Sql += " into " + TmpSqlTable

            Sql += " from Tran_Scrapret_dtl Dtl with (nolock)"

            ' Per-line tax split as in the sales-return item table: sales type 2 moves all VAT
            ' into IGST, any other or missing type keeps SGST and CGST; grouping on every selected
            ' column keeps one row per line.
            Sql += " Inner join (select  Dtl.ScrRet_Sno,Dtl.ScrRet_No as ScrRetno, ScrRet_ITem_code code,Dtl.ScrRet_vat_amt As GST, Case when Isnull(Cust_Sales_Type,0)<>2 then Scrret_Sgst_Amt else 0 end As SGST,"
            Sql += "   Case when Isnull(Cust_Sales_Type,0)<>2 then Scrret_cgst_Amt else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Dtl.ScrRet_Vat_Amt "
            Sql += " else 0 end IGST From Tran_Scrapret_Dtl Dtl with (nolock) inner join Tran_Scrapret_Head Head with (nolock) on Head.Scrret_No = Dtl.Scrret_No "
            Sql += " left join Mast_customer On Cust_code=ScrRet_Cust_Code"
            Sql += " Group by Dtl.Scrret_No,cust_Sales_type,Scrret_ITem_code,Dtl.ScrRet_vat_amt,Scrret_Sgst_Amt,Scrret_cgst_Amt,Dtl.ScrRet_Sno"
            ' The three-part join key (return number, item code, serial number) matches each
            ' detail line to its own tax row.
            Sql += ") Dt on Dt.Scrretno=ScrRet_No And code=ScrRet_Item_Code and Dtl.ScrRet_Sno=Dt.ScrRet_Sno"
            Sql += " inner join ("
            ' Date and company restrictions sit inside this head subquery; the inner join removes
            ' lines of returns outside them.
            Sql += " Select ScrRet_no, ScrRet_date, Ctr_Code, ScrRet_Ref_no, ScrRet_Book_Type from tran_Scrapret_head with (nolock)"
            If FromDt_Value <> ToDt_Value Then
                Sql += " where ScrRet_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where ScrRet_date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            Sql += Get_MCL_Filt("and", "ScrRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Sql += " ) Head on Head.ScrRet_No = Dtl.ScrRet_no"
            ' Lines whose item code is missing from Mast_Item are excluded by this inner join.
            Sql += " inner join (Select Item_Code, Item_ID, Item_Name From Mast_Item) Item on Item_Code = ScrRet_Item_code"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or
                    Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' The left outer join on batch code adds variant names where a variant exists and
                ' leaves NULLs, turned into empty strings above, where it does not.
                Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = ScrRet_Batch_Code"
            End If
            ' The outer query's only WHERE; the filter text must use the renamed Mast_Item columns
            ' of the Filt subquery.
            If Default_Filter <> "" Then Sql += " where ScrRet_Item_Code in (Select Item_Code from (Select Item_Code, Item_Type, Item_Mfr, Item_Brand as Brand_Code, Item_Cat_Major as Maj_Code, Item_Cat_Minor as Min_Code, Item_Cat_Inter as Int_Code from Mast_Item) Filt where " & Default_Filter & ")"

            Con.Execute(Sql)
            Generate_Report_ScrapRet_ItemWise = ""
        Catch ex As Exception
            Generate_Report_ScrapRet_ItemWise = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns SELECT text that totals the bill-wise sales-return table by calendar month;
    ''' TmpSqlTable must be the name filled by Generate_Report_SalesRet_Billwise. It also leaves
    ''' that text in the shared Sql variable, which the next builder overwrites, so the caller
    ''' should use the returned value. Report_Profit_query does not enter the SQL.
    ''' </summary>
    Public Function Get_Report_SalRet_BillWise_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String)

        Sql = "Select"
        ' The month and year expressions are selected without aliases and serve as grouping
        ' columns. min(SalRet_Date) gives each month one date to carry, so returns on days 3 and
        ' 17 of the same month collapse into one row dated day 3, displayed by the column sub as
        ' that month's name and year.
        Sql += " month(SalRet_Date), year(SalRet_Date), min(SalRet_Date) SalRet_Date, Sum(SalRet_Net_Amt) as SalRet_Net_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Credit) as Credit, Sum(CreditNote) as CreditNote"
        Sql += ", Sum(SalRet_Basic_Amt) as SalRet_Basic_Amt, Sum(SalRet_Item_Disc_Amt) as SalRet_Item_Disc_Amt, Sum(SalRet_Cash_Disc1_Amt) as SalRet_Cash_Disc1_Amt, Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        ' SalRet_cess_rate in the temporary table holds the per-return additional-cess total, so
        ' summing it gives the month's additional cess, exposed as SalRet_AddlCess_Amt to match
        ' the column sub.
        Sql += ", Sum(SalRet_Cess_Amt) as SalRet_Cess_Amt, Sum(SalRet_cess_rate) As SalRet_AddlCess_Amt"
        Sql += ", Sum(SalRet_Profit_Amt) As SalRet_Profit_Amt"
        Sql += ", Sum(SalRet_Round_Off_Amt) as SalRet_Round_Off_Amt"

        Sql += " from " + TmpSqlTable

        ' A book type of 0 or below means no book filter. A positive value adds the only WHERE of
        ' this query, placed before GROUP BY as SQL requires.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type

        ' Grouping by both month and year keeps the same month of different years apart when the
        ' date range spans more than a year.
        Sql += " Group by month(SalRet_Date), year(SalRet_Date)"

        Get_Report_SalRet_BillWise_MonSum_Query = Sql

    End Function

    ''' <summary>
    ''' Registers the monthly-summary grid columns on MyRep. The first argument of each Add is the
    ''' column name, which must match an alias returned by Get_Report_SalRet_BillWise_MonSum_Query.
    ''' When Json is non-empty on entry, it is replaced with the column definitions exported from
    ''' MyRep; an empty Json is left as it is.
    ''' </summary>
    Public Sub Set_Report_SalRet_BillWise_MonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' The "MMMM yyyy" format shows only the month and year of the minimum date the query
        ' picks, so the day that min() happened to choose is not shown.
        MyRep.Add("SalRet_Date", "Month", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' Money columns share one number format and the "Sum" aggregate with right alignment; this
        ' column and Cash differ from the rest only in the ninth argument, which is True for them.
        MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The header reads AddlCess, matching the alias that the query gives to the
        ' additional-cess total taken from the SalRet_cess_rate column.
        MyRep.Add("SalRet_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Profit_Amt", "Profit Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Export happens after every column is added, so the JSON lists all sixteen columns in the
        ' order they were added.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text that totals the bill-wise sales-return table per SalRet_Date value, with
    ''' the same sums and aliases as the monthly query. The result also lands in the shared Sql
    ''' variable.
    ''' </summary>
    Public Function Get_Report_SalRet_BillWise_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String)

        Sql = "Select"
        ' The date is selected as it stands and grouped on directly, so each distinct stored date
        ' value forms its own row.
        Sql += " SalRet_Date, Sum(SalRet_Net_Amt) as SalRet_Net_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Credit) as Credit, Sum(CreditNote) as CreditNote"
        Sql += ", Sum(SalRet_Basic_Amt) as SalRet_Basic_Amt, Sum(SalRet_Item_Disc_Amt) as SalRet_Item_Disc_Amt, Sum(SalRet_Cash_Disc1_Amt) as SalRet_Cash_Disc1_Amt, Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        ' Additional cess again comes from the SalRet_cess_rate column, which holds the per-return
        ' additional-cess total, and is exposed as SalRet_AddlCess_Amt.
        Sql += ", Sum(SalRet_Cess_Amt) as SalRet_Cess_Amt, Sum(SalRet_cess_rate) As SalRet_AddlCess_Amt"
        Sql += ", Sum(SalRet_Profit_Amt) As SalRet_Profit_Amt"
        Sql += ", Sum(SalRet_Round_Off_Amt) as SalRet_Round_Off_Amt"

        Sql += " from " + TmpSqlTable

        ' Book types of 0 or below return all books; a positive value becomes the WHERE clause
        ' before GROUP BY.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type

        Sql += " Group by SalRet_Date"

        Get_Report_SalRet_BillWise_DailySum_Query = Sql

    End Function

    ''' <summary>
    ''' Registers the daily-summary columns, whose first arguments match the aliases of
    ''' Get_Report_SalRet_BillWise_DailySum_Query; a non-empty Json is replaced by the exported
    ''' column definitions.
    ''' </summary>
    Public Sub Set_Report_SalRet_BillWise_DailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' A day-month-year format fits here because the query groups per date value, unlike the
        ' month format of the monthly view.
        MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Profit_Amt", "Profit Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' The export reflects every column added above, in the order they were added.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Returns SELECT text listing every row of the bill-wise sales-return table, one per return
    ''' (and per payment row matched when the table was built), optionally limited to one book type.
    ''' No date filter is needed here, because the table already covers only the requested range.
    ''' </summary>
    Public Function Get_Report_SalRet_BillWise_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Report_Profit_query As String)

        Sql = "Select"
        Sql += " SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Net_Amt, SalRet_Cust_Code, SalRet_Paym_Type"
        Sql += ", Cash, Credit, CreditNote"
        Sql += ", SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
        ' SalRet_Cess_Rate is renamed SalRet_AddlCess_Amt, because in the temporary table it holds
        ' the return's additional-cess total.
        Sql += ", SalRet_Cess_Amt,SalRet_Cess_Rate As SalRet_AddlCess_Amt"
        Sql += ", SalRet_Profit_Amt"
        Sql += ", SalRet_Round_Off_Amt"
        Sql += ", Cust_Id, Cust_Name"
        Sql += ", SalRet_Total_Qty, SalRet_Time"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from " & TmpSqlTable

        ' With a book type of 0 or below all rows are returned; a positive value adds the query's
        ' only WHERE.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the bill-wise detail columns, whose first arguments must match the aliases of
    ''' Get_Report_SalRet_BillWise_Dtl_Query. SalRet_No and SalRet_Cust_Code are added with width 0
    ''' and True as the fourth argument, so the grid receives them alongside the visible columns. A
    ''' non-empty Json is replaced by the exported definitions.
    ''' </summary>
    Public Sub Set_Report_SalRet_BillWise_Dtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalRet_No", "SR Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Ref_No", "SR No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Payment type is a short code shown centred, unlike the left-aligned text columns.
        MyRep.Add("SalRet_Paym_Type", "Payment Type", 70, False, "", "", "C", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The cash discount percentage uses a plain two-decimal format and no aggregate, since
        ' summing percentages across returns would be meaningless.
        MyRep.Add("SalRet_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Profit_Amt", "Profit Amt", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' Quantity is totalled like the money columns and shown with the same two-decimal format.
        MyRep.Add("SalRet_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Return time is shown with seconds, while the Date column shows only the day.
        MyRep.Add("SalRet_Time", "Return Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' The customer code comes last with width 0, after the visible customer Id and name
        ' columns.
        MyRep.Add("SalRet_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text for returns settled partly or wholly on credit: only rows of the
    ''' bill-wise table whose Credit amount is above 0. Rows with no credit, or NULL credit, are
    ''' excluded.
    ''' </summary>
    Public Function Get_Report_SalRet_BillWise_Credit_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Report_Profit_query As String)

        Sql = "Select"
        Sql += " SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Net_Amt, SalRet_Cust_Code"
        Sql += ", Credit"
        Sql += ", Cust_Id, Cust_Name"
        Sql += ", SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
        Sql += ", SalRet_Cess_Amt,SalRet_Cess_Rate As SalRet_AddlCess_Amt"
        Sql += ", SalRet_Round_Off_Amt"
        Sql += ", SalRet_Total_Qty, SalRet_Time"
        Sql += ", User_Id, Ctr_Code"

        Sql += " from " & TmpSqlTable

        ' The credit condition is always present, so the optional book-type filter on the next
        ' step joins it with "and" instead of starting a WHERE.
        Sql += " where Credit > 0"

        ' A book type of 0 or below leaves only the credit condition in place.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and SalRet_Book_Type = " & Drill_Down_Report_Book_Type

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the credit-view columns; the first arguments match the credit query's aliases, and
    ''' the two key columns, SalRet_No and SalRet_Cust_Code, are added with width 0. A non-empty
    ''' Json receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_SalRet_BillWise_Credit_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalRet_No", "SR Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Ref_No", "SR No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Only the Credit portion of the payment split is shown, since this view lists nothing but
        ' returns with credit.
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Time", "Return Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' The customer code is kept with zero width at the end, like the return number at the
        ' start.
        MyRep.Add("SalRet_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Returns SELECT text for returns with a credit-note portion above 0, taken from the bill-wise
    ''' sales-return table; rows with zero or NULL CreditNote drop out.
    ''' </summary>
    Public Function Get_Report_SalRet_BillWise_CreditNote_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Report_Profit_query As String)

        Sql = "Select"
        Sql += " SalRet_No, SalRet_Ref_No, SalRet_Date, SalRet_Net_Amt, SalRet_Cust_Code"
        Sql += ", CreditNote"
        Sql += ", Cust_Id, Cust_Name"
        Sql += ", SalRet_Basic_Amt, SalRet_Item_Disc_Amt, SalRet_Cash_Disc1_Perc, SalRet_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
        ' SalRet_Cess_Amt is realiased to the same name, and SalRet_cess_rate, which holds the
        ' additional-cess total, becomes SalRet_AddlCess_Amt to match the column sub.
        Sql += ", SalRet_Cess_Amt as SalRet_Cess_Amt, SalRet_cess_rate As SalRet_AddlCess_Amt"
        Sql += ", SalRet_Round_Off_Amt"
        Sql += ", SalRet_Total_Qty, SalRet_Time"
        Sql += ", User_Id, Ctr_Code"

        Sql += " from " & TmpSqlTable

        ' The credit-note condition is fixed, so a book-type filter appended next must begin with
        ' "and".
        Sql += " where CreditNote > 0"

        If Drill_Down_Report_Book_Type > 0 Then Sql += " and SalRet_Book_Type = " & Drill_Down_Report_Book_Type

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the credit-note view columns; names match
    ''' Get_Report_SalRet_BillWise_CreditNote_Query, with SalRet_No and SalRet_Cust_Code added at
    ''' width 0, and the definitions exported into a non-empty Json.
    ''' </summary>
    Public Sub Set_Report_SalRet_BillWise_CreditNote_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalRet_No", "SR Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Ref_No", "SR No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' CreditNote is the only payment component shown, because the query keeps only returns
        ' that have one.
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cess_Amt", "Cess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_AddlCess_Amt", "AddlCess Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Time", "Return Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text listing each credit-note sales return with an adjusted or pending
    ''' status. The query does not read TmpSqlTable: it joins the tracking table to every
    ''' sales-return header directly, so no date range or company filter applies, only the payment
    ''' type and optional book type.
    ''' </summary>
    Public Function Get_Report_SalRet_BillWise_SretStatus_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Report_Profit_query As String)

        Sql = "Select salret_No"
        Sql += ", salret_Ref_No"
        Sql += ", Salret_Date"
        Sql += ", Salret_cust_code"
        Sql += ", isnull(Cust_id,'') Cust_Id"
        Sql += ", Isnull(cust_Name,'') Cust_Name"
        Sql += ", Salret_Net_Amt"
        Sql += ", User_Id"
        Sql += ", Ctr_Code"
        ' A header with no tracking row gets NULL Source_Tran_No from the outer join, which isnull
        ' turns into 0, so it is reported as Pending; any matched tracking row makes it Adjusted.
        Sql += ", case when isnull(Source_Tran_No,0)=0 then 'Pending' Else 'Adjusted' End as Status "
        Sql += " From Tran_Track_Transaction with (nolock)"
        ' The right outer join keeps every return header even when no tracking row points to it. A
        ' return referenced by several tracking rows appears once per row.
        Sql += " right outer join tran_salesret_head with (nolock) on Source_Tran_no=salret_no "
        ' The left outer join keeps returns whose customer code has no master row; their Id and
        ' name become '' through isnull.
        Sql += " left outer join mast_customer with (nolock) on cust_Code=salret_cust_code"
        ' Only returns whose payment type is the code 'CN' are listed, so the status view covers
        ' credit-note returns alone.
        Sql += " where Salret_paym_type='CN'"
        ' The book filter uses "and" because the payment-type WHERE is always present.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and SalRet_Book_Type = " & Drill_Down_Report_Book_Type
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the status view's columns; the lowercase "salret_No" and "salret_Ref_No" names
    ''' follow the query's own aliases. The return number has width 0. The customer code is selected
    ''' by the query but not added here.
    ''' </summary>
    Public Sub Set_Report_SalRet_BillWise_SretStatus_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("salret_No", "SR Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("salret_Ref_No", "SR No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Salret_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Salret_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' Status holds the text 'Pending' or 'Adjusted' produced by the CASE in the query.
        MyRep.Add("Status", "SR Status", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        ' The exported JSON lists these nine columns in the order they were added.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text totalling the bill-wise scrap-return table by calendar month;
    ''' TmpSqlTable must come from Generate_Report_ScrapRet_Billwise. There are no cess or profit
    ''' sums, since that table has no such columns.
    ''' </summary>
    Public Function Get_Report_ScrapRet_BillWise_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String)

        Sql = "Select"
        ' Month and year are selected without aliases for grouping. min(ScrRet_Date) gives each
        ' month its earliest date, which the column sub shows as the month name and year.
        Sql += " month(ScrRet_Date), year(ScrRet_Date), min(ScrRet_Date) ScrRet_Date, Sum(ScrRet_Net_Amt) as ScrRet_Net_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Credit) as Credit, Sum(CreditNote) as CreditNote"
        Sql += ", Sum(ScrRet_Basic_Amt) as ScrRet_Basic_Amt, Sum(ScrRet_Item_Disc_Amt) as ScrRet_Item_Disc_Amt, Sum(ScrRet_Cash_Disc1_Amt) as ScrRet_Cash_Disc1_Amt, Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql += ", Sum(ScrRet_Round_Off_Amt) as ScrRet_Round_Off_Amt"

        Sql += " from " + TmpSqlTable

        ' A positive book type adds the WHERE before GROUP BY; 0 or below keeps every book.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where ScrRet_Book_Type = " & Drill_Down_Report_Book_Type

        ' Grouping by month and year together keeps the same month of different years in separate
        ' rows.
        Sql += " Group by month(ScrRet_Date), year(ScrRet_Date)"

        Get_Report_ScrapRet_BillWise_MonSum_Query = Sql

    End Function

    ''' <summary>
    ''' Registers the scrap monthly-summary columns, matching the aliases of
    ''' Get_Report_ScrapRet_BillWise_MonSum_Query; a non-empty Json is replaced by the exported
    ''' definitions.
    ''' </summary>
    Public Sub Set_Report_ScrapRet_BillWise_MonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' The month-and-year format hides the day chosen by min() in the query.
        MyRep.Add("ScrRet_Date", "Month", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Net_Amt", "Scrap Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Export happens after all twelve columns are added.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text totalling the bill-wise scrap-return table per stored date value, with
    ''' the same sums as the scrap monthly query.
    ''' </summary>
    Public Function Get_Report_ScrapRet_BillWise_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String)

        Sql = "Select"
        Sql += " ScrRet_Date, Sum(ScrRet_Net_Amt) as ScrRet_Net_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Credit) as Credit, Sum(CreditNote) as CreditNote"
        Sql += ", Sum(ScrRet_Basic_Amt) as ScrRet_Basic_Amt, Sum(ScrRet_Item_Disc_Amt) as ScrRet_Item_Disc_Amt, Sum(ScrRet_Cash_Disc1_Amt) as ScrRet_Cash_Disc1_Amt, Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql += ", Sum(ScrRet_Round_Off_Amt) as ScrRet_Round_Off_Amt"

        Sql += " from " + TmpSqlTable

        ' As in the other summaries, a book type of 0 or below applies no WHERE.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where ScrRet_Book_Type = " & Drill_Down_Report_Book_Type

        ' One row per distinct ScrRet_Date value.
        Sql += " Group by ScrRet_Date"

        Get_Report_ScrapRet_BillWise_DailySum_Query = Sql

    End Function

    ''' <summary>
    ''' Registers the scrap daily-summary columns against the aliases of
    ''' Get_Report_ScrapRet_BillWise_DailySum_Query; a non-empty Json is replaced by the exported
    ''' definitions.
    ''' </summary>
    Public Sub Set_Report_ScrapRet_BillWise_DailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("ScrRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Net_Amt", "Scrap Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' The exported definitions follow the order of the Add calls above.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text listing every row of the bill-wise scrap-return table, optionally
    ''' restricted to one book type; the date range was already applied when the table was built.
    ''' </summary>
    Public Function Get_Report_ScrapRet_BillWise_Detail_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Report_Profit_query As String)

        Sql = "Select"
        Sql += " ScrRet_No, ScrRet_Ref_No, ScrRet_Date, ScrRet_Net_Amt, ScrRet_Cust_Code, ScrRet_Paym_Type"
        Sql += ", Cash, Credit, CreditNote"
        Sql += ", ScrRet_Basic_Amt, ScrRet_Item_Disc_Amt, ScrRet_Cash_Disc1_Perc, ScrRet_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
        Sql += ", ScrRet_Round_Off_Amt"
        Sql += ", Cust_Id, Cust_Name"
        Sql += ", ScrRet_Total_Qty, ScrRet_Time"
        Sql += ", User_Id, Ctr_Code"

        Sql += " from " & TmpSqlTable

        ' A book type of 0 or below returns the whole table.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where ScrRet_Book_Type = " & Drill_Down_Report_Book_Type

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the scrap detail columns, whose first arguments match the aliases of
    ''' Get_Report_ScrapRet_BillWise_Detail_Query; ScrRet_No and ScrRet_Cust_Code are added with
    ''' width 0. A non-empty Json receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_ScrapRet_BillWise_Detail_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("ScrRet_No", "Scrap Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Ref_No", "Scrap No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Paym_Type", "Payment Type", 70, False, "", "", "C", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The discount percentage has no aggregate, unlike the amount columns around it.
        MyRep.Add("ScrRet_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Time", "Return Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' The customer code is added last at zero width, after the visible customer columns.
        MyRep.Add("ScrRet_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text for scrap returns with a Credit portion above 0, read from the bill-wise
    ''' scrap table.
    ''' </summary>
    Public Function Get_Report_ScrapRet_BillWise_Credit_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Report_Profit_query As String)

        Sql = "Select"
        Sql += " ScrRet_No, ScrRet_Ref_No, ScrRet_Date, ScrRet_Net_Amt, ScrRet_Cust_Code"
        Sql += ", Credit"
        Sql += ", Cust_Id, Cust_Name"
        Sql += ", ScrRet_Basic_Amt, ScrRet_Item_Disc_Amt, ScrRet_Cash_Disc1_Perc, ScrRet_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
        Sql += ", ScrRet_Round_Off_Amt"
        Sql += ", ScrRet_Total_Qty, ScrRet_Time"
        Sql += ", User_Id, Ctr_Code"

        Sql += " from " & TmpSqlTable

        ' This fixed condition means the book-type filter that may follow must start with "and".
        Sql += " where Credit > 0"

        If Drill_Down_Report_Book_Type > 0 Then Sql += " and ScrRet_Book_Type = " & Drill_Down_Report_Book_Type

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the scrap credit-view columns, with names matching the scrap credit query and the
    ''' two key columns at width 0; a non-empty Json receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_ScrapRet_BillWise_Credit_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("ScrRet_No", "Scrap Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Ref_No", "Scrap No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Net_Amt", "Scrap Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Credit", "Credit Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Time", "Return Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        ' Only a non-empty Json is overwritten; an empty one stays empty.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Returns SELECT text for scrap returns with a CreditNote portion above 0, read from the
    ''' bill-wise scrap table.
    ''' </summary>
    Public Function Get_Report_ScrapRet_BillWise_CreditNote_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Report_Profit_query As String)

        Sql = "Select"
        Sql += " ScrRet_No, ScrRet_Ref_No, ScrRet_Date, ScrRet_Net_Amt, ScrRet_Cust_Code"
        Sql += ", CreditNote"
        Sql += ", Cust_Id, Cust_Name"
        Sql += ", ScrRet_Basic_Amt, ScrRet_Item_Disc_Amt, ScrRet_Cash_Disc1_Perc, ScrRet_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
        Sql += ", ScrRet_Round_Off_Amt"
        Sql += ", ScrRet_Total_Qty, ScrRet_Time"
        Sql += ", User_Id, Ctr_Code"

        Sql += " from " & TmpSqlTable

        ' Rows with zero or NULL CreditNote are excluded; any book filter is appended with "and".
        Sql += " where CreditNote > 0"

        If Drill_Down_Report_Book_Type > 0 Then Sql += " and ScrRet_Book_Type = " & Drill_Down_Report_Book_Type

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the scrap credit-note view columns against the aliases of
    ''' Get_Report_ScrapRet_BillWise_CreditNote_Query, with ScrRet_No and ScrRet_Cust_Code at width
    ''' 0; a non-empty Json receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_ScrapRet_BillWise_CreditNote_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("ScrRet_No", "Scrap Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Ref_No", "Scrap No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Net_Amt", "Scrap Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Time", "Return Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        ' The export covers all twenty-one columns added above.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text listing credit-note scrap returns with a Pending or Adjusted status.
    ''' Like the sales-return status query, it ignores TmpSqlTable and joins the tracking table to
    ''' every scrap-return header directly, so there is no date or company restriction.
    ''' </summary>
    Public Function Get_Report_ScrapRet_BillWise_CnStatus_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Report_Profit_query As String)

        Sql = "Select ScrRet_No"
        Sql += ", ScrRet_Ref_No"
        Sql += ", ScrRet_Date"
        Sql += ", ScrRet_cust_code"
        Sql += ", isnull(Cust_id,'') Cust_Id"
        Sql += ", Isnull(cust_Name,'') Cust_Name"
        Sql += ", ScrRet_Net_Amt"
        Sql += ", User_Id"
        Sql += ", Ctr_Code"
        ' A NULL Source_Tran_No, from a header with no tracking row, becomes 0 through isnull and
        ' is reported as Pending; any tracking row makes the return Adjusted.
        Sql += ", case when isnull(Source_Tran_No,0)=0 then 'Pending' Else 'Adjusted' End as Status "
        Sql += " From Tran_Track_Transaction with (nolock)"
        ' The right outer join keeps every scrap header; several tracking rows for one return
        ' repeat that return.
        Sql += " right outer join tran_Scrapret_head with (nolock) on Source_Tran_no=ScrRet_no "
        Sql += " left outer join mast_customer with (nolock) on cust_Code=ScrRet_cust_code"
        ' Restricts the list to scrap returns whose payment type is the code 'CN'.
        Sql += " where ScrRet_paym_type='CN'"
        ' Appended with "and" because the payment-type condition is always present.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and ScrRet_Book_Type = " & Drill_Down_Report_Book_Type
        Return Sql

    End Function

    ''' <summary>
    ''' Registers the scrap status columns; the names match the query's aliases, and the scrap
    ''' number column has width 0. ScrRet_cust_code is selected by the query but not added.
    ''' </summary>
    Public Sub Set_Report_ScrapRet_BillWise_CnStatus_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("ScrRet_No", "Scrap Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Ref_No", "SCrap No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Status", "SR Status", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        ' A non-empty Json is replaced with the nine column definitions.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text totalling the item-wise sales-return table per item; TmpSqlTable must
    ''' come from Generate_Report_SalRet_ItemWise. For HyperMarket and Apparel, Item_Id in that
    ''' table may be a variant Id, so one item code sold as two variants yields two rows here,
    ''' because Item_Id is part of the grouping. The two trailing query parameters do not enter the
    ''' SQL.
    ''' </summary>
    Public Function Get_Report_SalRet_ItemWise_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql += " SalRet_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' Quantities and amounts are summed over every return line of the item in the table's date
        ' range.
        Sql += ", Sum(SalRet_Qty) as SalRet_Qty"
        Sql += ", Sum(SalRet_Net_Amt) as SalRet_Net_Amt"
        Sql += ", Sum(SalRet_Basic_Amt) as SalRet_Basic_Amt"
        Sql += ", Sum(SalRet_Item_Disc_Amt) as SalRet_Item_Disc_Amt"
        Sql += ", Sum(SalRet_Cash_Disc1_Amt) as SalRet_Cash_Disc1_Amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        ' The per-line cess amount and cess rate are summed under the aliases Cess_Amt and
        ' AddlCess_amt, the names the column sub registers.
        Sql += ", Sum(SalREt_Cess_Amt) as Cess_Amt,Sum(SalRet_Cess_Rate) as AddlCess_amt"

        Sql += " from " & TmpSqlTable

        ' A positive book type adds the only WHERE, placed before GROUP BY; otherwise every book
        ' is included.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type

        ' Every non-aggregated column must appear in the grouping, which is why Item_Id and
        ' Item_Name are listed alongside the item code.
        Sql += " Group by "
        Sql += " SalRet_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Return Sql

    End Function
    ''' <summary>
    ''' Registers the item-summary columns, whose first arguments match the aliases of
    ''' Get_Report_SalRet_ItemWise_ProdSum_Query. The item code is added with width 0; Item_Id and
    ''' Item_Name are the visible identifiers. A non-empty Json receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_SalRet_ItemWise_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalRet_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' Quantity has an empty format string but still uses the "Sum" aggregate.
        MyRep.Add("SalRet_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Matches the AddlCess_amt alias, which in this report is the summed line cess rate.
        MyRep.Add("AddlCess_amt", "Addl Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)


        ' Definitions are exported only when the caller passed a non-empty Json.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text listing each line of the item-wise sales-return table, with optional
    ''' variant columns. The Var_ flags must be the same ones given to
    ''' Generate_Report_SalRet_ItemWise: a flag set here but not there asks for a column the table
    ''' was created without, and the query fails. Example: Var_Size True here after a build with
    ''' Var_Size False makes the select name Var_Size_Name, which the table lacks.
    ''' </summary>
    Public Function Get_Report_SalRet_ItemWise_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, ByVal Profit_Report_Query As String, ByVal Var_Brand As Boolean,
                                                         ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        Sql = "Select "
        Sql += " SalRet_No"
        Sql += ", SalRet_Date"
        Sql += ", SalRet_Ref_No"
        Sql += ", SalRet_Sno"
        Sql += ", SalRet_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        ' The business-type check mirrors the one in the table builder, so variant columns are
        ' requested only for installations whose table could contain them.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or
                    Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand Then Sql += ", Var_Brand_Name"
            If Var_Style Then Sql += ", Var_Style_Name"
            If Var_Design Then Sql += ", Var_Design_Code"
            If Var_Colour Then Sql += ", Var_Colour_Name"
            If Var_Size Then Sql += ", Var_Size_Name"
            If Var_Gender Then Sql += ", Var_Gender_Name"
            If Var_Material Then Sql += ", Var_Material_Name"
        End If

        ' Line values follow the variant columns, in the same order in which the column sub adds
        ' them.
        Sql += ", SalRet_Qty"
        Sql += ", SalRet_Selling"
        Sql += ", SalRet_Net_Amt"
        Sql += ", SalRet_Basic_Amt"
        Sql += ", SalRet_Item_Disc_Perc"
        Sql += ", SalRet_Item_Disc_Amt"
        Sql += ", SalRet_Cash_Disc1_Amt"
        Sql += ", SalRet_Vat_Perc"
        Sql += ", GST,SGST,CGST,IGST"
        ' Cess amount and cess rate are realiased to Cess_Amt and AddlCess_amt so one pair of
        ' column names serves the summary, detail and tax views.
        Sql += ", SalRet_Cess_Amt As Cess_Amt,SalRet_Cess_Rate As AddlCess_amt"
        Sql += ", Ctr_Code"

        Sql += " from " & TmpSqlTable

        ' A positive book type adds the only WHERE; otherwise every line in the table is returned.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type

        Return Sql

    End Function
    ''' <summary>
    ''' Registers the item-detail columns, taking the same Var_ flags and business-type check as
    ''' Get_Report_SalRet_ItemWise_ProdDtl_Query, so each registered variant column exists in its
    ''' result. SalRet_No and SalRet_Item_Code are added with width 0. A non-empty Json receives the
    ''' exported definitions.
    ''' </summary>
    Public Sub Set_Report_SalRet_ItemWise_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean,
                                                         ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        MyRep.Add("SalRet_No", "SR No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Date", "SR Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Ref_No", "SR No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' Variant columns are registered only for HyperMarket and Apparel, and only for the flags
        ' set, matching the query's select list.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or
                    Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If
        ' Quantity and amount columns come after the variant columns, matching the query's column
        ' order.
        MyRep.Add("SalRet_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Percentages and the selling price have no aggregate, since summing them over lines gives
        ' no meaningful total.
        MyRep.Add("SalRet_Item_Disc_Perc", "Item Disc %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Vat_Perc", "Gst %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("AddlCess_amt", "Addl Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Ctr_Code", "Ctr", 60, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)


        ' The export reflects whichever variant columns were added for these flags.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Returns SELECT text for the sales-return tax summary, one row per GST rate, per formula and
    ''' per customer sales type, over the given date range. TmpSqlTable is not used: the query reads
    ''' the detail, header, customer and calculation-config tables directly, applies its own date,
    ''' book-type and company filters, and keeps only returns with status 1. Amount is the taxable
    ''' value, derived from the line totals by deducting whichever components the line's formula
    ''' includes.
    ''' </summary>
    Public Function Get_Report_SalRet_ItemWise_Taxsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Profit_Report_Query As String, ByVal FromDt_Value As DateTime, ByVal ToDt_value As DateTime)
        Sql = "select "
        Sql += " sum(Dtl.SalRet_Basic_Amt)"
        ' Calc_formula comes from the Calc_No 4 config row joined further down. If that formula
        ' contains the marker <<2>> the item discount is deducted, and <<3>> deducts the cash
        ' discount. Example: basic 1000, item discount 100 with <<2>> present, cash discount 50
        ' with <<3>> absent, PartOfRate 0 gives Amount 900.
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Cash_Disc1_Amt) else 0 end"
        ' Additional cess is deducted line by line only when the formula lacks <<16>> and that
        ' line's Calc_No 16 config marks it part of the rate without adding to tax. A line with no
        ' such config row has NULL flags, so the condition fails and nothing is deducted.
        Sql += "+ sum(case when charindex('<<16>>',Calc_formula) = 0 and adcess.Calc_PartOfRate <> 0 and adcess.Calc_AddTax = 0 then -adcess.SalRet_cess_rate else 0 end) "
        ' The same rule for cess, using marker <<22>> and the Calc_No 22 config row of each line.
        Sql += "+ sum(case when charindex('<<22>>',Calc_formula) = 0 and cess.Calc_PartOfRate <> 0 and cess.Calc_AddTax = 0 then -cess.SalRet_Cess_Amt else 0 end) "
        ' When the Calc_No 4 config marks tax as part of the rate, the VAT total is deducted too.
        ' Continuing the earlier example, with PartOfRate nonzero and VAT 100, Amount becomes 1000
        ' - 100 - 100 = 800.
        Sql += "+ case when calc.Calc_PartOfRate <> 0 then -sum(Dtl.SalRet_Vat_Amt) else 0 end Amount"
        Sql += ", SalRet_Vat_Perc"
        ' The tax split uses the customer's sales type: type 2 reports all VAT as IGST and zero
        ' SGST and CGST; any other type, or no customer, keeps the SGST and CGST sums and zero
        ' IGST.
        Sql += ", Sum(Dtl.SalRet_Vat_Amt) As GST, Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(SalRet_Sgst_Amt) else 0 end As SGST"
        Sql += ", Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(Salret_cgst_Amt) else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Sum(Dtl.SalRet_Vat_Amt) else 0 end IGST"
        ' Cess and the summed cess rate use the same aliases as the item views so the shared
        ' column names line up.
        Sql += ", Sum(Dtl.Salret_Cess_Amt) as Cess_Amt,Sum(dtl.salret_cess_Rate) As AddlCess_amt "

        Sql += " From Tran_SalesRet_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_SalesRet_Head Head with (nolock) on Head.SalRet_No = Dtl.SalRet_No"
        ' The left join keeps returns with no customer record; their sales type is NULL and is
        ' handled by isnull as not 2.
        Sql += " left join Mast_customer On Cust_code=salRet_Cust_Code"
        Sql += " inner join ("
        ' adcess yields one row per detail line for each Calc_No 16 config row of its formula, or
        ' one row with NULL flags when none exists, which keeps every line in the inner join.
        Sql += " Select SalRet_No, Salret_Sno, SalRet_Cess_Rate, Calc_PartOfRate, Calc_AddTax from Tran_SalesRet_Dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = SalRet_Formula_Id and Calc_No = 16 "

        Sql += " ) adcess on adcess.SalRet_No = Dtl.SalRet_No and adcess.SalRet_Sno = Dtl.SalRet_Sno "

        Sql += "  inner join ( "
        ' cess repeats that pattern for Calc_No 22, exposing each line's cess amount with the
        ' flags of that calculation.
        Sql += " Select Salret_No, Salret_Sno, salret_Cess_Amt, Calc_PartOfRate, Calc_AddTax from Tran_Salesret_Dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Salret_Formula_Id and Calc_No = 22"
        Sql += " ) cess on cess.salret_No = Dtl.SalRet_No and cess.Salret_Sno = Dtl.salret_Sno  "
        ' The Calc_No 4 config row supplies Calc_formula and the PartOfRate flag for the VAT
        ' deduction. Lines without such a row get a NULL formula, so charindex returns NULL, the
        ' CASE conditions fail and none of those deductions apply.
        Sql += " left outer join Mast_calc_config Calc with (nolock) on calc_formula_no = SalRet_formula_id and Calc_No = 4"
        ' Equal dates select one day by equality; otherwise an inclusive between range is used.
        If FromDt_Value <> ToDt_value Then
            Sql += " where SalRet_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_value) & "'"
        Else
            Sql += " where SalRet_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and SalRet_Book_Type = " & Drill_Down_Report_Book_Type
        ' Only returns with status 1 are counted, a condition the temporary-table views do not
        ' apply.
        Sql += " and SalRet_Status = 1"
        ' The company filter is built for Head.SalRet_Comp, qualified because the detail table is
        ' also in the query.
        Sql += Get_MCL_Filt("and", "Head.SalRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' Grouping includes the formula, the VAT PartOfRate flag and the sales type because the
        ' CASE expressions above read them outside any aggregate. As a result one tax rate can
        ' produce several rows, for example separate 18% rows for sales-type-2 and other
        ' customers.
        Sql += " group by"
        Sql += " SalRet_Vat_Perc"
        Sql += ", Calc_formula"
        Sql += ", calc.Calc_PartOfRate"
        Sql += ", Cust_Sales_Type"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the tax-summary columns, whose first arguments match the aliases of
    ''' Get_Report_SalRet_ItemWise_Taxsum_Query; the derived taxable value appears first as Amount.
    ''' A non-empty Json receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_SalRet_ItemWise_Taxsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Amount", "Taxable Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The tax rate has no aggregate; summing rates across rows would be meaningless.
        MyRep.Add("SalRet_Vat_Perc", "Tax Rate", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("AddlCess_amt", "Addl Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Export runs only for a non-empty Json and lists the eight columns in order.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text for the sales-return tax detail. It uses the same joins, deductions,
    ''' filters and status rule as the tax summary, but adds return number, reference and date to
    ''' the select and grouping, so each return gets its own row per rate, formula and sales type.
    ''' </summary>
    Public Function Get_Report_SalRet_ItemWise_TaxDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Profit_Report_Query As String, ByVal FromDt_Value As DateTime, ByVal ToDt_value As DateTime)
        Sql = "select "
        Sql += " Dtl.SalRet_No"
        Sql += ", Head.SalRet_Ref_No"
        Sql += ", Head.SalRet_Date"
        Sql += ", sum(Dtl.SalRet_Basic_Amt)"
        ' The formula markers work as in the summary: <<2>> deducts item discount and <<3>> cash
        ' discount, here summed over one return's lines at one rate.
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Cash_Disc1_Amt) else 0 end"
        ' Additional cess and cess are deducted per line under the same Calc_No 16 and 22
        ' conditions as in the summary.
        Sql += "+ sum(case when charindex('<<16>>',Calc_formula) = 0 and adcess.Calc_PartOfRate <> 0 and adcess.Calc_AddTax = 0 then -adcess.SalRet_cess_rate else 0 end) "
        Sql += "+ sum(case when charindex('<<22>>',Calc_formula) = 0 and cess.Calc_PartOfRate <> 0 and cess.Calc_AddTax = 0 then -cess.SalRet_Cess_Amt else 0 end) "
        ' The VAT is deducted only when the Calc_No 4 config marks it part of the rate.
        Sql += "+ case when calc.Calc_PartOfRate <> 0 then -sum(Dtl.SalRet_Vat_Amt) else 0 end Amount"
        Sql += ", SalRet_Vat_Perc"
        Sql += ", Sum(Dtl.SalRet_Vat_Amt) As GST, Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(SalRet_Sgst_Amt) else 0 end As SGST"
        Sql += ", Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(Salret_cgst_Amt) else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Sum(Dtl.SalRet_Vat_Amt) else 0 end IGST"
        Sql += ", Sum(Dtl.Salret_Cess_Amt) as Cess_Amt,Sum(dtl.salret_cess_Rate) As AddlCess_amt "

        Sql += " From Tran_SalesRet_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_SalesRet_Head Head with (nolock) on Head.SalRet_No = Dtl.SalRet_No"
        Sql += " left join Mast_customer On Cust_code=salRet_Cust_Code"
        ' The adcess and cess subqueries join back on return number and serial number, giving each
        ' detail line its own config flags.
        Sql += " inner join ("
        Sql += " Select SalRet_No, Salret_Sno, SalRet_Cess_Rate, Calc_PartOfRate, Calc_AddTax from Tran_SalesRet_Dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = SalRet_Formula_Id and Calc_No = 16 "

        Sql += " ) adcess on adcess.SalRet_No = Dtl.SalRet_No and adcess.SalRet_Sno = Dtl.SalRet_Sno "

        Sql += "  inner join ( "
        Sql += " Select Salret_No, Salret_Sno, salret_Cess_Amt, Calc_PartOfRate, Calc_AddTax from Tran_Salesret_Dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Salret_Formula_Id and Calc_No = 22"
        Sql += " ) cess on cess.salret_No = Dtl.SalRet_No and cess.Salret_Sno = Dtl.salret_Sno  "
        ' The lowercase alias calc is the same table alias the summary spells Calc; SQL Server
        ' resolves either to the qualified column used above.
        Sql += " left outer join Mast_calc_config calc with (nolock) on calc_formula_no = SalRet_formula_id and Calc_No = 4"
        If FromDt_Value <> ToDt_value Then
            Sql += " where SalRet_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_value) & "'"
        Else
            Sql += " where SalRet_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and SalRet_Book_Type = " & Drill_Down_Report_Book_Type
        ' Like the summary, only returns with status 1 are included.
        Sql += " and SalRet_Status = 1"
        Sql += Get_MCL_Filt("and", "Head.SalRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' Grouping starts with the return's identifiers, so the rows break down per return before
        ' rate, formula and sales type.
        Sql += " group by Dtl.SalRet_No"
        Sql += ", Head.SalRet_Ref_No"
        Sql += ", Head.SalRet_Date"
        Sql += ", SalRet_Vat_Perc"
        Sql += ", Calc_formula"
        Sql += ", calc.Calc_PartOfRate"
        Sql += ", Cust_Sales_Type"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the tax-detail columns, whose names match Get_Report_SalRet_ItemWise_TaxDtl_Query.
    ''' The internal return number is added with width 0, and the reference number and date are
    ''' shown. A non-empty Json receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_SalRet_ItemWise_TaxDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalRet_No", "SalRet No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Date", "Ret Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Ref_No", "Ret No", 60, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Amount", "Taxable Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalRet_Vat_Perc", "GST %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("AddlCess_amt", "Addl Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Only a non-empty Json is replaced with the eleven column definitions.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Returns SELECT text totalling the item-wise scrap-return table per item code, Id and name;
    ''' TmpSqlTable must come from Generate_Report_ScrapRet_ItemWise. As with sales returns, variant
    ''' Ids in Item_Id can split one item code into several rows.
    ''' </summary>
    Public Function Get_Report_ScrapRet_ItemWise_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql += " ScrRet_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(ScrRet_Qty) as ScrRet_Qty"
        Sql += ", Sum(ScrRet_Net_Amt) as ScrRet_Net_Amt"
        Sql += ", Sum(ScrRet_Basic_Amt) as ScrRet_Basic_Amt"
        Sql += ", Sum(ScrRet_Item_Disc_Amt) as ScrRet_Item_Disc_Amt"
        Sql += ", Sum(ScrRet_Cash_Disc1_Amt) as ScrRet_Cash_Disc1_Amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        ' There are no cess sums, because the scrap item table has no cess columns.
        Sql += ", Sum(IGST) As IGST"


        Sql += " from " & TmpSqlTable

        ' A positive book type adds the WHERE before GROUP BY; 0 or below keeps all books.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where ScrRet_Book_Type = " & Drill_Down_Report_Book_Type

        Sql += " Group by "
        Sql += " ScrRet_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Return Sql

    End Function
    ''' <summary>
    ''' Registers the scrap item-summary columns against the aliases of
    ''' Get_Report_ScrapRet_ItemWise_ProdSum_Query; the item code has width 0, and a non-empty Json
    ''' receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_ScrapRet_ItemWise_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("ScrRet_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' The exported list holds the twelve columns added above.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text listing each line of the item-wise scrap table, with variant columns
    ''' chosen by the Var_ flags. Those flags must match the ones used by
    ''' Generate_Report_ScrapRet_ItemWise, because the table holds only the variant columns that
    ''' were flagged then.
    ''' </summary>
    Public Function Get_Report_ScrapRet_ItemWise_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, ByVal Profit_Report_Query As String, ByVal Var_Brand As Boolean,
                                                         ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        Sql = "Select "
        Sql += " ScrRet_No"
        Sql += ", ScrRet_Date"
        Sql += ", ScrRet_Ref_No"
        Sql += ", ScrRet_Sno"
        Sql += ", ScrRet_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        ' The same business-type check as the table builder, so variant columns are requested only
        ' where the table could hold them.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or
                    Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand Then Sql += ", Var_Brand_Name"
            If Var_Style Then Sql += ", Var_Style_Name"
            If Var_Design Then Sql += ", Var_Design_Code"
            If Var_Colour Then Sql += ", Var_Colour_Name"
            If Var_Size Then Sql += ", Var_Size_Name"
            If Var_Gender Then Sql += ", Var_Gender_Name"
            If Var_Material Then Sql += ", Var_Material_Name"
        End If

        Sql += ", ScrRet_Qty"
        Sql += ", ScrRet_Selling"
        Sql += ", ScrRet_Net_Amt"
        Sql += ", ScrRet_Basic_Amt"
        Sql += ", ScrRet_Item_Disc_Perc"
        Sql += ", ScrRet_Item_Disc_Amt"
        Sql += ", ScrRet_Cash_Disc1_Amt"
        Sql += ", ScrRet_Vat_Perc"
        Sql += ", GST,SGST,CGST,IGST"
        ' Ctr_Code closes the list, matching the last column the column sub adds.
        Sql += ", Ctr_Code"

        Sql += " from " & TmpSqlTable

        ' A positive book type restricts the lines; otherwise all lines in the table are listed.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where ScrRet_Book_Type = " & Drill_Down_Report_Book_Type

        Return Sql

    End Function
    ''' <summary>
    ''' Registers the scrap item-detail columns, using the same Var_ flags and business-type check
    ''' as Get_Report_ScrapRet_ItemWise_ProdDtl_Query. ScrRet_No and ScrRet_Item_Code are added with
    ''' width 0. A non-empty Json receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_ScrapRet_ItemWise_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Var_Brand As Boolean,
                                                         ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        MyRep.Add("ScrRet_No", "Scrap No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Date", "Scrap No", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Ref_No", "Scrap No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' Variant columns are added only for HyperMarket and Apparel, and only for set flags,
        ' matching the select list.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or
                    Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Gender Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Var_Material Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("ScrRet_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Percentages and selling price carry no aggregate, unlike the quantity and amount
        ' columns.
        MyRep.Add("ScrRet_Item_Disc_Perc", "Item Disc %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Vat_Perc", "Vat %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr", 60, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        ' The export includes only the variant columns added for the given flags.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

    ''' <summary>
    ''' Returns SELECT text for the scrap-return tax summary, one row per GST rate, formula,
    ''' PartOfRate flag and customer sales type, read directly from the scrap detail, header,
    ''' customer and config tables with its own date, book-type, company and status filters. Unlike
    ''' the sales-return version, there are no cess deductions and only one config join, for Calc_No
    ''' 4.
    ''' </summary>
    Public Function Get_Report_ScrapRet_ItemWise_Taxsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Profit_Report_Query As String, ByVal FromDt_Value As DateTime, ByVal ToDt_value As DateTime)
        Sql = "select "
        Sql += " sum(Dtl.ScrRet_Basic_Amt)"
        ' Marker <<2>> in the formula deducts item discount and <<3>> deducts cash discount.
        ' Example: basic 500, item discount 50 with <<2>>, no <<3>>, PartOfRate 0 gives Amount
        ' 450.
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.ScrRet_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.ScrRet_Cash_Disc1_Amt) else 0 end"
        ' With a single config join, the unqualified Calc_PartOfRate is that row's flag; when it
        ' is nonzero the VAT is also deducted, so in the example a VAT of 50 lowers Amount to 400.
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.ScrRet_Vat_Amt) else 0 end Amount"
        Sql += ", ScrRet_Vat_Perc"
        ' Sales type 2 moves all VAT into IGST; any other or missing type keeps SGST and CGST and
        ' zero IGST.
        Sql += ", Sum(Dtl.ScrRet_Vat_Amt) As GST, Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(ScrRet_Sgst_Amt) else 0 end As SGST"
        Sql += ", Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(ScrRet_cgst_Amt) else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Sum(Dtl.ScrRet_Vat_Amt) else 0 end IGST"
        Sql += " From Tran_ScrapRet_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_ScrapRet_Head Head with (nolock) on Head.ScrRet_No = Dtl.ScrRet_No"
        Sql += " left join Mast_customer On Cust_code=ScrRet_Cust_Code"
        ' A line with no Calc_No 4 config row has NULL formula and flag, so none of the CASE
        ' deductions apply to it.
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = ScrRet_formula_id and Calc_No = 4"
        ' Equal dates select one day; otherwise the inclusive range is used.
        If FromDt_Value <> ToDt_value Then
            Sql += " where ScrRet_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_value) & "'"
        Else
            Sql += " where ScrRet_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and ScrRet_Book_Type = " & Drill_Down_Report_Book_Type
        ' Only scrap returns with status 1 are counted.
        Sql += " and ScrRet_Status = 1"
        Sql += Get_MCL_Filt("and", "Head.ScrRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' The formula, PartOfRate flag and sales type are grouped because the CASE expressions use
        ' them outside aggregates, so one rate may appear on several rows.
        Sql += " group by"
        Sql += " ScrRet_Vat_Perc"
        Sql += ", Calc_formula"
        Sql += ", Calc_PartOfRate"
        Sql += ", Cust_Sales_Type"

        Return Sql

    End Function

    ''' <summary>
    ''' Registers the scrap tax-summary columns, which match the aliases of
    ''' Get_Report_ScrapRet_ItemWise_Taxsum_Query; there are no cess columns here. A non-empty Json
    ''' receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_ScrapRet_ItemWise_Taxsum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Amount", "Taxable Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Vat_Perc", "Tax Rate", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' The export lists the six columns added above.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Returns SELECT text for the scrap-return tax detail: the scrap tax-summary logic with return
    ''' number, reference and date added to the select and the grouping, giving one row per return,
    ''' rate, formula and sales type.
    ''' </summary>
    Public Function Get_Report_ScrapRet_ItemWise_TaxDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Profit_Report_Query As String, ByVal FromDt_Value As DateTime, ByVal ToDt_value As DateTime)
        Sql = "select "
        Sql += " Dtl.ScrRet_No"
        Sql += ", Head.ScrRet_Ref_No"
        Sql += ", Head.ScrRet_Date"
        Sql += ", sum(Dtl.ScrRet_Basic_Amt)"
        ' Item and cash discounts are deducted only when the formula carries the <<2>> or <<3>>
        ' marker.
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.ScrRet_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.ScrRet_Cash_Disc1_Amt) else 0 end"
        ' The VAT total is deducted when the single config row's PartOfRate flag is nonzero.
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.ScrRet_Vat_Amt) else 0 end Amount"
        Sql += ", ScrRet_Vat_Perc"
        Sql += ", Sum(Dtl.ScrRet_Vat_Amt) As GST, Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(ScrRet_Sgst_Amt) else 0 end As SGST"
        Sql += ", Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(ScrRet_cgst_Amt) else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Sum(Dtl.ScrRet_Vat_Amt) else 0 end IGST"
        Sql += " From Tran_ScrapRet_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_ScrapRet_Head Head with (nolock) on Head.ScrRet_No = Dtl.ScrRet_No"
        Sql += " left join Mast_customer On Cust_code=ScrRet_Cust_Code"
        ' Lines without a Calc_No 4 config row get NULL formula and flag and therefore no
        ' deductions.
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = ScrRet_formula_id and Calc_No = 4"
        If FromDt_Value <> ToDt_value Then
            Sql += " where ScrRet_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_value) & "'"
        Else
            Sql += " where ScrRet_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and ScrRet_Book_Type = " & Drill_Down_Report_Book_Type
        ' Only scrap returns with status 1 count, as in the summary.
        Sql += " and ScrRet_Status = 1"
        Sql += Get_MCL_Filt("and", "Head.ScrRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' Grouping opens with the return's identifiers, splitting totals per return before rate,
        ' formula and sales type.
        Sql += " group by Dtl.ScrRet_No"
        Sql += ", Head.ScrRet_Ref_No"
        Sql += ", Head.ScrRet_Date"
        Sql += ", ScrRet_Vat_Perc"
        Sql += ", Calc_formula"
        Sql += ", Calc_PartOfRate"
        Sql += ", Cust_Sales_Type"


        Return Sql

    End Function

    ''' <summary>
    ''' Registers the scrap tax-detail columns, whose names match
    ''' Get_Report_ScrapRet_ItemWise_TaxDtl_Query. The internal scrap number is added with width 0,
    ''' while the date and reference are shown. A non-empty Json receives the exported definitions.
    ''' </summary>
    Public Sub Set_Report_ScrapRet_ItemWise_TaxDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("ScrRet_No", "ScrRet No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Date", "Scrap Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Ref_No", "Scrap No", 60, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Amount", "Taxable Value", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ScrRet_Vat_Perc", "GST %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' Only a non-empty Json is overwritten, with the nine column definitions in the order they
        ' were added.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub

End Module
