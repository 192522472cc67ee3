''' <summary>
''' Builds the purchase-return report menu and the SQL behind each purchase-return and PRR report.
''' The two tree builders add fixed root and child nodes to a TreeView. When the caller passes a
''' non-empty Json string, they also serialise the whole node tree through the recursive
''' Get_TreeNode_Child. The two Generate_Report_PurcRet_* functions must run first: each drops and
''' recreates a per-till table on the shared connection Con and hands its name back through
''' TmpSqlTable, which the bill-wise and product query builders then read, while the tax and PRR
''' builders read the base tables directly. Every query builder writes the shared Sql variable and
''' returns it, and each is paired with a Set_*_Columns sub that registers matching column keys on a
''' ZendeNo.Bp_Report and optionally exports them as JSON. The Config_Var_FlexInv_Manual_* labels
''' and the variant flags gate columns both when a table is built and when it is queried, so they
''' must hold the same values across those calls.
''' </summary>
Module Mod_Webservice_PurRet
    'Purchase Return Treeview
    Public Function Generate_Report_Nodes_BillWise_Purchase_Return(ByRef Tv_RepBar As System.Windows.Forms.TreeView, ByRef Json As String) As String
        ' Builds the bill-wise menu: two bold root nodes keyed PRetSum and PRetDtl, then their
        ' children, and optionally a JSON copy of the tree. Json is both a flag and the output: an
        ' empty string is left untouched and returned, while any other value is replaced by the
        ' serialised tree. On any exception the message text is returned instead, so callers
        ' receive JSON, an empty string or an error message through the same return value.
        Try
            ' Root nodes get their own bold 10-point font and the user's grid selection colours,
            ' which the control-wide 9-point regular font set further down does not override,
            ' because NodeFont takes precedence over the TreeView font.
            Dim Pur_Ret_Sum As New System.Windows.Forms.TreeNode
            With Pur_Ret_Sum
                .Text = "Summary"
                .Name = "PRetSum"
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' The root must already be in the Nodes collection before the keyed lookups below,
            ' because Nodes("PRetSum") finds a direct child by its Name key.
            Tv_RepBar.Nodes.Add(Pur_Ret_Sum)
            Dim Pur_Ret_Dtl As New System.Windows.Forms.TreeNode
            With Pur_Ret_Dtl
                .Text = "Detail"
                .Name = "PRetDtl"
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Pur_Ret_Dtl)
            With Tv_RepBar
                ' Nodes.Add(key, text) sets the child's Name to the key, so the serialiser emits
                ' PRetMonSum, PRetDailySum and PRetDetail as the name fields and the texts shown
                ' here as the text fields.
                .Nodes("PRetSum").Nodes.Add("PRetMonSum", "Monthly Summary")
                .Nodes("PRetSum").Nodes.Add("PRetDailySum", "Daily Summary")
                .Nodes("PRetDtl").Nodes.Add("PRetDetail", "Purchase Return Detail")
                ' ExpandAll runs after all children exist so every branch is shown open;
                ' FullRowSelect makes a click anywhere on a row select that node.
                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            Dim Val As String = "" : Dim Child As String
            If Json <> "" Then
                ' Walks every root in the control, including any present before this call, and
                ' writes each as an object with name and text. With only the nodes built above the
                ' result is
                ' {"data":[{"name":"PRetSum","text":"Summary","child":[{"name":"PRetMonSum","text":"Monthly
                ' Summary"}, {"name":"PRetDailySum","text":"Daily Summary"}]},
                ' {"name":"PRetDtl","text":"Detail","child":[{"name":"PRetDetail","text":"Purchase
                ' Return Detail"}]}]}.
                For Each Node As TreeNode In Tv_RepBar.Nodes
                    ' The separator is written before every object except the first, so no
                    ' trailing comma appears; Get_TreeNode_Child uses the same pattern at each
                    ' level.
                    If Val <> "" Then Val += ", "
                    Val += "{"
                    Val += """name"":""" & Node.Name & """,""text"":""" & Node.Text & """"
                    ' GetNodeCount(False) counts only direct children; a node without children
                    ' gets no child key at all rather than an empty array, and deeper levels are
                    ' left to the recursive helper.
                    If Node.GetNodeCount(False) > 0 Then
                        Val += ","
                        Val += """child"":" & "["
                        ' The helper returns bare comma-joined objects, so the brackets of the
                        ' child array are written around its result here.
                        Child = Get_TreeNode_Child(Node)
                        Val += Child
                        Val += "]"
                    End If
                    Val += "}"
                Next
                ' The data wrapper is added once, after all roots are joined, so the top level is
                ' always an object holding a single data array.
                Json = "{""data"":[" & Val & "]}"
            End If
            ' Json comes back unchanged when it was empty on entry, so an empty input yields an
            ' empty return value.
            Return Json
        Catch ex As Exception
            ' Any failure while building nodes or text ends the method with the exception message,
            ' and Json keeps whatever value it held on entry.
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Item-wise counterpart of the bill-wise builder: three roots keyed PRetProdSum, PRetProdDtl
    ''' and PRetTax, with product summary, product detail, and tax summary and detail children. Json
    ''' handling, the error return and serialisation follow the same steps as the bill-wise version,
    ''' so the JSON lists the three roots in insertion order, each with its child array.
    ''' </summary>
    Public Function Generate_Report_Nodes_ItemWise_Purchase_Return(ByRef Tv_RepBar As System.Windows.Forms.TreeView, ByRef Json As String) As String
        Try
            Dim Pur_Ret_Sum As New System.Windows.Forms.TreeNode
            With Pur_Ret_Sum
                .Text = "Summary"
                .Name = "PRetProdSum"
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Pur_Ret_Sum)
            Dim Pur_Ret_Dtl As New System.Windows.Forms.TreeNode
            With Pur_Ret_Dtl
                .Text = "Detail"
                .Name = "PRetProdDtl"
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Pur_Ret_Dtl)
            ' The Tax root is added last, so it appears third both in the tree and in the JSON
            ' data array.
            Dim Pur_Ret_Tax As New System.Windows.Forms.TreeNode
            With Pur_Ret_Tax
                .Text = "Tax"
                .Name = "PRetTax"
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Pur_Ret_Tax)
            With Tv_RepBar
                ' Each keyed lookup resolves against the roots added above, so the roots must be
                ' inserted before these children are attached.
                .Nodes("PRetProdSum").Nodes.Add("PRetProdSum", "Product Summary")
                .Nodes("PRetProdDtl").Nodes.Add("PRetProdDetail", "Product Detail")
                .Nodes("PRetTax").Nodes.Add("PRetTaxSum", "Tax Summary")
                .Nodes("PRetTax").Nodes.Add("PRetTaxDtl", "Tax Detail")
                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            Dim Val As String = "" : Dim Child As String
            If Json <> "" Then
                ' Same serialisation loop as the bill-wise builder; the Tax root yields two
                ' entries in its child array, Tax Summary then Tax Detail, in the order they were
                ' added.
                For Each Node As TreeNode In Tv_RepBar.Nodes
                    If Val <> "" Then Val += ", "
                    Val += "{"
                    Val += """name"":""" & Node.Name & """,""text"":""" & Node.Text & """"
                    If Node.GetNodeCount(False) > 0 Then
                        Val += ","
                        Val += """child"":" & "["
                        Child = Get_TreeNode_Child(Node)
                        Val += Child
                        Val += "]"
                    End If
                    Val += "}"
                Next
                Json = "{""data"":[" & Val & "]}"
            End If
            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Recursively serialises the children of ParentNode as comma-separated objects with name, text
    ''' and, when they have children, a child array, without surrounding brackets, which the caller
    ''' supplies. Recursion depth equals the depth of the tree below ParentNode; a node with an
    ''' empty Nodes collection yields an empty string.
    ''' </summary>
    Private Function Get_TreeNode_Child(ParentNode As TreeNode) As String
        Dim Val As String = "" : Dim Rec As String
        For Each ChildNode As TreeNode In ParentNode.Nodes
            If Val <> "" Then Val += ", "
            Val += "{"
            Val += """name"":""" & ChildNode.Name & """,""text"":""" & ChildNode.Text & """"
            If ChildNode.GetNodeCount(False) > 0 Then
                Val += ","
                Val += """child"":" & "["
                ' Each level wraps its own grandchildren in a child array, so a three-level tree
                ' nests child arrays two deep.
                Rec = Get_TreeNode_Child(ChildNode)
                Val += Rec
                Val += "]"
            End If
            Val += "}"
        Next
        Return Val
    End Function
    'Purchase Return Report
    Public Function Generate_Report_PurcRet_Billwise(ByRef TmpSqlTable As String, _
                                    ByVal FromDt_Value As Date, _
                                    ByVal ToDt_Value As Date, _
                                    ByVal Default_Filter As String, _
                                    ByVal Prop_Multiple_Company_Code As Integer, _
                                    ByVal Cfg_Report_Date As Integer, _
                                    ByVal ChkCancel As Boolean)
        ' Builds the bill-wise table for the period: one row per purchase return header with tax
        ' totals rolled up from its detail lines. TmpSqlTable is ByRef so the caller learns the
        ' generated name for the follow-up queries. The function has no declared return type, so
        ' it returns an Object holding an empty string on success or the exception message on
        ' failure.
        Try
            ' The name embeds Till_Name, giving each till its own table, e.g. a till named X gets
            ' TmpRep_X_PurRet; every later bill-wise query must be passed this same name.
            TmpSqlTable = "TmpRep_" & Till_Name & "_PurRet"

            ' SELECT ... INTO below creates the table and fails if one with that name already
            ' exists, so any previous copy is dropped first; the sysobjects check restricts the
            ' drop to a user table ([Type] = 'U') with that name in dbo.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"

            Sql += " PurRet_No, PurRet_Ref_No, PurRet_Date"
            Sql += ", PurRet_Dist_Code, Dist_Id, Dist_Name,Dist_Payable_Name"
            Sql += ", PurRet_Net_Amt, PurRet_Basic_Amt"
            Sql += ", PurRet_Item_Disc_Amt, PurRet_Item_Disc2_Amt, PurRet_Cash_Disc1_Perc, PurRet_Cash_Disc1_Amt"
            Sql += ", PurRet_Cash_Disc2_Perc, PurRet_Cash_Disc2_Amt"
            Sql += ", GST,SGST,CGST,IGST,Cess_Amt,AddlCess_Amt, PurRet_Freight_Amt"
            Sql += ", PurRet_Round_Off_Amt"
            ' Each manual deduction or addition column is copied only when its configured label is
            ' non-empty. The MonSum, DailySum and Dtl queries and their column sets test the same
            ' labels, so the labels must not change between building the table and querying it, or
            ' those queries would name columns the table lacks.
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then Sql += ", PurRet_Manual_Disc1_Amt"
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then Sql += ", PurRet_Manual_Disc2_Amt"
            If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then Sql += ", PurRet_Manual_Disc3_Amt"
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then Sql += ", PurRet_Manual_Add1_Amt"
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then Sql += ", PurRet_Manual_Add2_Amt"
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then Sql += ", PurRet_Manual_Add3_Amt"
            Sql += ", User_Id, Ctr_Code"
            Sql += ", PurRet_Cr_Date,PurRet_Cr_No"
            Sql += ", PurRet_Book_Type"

            ' INTO creates the table from the result set, so its column names are exactly the
            ' names and aliases selected above.
            Sql += " into " & TmpSqlTable
            Sql += " from tran_PurcRet_head "
			' The Dt subquery totals each return's detail lines grouped by return number and
			' distributor purchase type. GST is always the full VAT sum; SGST and CGST carry their
			' sums only when the type is not 2, and IGST takes the full VAT sum only when it is 2.
			' Example: lines with VAT 180, SGST 90 and CGST 90 give 180, 90, 90, 0 for type 1, but
			' 180, 0, 0, 180 for type 2.
			Sql += " inner join (Select Dtl.PurRet_No As PurRetno,Sum(Dtl.PurRet_Vat_Amt) As GST, Case when Dist_PurC_Type<>2 then Sum(PurRet_Sgst_Amt) else 0 end As SGST,"
			Sql += " Case when Dist_Purc_Type<>2 then Sum(PurRet_cgst_Amt) else 0 end As CGST,case when Dist_Purc_type=2 then Sum(Dtl.PurRet_Vat_Amt) else 0 end IGST,"
			Sql += " Sum(Dtl.PurRet_Cess_Amt) As Cess_Amt,Sum(Dtl.PurRet_AddlCess_Amt) as AddlCess_Amt"
			Sql += " From tran_PurcRet_dtl Dtl"
			Sql += " Inner join tran_PurcRet_head Head on Head.PurRet_No=Dtl.PurRet_No"
			' The distributor is left-joined here, so a return whose distributor row is missing
			' still gets a Dt row; its null type makes both the <>2 and =2 tests unknown, so SGST,
			' CGST and IGST all fall to 0 while GST keeps the VAT sum.
			Sql += " left join Mast_Distributor On Dist_code=PurRet_Dist_Code"
			' Each detail line joins its own header, which holds a single distributor code, so the
			' group yields one row per return; the inner join to Dt drops returns that have no
			' detail lines.
			Sql += " Group by Dtl.PurRet_No,Dist_Purc_type)Dt on PurRet_No=PurRetno"
            ' The outer distributor join keeps returns in the table, with null Dist_Id and names,
            ' when the distributor code has no master row.
            Sql += " left outer join ("
			Sql += " Select Dist_Code, Dist_Id, Dist_Name,Dist_Payable_Name,Dist_Area from Mast_Distributor"
			Sql += " ) Dist on Dist_Code = PurRet_Dist_Code"
            ' Dates are written as yyyyMMdd with the invariant culture so SQL Server reads them
            ' the same way under any session language. Equal From and To dates use a plain
            ' equality; otherwise BETWEEN includes both end dates.
            If FromDt_Value <> ToDt_Value Then Sql += " where PurRet_Date between '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & ToDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'" _
            Else Sql += " where PurRet_Date = '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
            ' Appends the clause Get_MCL_Filt builds for the PurRet_Comp column from
            ' Prop_Multiple_Company_Code, joined with and to the date condition.
            Sql += Mod_WebService.Get_MCL_Filt("and", "PurRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
            ' ChkCancel switches the table between status 0 and status 1 returns; the two sets
            ' never mix in one table.
            If ChkCancel Then
                Sql += " and PurRet_Status = 0"
            Else
                Sql += " and PurRet_Status = 1"
            End If
            ' The caller's filter is wrapped in parentheses so an OR inside it cannot escape the
            ' AND chain of date, company and status conditions; it is inserted as SQL text and may
            ' reference any column visible in these joins.
            If Default_Filter <> "" Then Sql += " And (" & Default_Filter & ")"

            ' The SELECT INTO returns no rows to the caller; the data exists only in the new
            ' table, which the Get_Report_PurcRet_BillWise_* queries read.
            Con.Execute(Sql)

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Item-wise table builder: one row per purchase return detail line, carrying header fields,
    ''' item, batch prices, the per-line tax split and, for HyperMarket or Apparel installs, the
    ''' selected variant attributes. It follows the bill-wise builder's drop-then-SELECT INTO order
    ''' and return convention; the name ends in _ProdPurRet so both tables can exist side by side
    ''' for one till.
    ''' </summary>
    Public Function Generate_Report_PurcRet_Itemwise(ByRef TmpSqlTable As String, _
                                    ByVal FromDt_Value As Date, _
                                    ByVal ToDt_Value As Date, _
                                    ByVal Default_Filter As String, _
                                    ByVal Prop_Multiple_Company_Code As Integer, _
                                    ByVal Cfg_Report_Date As Integer, _
                                    ByVal ChkCancel As Boolean, _
                                    ByVal Var_Brand As Boolean, _
                                    ByVal Var_Style As Boolean, _
                                    ByVal Var_Size As Boolean, _
                                    ByVal Var_Design As Boolean, _
                                    ByVal Var_Colour As Boolean, _
                                    ByVal Var_Gender As Boolean, _
                                    ByVal Var_Material As Boolean)
        Try
            TmpSqlTable = "TmpRep_" & Till_Name & "_ProdPurRet"

            ' The existing item-wise table is dropped before the SELECT INTO recreates it, in the
            ' same order as the bill-wise builder.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select "
            Sql += " Dtl.PurRet_No"
            Sql += ", Head.PurRet_Date"
            Sql += ", Head.PurRet_Ref_No"
            Sql += ", Head.PurRet_Book_Type"
            Sql += ", Dtl.PurRet_Sno As PurRet_Sno"
            Sql += ", PurRet_Item_Code As Item_Code"
            ' For HyperMarket or Apparel installs the variant Id replaces the item Id when the
            ' line's batch has a variant row, and isnull falls back to Item_Id otherwise. Other
            ' business types never join the variant view, so Var_Id must not be referenced there.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                Sql += ", isnull(Var_Id, Item_Id) as Item_Id"
            Else
                Sql += ", Item_Id"
            End If
            Sql += ", Item_Name"
            Sql += ", PurRet_Qty"
            Sql += ", PurRet_Cost"
            Sql += ", PurRet_Taxable_Cost"
            Sql += ", PurRet_Basic_Amt"
            Sql += ", PurRet_Item_Disc_Perc"
            Sql += ", PurRet_Item_Disc_Amt"
            Sql += ", PurRet_Item_Disc2_Perc"
            Sql += ", PurRet_Item_Disc2_Amt"
            Sql += ", PurRet_Vat_Perc"
            Sql += ", Dtl.PurRet_Vat_Amt As GST"
            ' Per-line split: SGST and CGST keep the line amounts unless the distributor type is
            ' 2, in which case the whole VAT amount is reported as IGST; a line whose distributor
            ' row is missing gets 0 in all three split columns but keeps its GST.
            Sql += ", Case when Dist_Purc_Type<>2 then PurRet_Sgst_Amt else 0 end As SGST"
            Sql += ", Case when Dist_Purc_Type<>2 then PurRet_cgst_Amt else 0 end As CGST"
            Sql += " ,case when Dist_Purc_type=2 then Dtl.PurRet_Vat_Amt else 0 end IGST"
            Sql += ", PurRet_Cess_Amt as Cess_Amt"
            Sql += ", PurRet_AddlCess_Amt as AddlCess_Amt"
            Sql += ", PurRet_Cash_Disc1_Amt"
            Sql += ", PurRet_Cash_Disc2_Amt"
            Sql += ", PurRet_Freight_Amt"
            Sql += ", PurRet_Net_Amt"
            Sql += ", Batch_Selling"
            Sql += ", Batch_Mrp"
            Sql += ", Batch_Cust_Off"
            Sql += ", Dist_Code"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' Each variant attribute is copied only when its flag is set, with isnull turning
                ' a missing variant into an empty string.
                ' Get_Report_PurcRet_ItemWise_ProdDtl_Query selects these columns under the same
                ' business-type test, so its flags must match the ones passed here.
                If Var_Brand = True Then Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                If Var_Style = True Then Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                If Var_Design = True Then Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                If Var_Colour = True Then Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                If Var_Size = True Then Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
                If Var_Gender = True Then Sql += ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                If Var_Material = True Then Sql += ", isnull(Var_Material_Name, '') as Var_Material_Name"
            End If

            Sql += " into " & TmpSqlTable
            Sql += " from Tran_PurcRet_dtl Dtl"
            Sql += " inner join ("
            ' Date, company and status filters run inside the header subquery, so only detail
            ' lines of qualifying returns survive the inner join below; the caller's
            ' Default_Filter is applied afterwards to the outer result.
            Sql += " Select PurRet_No, PurRet_Date, PurRet_Ref_No, PurRet_Book_Type,PurRet_Dist_code from tran_PurcRet_head"
            If FromDt_Value <> ToDt_Value Then Sql += " where PurRet_Date between '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & ToDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'" _
            Else Sql += " where PurRet_Date = '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
            Sql += Mod_WebService.Get_MCL_Filt("and", "PurRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
            If ChkCancel Then
                Sql += " and PurRet_Status = 0"
            Else
                Sql += " and PurRet_Status = 1"
            End If
            ' Inner join: detail lines whose header fails the period, company or status tests are
            ' dropped here.
            Sql += " ) Head on Head.PurRet_No = Dtl.PurRet_No"
            Sql += " Left outer join (Select Dist_Code,Dist_Name,Dist_Payable_Name,Dist_purc_type from Mast_Distributor) Dist on Dist_code=PurRet_Dist_code "
            ' Item and batch are inner joins, so a line whose item or batch code has no master row
            ' is left out of the table; the distributor join is outer and keeps such lines with a
            ' null type.
            Sql += " inner join (Select Item_Code, Item_ID, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter From Mast_Item) Item on Item_Code = PurRet_Item_Code"
            Sql += " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch) BatchSum on Batch_Code = PurRet_Batch_Code"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' The variant view is matched on the batch code and joined only for the two
                ' business types whose SELECT list references its columns.
                Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = PurRet_Batch_Code"
            End If
            ' Default_Filter starts the only WHERE of the outer query, because the date and status
            ' conditions sit inside the header subquery.
            If Default_Filter <> "" Then Sql += " Where (" & Default_Filter & ")"

            Con.Execute(Sql)

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    'Month Wise
    Public Function Get_Report_PurcRet_BillWise_MonSum_Query(ByVal TmpSqlTable As String, _
                                                              ByVal Drill_Down_Report_Book_Type As Integer)
        ' Monthly roll-up over the bill-wise table: one row per calendar month and year, summing
        ' every amount column. The Sql module variable still holds the returned text after the
        ' call.
        Sql = "Select"
        ' min(PurRet_Date) gives each month one real date, which the column set formats as MMMM
        ' yyyy; for returns on day 3 and day 17 of one month, the row carries the day-3 date and
        ' displays only the month name and year.
        Sql += " month(PurRet_Date), year(PurRet_Date), min(PurRet_Date) PurRet_Date, Sum(PurRet_Net_Amt) as PurRet_Net_Amt"
		Sql += ", Sum(PurRet_Basic_Amt) as PurRet_Basic_Amt, Sum(PurRet_Item_Disc_Amt) as PurRet_Item_Disc_Amt, Sum(PurRet_Item_Disc2_Amt) as PurRet_Item_Disc2_Amt, Sum(PurRet_Cash_Disc1_Amt) as PurRet_Cash_Disc1_Amt, Sum(PurRet_Cash_Disc2_Amt) as PurRet_Cash_Disc2_Amt, Sum(GST) As GST,Sum(SGST) as SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
		Sql += ", Sum(Cess_Amt) As Cess_Amt,Sum(AddlCess_Amt) as AddlCess_Amt"
        Sql += ", Sum(PurRet_Freight_Amt) as PurRet_Freight_Amt"
        ' These optional sums mirror the columns copied into the table under the same labels; a
        ' label set after the table was built would reference a column the table does not have.
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Disc1_Amt) as PurRet_Manual_Disc1_Amt"
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Disc2_Amt) as PurRet_Manual_Disc2_Amt"
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Disc3_Amt) as PurRet_Manual_Disc3_Amt"
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Add1_Amt) as PurRet_Manual_Add1_Amt"
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Add2_Amt) as PurRet_Manual_Add2_Amt"
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Add3_Amt) as PurRet_Manual_Add3_Amt"
        Sql += ", Sum(PurRet_Round_Off_Amt) as PurRet_Round_Off_Amt"
        Sql += " from " & TmpSqlTable
        ' A book type above 0 limits the rows to that book; 0 or a negative value keeps every book
        ' type. The number is written straight into the SQL text.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where PurRet_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        ' Grouping by both month and year keeps the same month of different years apart, so a
        ' range longer than twelve months produces separate rows.
        Sql += " Group by month(PurRet_Date), year(PurRet_Date)"
        Return Sql
    End Function
    ''' <summary>
    ''' Registers the monthly report columns, each keyed by a column alias of the MonSum query, so
    ''' the two must change together. Amount columns carry Sum and the #,##,##,###.00 format, and
    ''' the optional manual columns take their configured label as caption. Json is replaced by
    ''' Export_Columns_2_Json only when the caller passes a non-empty string.
    ''' </summary>
    Public Sub Set_Report_PurcRet_BillWise_MonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("PurRet_Date", "Date", 110, False, "MMMM yyyy", "", "L", True)
        MyRep.Add("PurRet_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R", , True)
        MyRep.Add("PurRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("AddlCess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Freight_Amt", "Freight Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Round_Off_Amt", "Round Off", 80, False, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    'Day Wise
    Public Function Get_Report_PurcRet_BillWise_DailySum_Query(ByVal TmpSqlTable As String, _
                                                              ByVal Drill_Down_Report_Book_Type As Integer)
        ' Daily roll-up over the bill-wise table: one row per distinct PurRet_Date value, with the
        ' same sums, optional manual columns and book-type drill-down rule as the monthly query.
        Sql = "Select"
        Sql += " PurRet_Date, Sum(PurRet_Net_Amt) as PurRet_Net_Amt"
		Sql += ", Sum(PurRet_Basic_Amt) as PurRet_Basic_Amt, Sum(PurRet_Item_Disc_Amt) as PurRet_Item_Disc_Amt, Sum(PurRet_Item_Disc2_Amt) as PurRet_Item_Disc2_Amt, Sum(PurRet_Cash_Disc1_Amt) as PurRet_Cash_Disc1_Amt, Sum(PurRet_Cash_Disc2_Amt) as PurRet_Cash_Disc2_Amt, Sum(GST) As GST,Sum(SGST) as SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
		Sql += ", Sum(Cess_Amt) As Cess_Amt,Sum(AddlCess_Amt) as AddlCess_Amt"
        Sql += ", Sum(PurRet_Freight_Amt) as PurRet_Freight_Amt"
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Disc1_Amt) as PurRet_Manual_Disc1_Amt"
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Disc2_Amt) as PurRet_Manual_Disc2_Amt"
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Disc3_Amt) as PurRet_Manual_Disc3_Amt"
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Add1_Amt) as PurRet_Manual_Add1_Amt"
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Add2_Amt) as PurRet_Manual_Add2_Amt"
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then Sql += ", Sum(PurRet_Manual_Add3_Amt) as PurRet_Manual_Add3_Amt"
        Sql += ", Sum(PurRet_Round_Off_Amt) as PurRet_Round_Off_Amt"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where PurRet_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql += " Group by PurRet_Date"

        Return Sql
    End Function
    ''' <summary>
    ''' Same column set as the monthly report except that the date column is formatted dd/MM/yyyy,
    ''' since each row is one date; keys must match the DailySum aliases.
    ''' </summary>
    Public Sub Set_Report_PurcRet_BillWise_DailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("PurRet_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True)
        MyRep.Add("PurRet_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R", , True)
        MyRep.Add("PurRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("AddlCess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Freight_Amt", "Freight Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Round_Off_Amt", "Round Off", 80, False, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    'Details
    Public Function Get_Report_PurcRet_BillWise_Dtl_Query(ByVal TmpSqlTable As String, _
                                                              ByVal Drill_Down_Report_Book_Type As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer)
        ' Returns one row per purchase return from the bill-wise table with every stored amount,
        ' including the cash discount percentages that the summaries omit.
        ' Cfg_Dist_Name_Display_Type picks which distributor name column is selected: 0 gives
        ' Dist_Name, any other value Dist_Payable_Name.
        Sql = "Select"
        Sql += " PurRet_No, PurRet_Ref_No, PurRet_Date, PurRet_Cr_Date, PurRet_Cr_No"
        Sql += ", PurRet_Dist_Code, Dist_Id, "
        ' Set_Report_PurcRet_BillWise_Dtl_Columns makes the same test to pick its column key, so
        ' both must receive the same setting or the column set names a column the query did not
        ' return.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += "Dist_Name"
        Else
            Sql += "Dist_Payable_Name"
        End If
        Sql += ", PurRet_Net_Amt, PurRet_Basic_Amt"
        Sql += ", PurRet_Item_Disc_Amt, PurRet_Item_Disc2_Amt, PurRet_Cash_Disc1_Perc, PurRet_Cash_Disc1_Amt"
        Sql += ", PurRet_Cash_Disc2_Perc, PurRet_Cash_Disc2_Amt"
        Sql += ", GST,SGST,CGST,IGST,Cess_Amt,AddlCess_Amt, PurRet_Freight_Amt"
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then Sql += ", PurRet_Manual_Disc1_Amt"
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then Sql += ", PurRet_Manual_Disc2_Amt"
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then Sql += ", PurRet_Manual_Disc3_Amt"
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then Sql += ", PurRet_Manual_Add1_Amt"
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then Sql += ", PurRet_Manual_Add2_Amt"
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then Sql += ", PurRet_Manual_Add3_Amt"
        Sql += ", PurRet_Round_Off_Amt"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where PurRet_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return Sql
    End Function
    ''' <summary>
    ''' Registers the bill-wise detail columns. PurRet_No is added with True in the fourth position,
    ''' the flag also used for PurRet_Dist_Code under the Hidden Columns comment. Percent columns
    ''' use #0.00 and no Sum, while amounts use Sum.
    ''' </summary>
    Public Sub Set_Report_PurcRet_BillWise_Dtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("PurRet_No", "Ret Number", , True, , , "")
        MyRep.Add("PurRet_Ref_No", "Ret No", 70, , , , "L")
        MyRep.Add("PurRet_Date", "Ret Date", 80, False, "dd/MM/yyyy", "", "L", True)
        MyRep.Add("PurRet_Cr_Date", "CRN Date", 80, False, "dd/MM/yyyy", "", "L", True)
        MyRep.Add("PurRet_Cr_No", "CRN No", 70, , , , "L", )
        MyRep.Add("Dist_Id", "Dist Id", 70, , , , "L")
        ' Both distributor name choices are registered with the caption Dist Name, so the heading
        ' is the same whichever column the query selected.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250, , , , , , , , , True)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250, , , , , , , , , True)
        End If
        MyRep.Add("PurRet_Net_Amt", "Return Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Cash_Disc1_Perc", "Cash1 Disc%", 70, False, "#0.00", "", "R")
        MyRep.Add("PurRet_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Cash_Disc2_Perc", "Cash2 Disc%", 70, False, "#0.00", "", "R")
        MyRep.Add("PurRet_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("Cess_Amt", "Cess Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("AddlCess_Amt", "AddlCess Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Freight_Amt", "Freight Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then MyRep.Add("PurRet_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("User_Id", "User", 70, False, , , "L")
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, , , "L")

        'Hidden Columns
        MyRep.Add("PurRet_Dist_Code", "Dist_Code", , True)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    'Product Wise Sum
    Public Function Get_Report_PurcRet_ItemWise_ProdSum_Query(ByVal TmpSqlTable As String, _
                                                              ByVal Drill_Down_Report_Book_Type As Integer, ByVal Default_Filter As String)
        ' Product summary over the item-wise table: one row per item code, Id and name, with
        ' quantity and amounts summed. When the table was built for a variant business type, the
        ' grouped Item_Id is the variant Id, so each variant becomes its own row. Default_Filter
        ' must name columns of that table, because it is applied to it and not to the base tables.
        Sql = "Select "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(PurRet_Qty) as PurRet_Qty"
		Sql += ", Sum(PurRet_Net_Amt) as PurRet_Net_Amt"
		Sql += ", Sum(PurRet_Basic_Amt) as PurRet_Basic_Amt"
		Sql += ", Sum(PurRet_Item_Disc_Amt) as PurRet_Item_Disc_Amt"
		Sql += ", Sum(PurRet_Item_Disc2_Amt) as PurRet_Item_Disc2_Amt"
		Sql += ", Sum(PurRet_Cash_Disc1_Amt) as PurRet_Cash_Disc1_Amt"
		Sql += ", Sum(PurRet_Cash_Disc2_Amt) as PurRet_Cash_Disc2_Amt"
		Sql += ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
		Sql += ", Sum(PurRet_Freight_Amt) as PurRet_Freight_Amt"
        Sql += " from " & TmpSqlTable
        ' WHERE is written by whichever condition comes first: with filter F and book type 2 the
        ' clause is Where (F) And PurRet_Book_Type = 2; with no filter it is Where
        ' PurRet_Book_Type = 2; with neither, no WHERE is written.
        If Default_Filter <> "" Then
            Sql += " Where (" & Default_Filter & ")"
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            If Default_Filter = "" Then
                Sql += " Where PurRet_Book_Type = " & Drill_Down_Report_Book_Type
            Else
                Sql += " And PurRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If
        Sql += " Group by "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Return Sql
    End Function
    ''' <summary>
    ''' Registers product summary columns keyed by the ProdSum aliases; Item_Code carries True in
    ''' the fourth position like the key columns elsewhere, and Qty has no number format but is
    ''' still summed.
    ''' </summary>
    Public Sub Set_Report_PurcRet_ItemWise_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Code", "ItemCode", , True, , , "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, , , "L")
        MyRep.Add("Item_Name", "Item Name", 250, False, , , "L", True)
        MyRep.Add("PurRet_Qty", "Qty", 100, False, , "Sum", "R")
        MyRep.Add("PurRet_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    'Product Wise Det
    Public Function Get_Report_PurcRet_ItemWise_ProdDtl_Query(ByVal TmpSqlTable As String, _
                                                              ByVal Drill_Down_Report_Book_Type As Integer, _
                                                              ByVal Drill_Down_Report_Query As String, _
                                                              ByVal Default_Filter As String, _
                                                              ByVal Sql_Where As String, _
                                                              ByVal Profit_Report_Query As String, _
                                                              ByVal Order_Report_String As String, _
                                                              ByVal Is_Var_Brand As Boolean, _
                                                              ByVal Is_Var_Style As Boolean, _
                                                              ByVal Is_Var_Colour As Boolean, _
                                                              ByVal Is_Var_Size As Boolean, _
                                                              ByVal Is_Var_Design As Boolean, _
                                                              ByVal Is_Var_Gender As Boolean, _
                                                              ByVal Is_Var_Material As Boolean)
        ' Product detail over the item-wise table: one row per return line with item, optional
        ' variant attributes, prices, discounts and the tax split. Filtering repeats the ProdSum
        ' rule: Default_Filter first, then the book type joined with Where or And as needed.
        Sql = "Select "
        Sql += " PurRet_No"
        Sql += ", PurRet_Date"
        Sql += ", PurRet_Ref_No"
        Sql += ", PurRet_Sno"
        Sql += ", Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' Variant columns exist in the table only if it was built for a HyperMarket or Apparel
        ' install with the same flags set, so the Is_Var_* values here must equal the Var_* values
        ' passed to Generate_Report_PurcRet_Itemwise.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand Then
                Sql += ", Var_Brand_Name"
            End If
            If Is_Var_Style Then
                Sql += ", Var_Style_Name"
            End If
            If Is_Var_Design Then
                Sql += ", Var_Design_Code"
            End If
            If Is_Var_Colour Then
                Sql += ", Var_Colour_Name"
            End If
            If Is_Var_Size Then
                Sql += ", Var_Size_Name"
            End If
            If Is_Var_Gender Then
                Sql += ", Var_Gender_Name"
            End If
            If Is_Var_Material Then
                Sql += ", Var_Material_Name"
            End If
        End If
        Sql += ", PurRet_Qty"
        Sql += ", PurRet_Cost"
        Sql += ", Batch_Selling"
        Sql += ", Batch_Mrp"

        Sql += ", PurRet_Taxable_Cost"
        Sql += ", PurRet_Net_Amt"
        Sql += ", PurRet_Basic_Amt"
        Sql += ", PurRet_Item_Disc_Perc"
        Sql += ", PurRet_Item_Disc_Amt"
        Sql += ", PurRet_Item_Disc2_Perc"
        Sql += ", PurRet_Item_Disc2_Amt"
        Sql += ", PurRet_Cash_Disc1_Amt"
        Sql += ", PurRet_Cash_Disc2_Amt"
        Sql += ", PurRet_Vat_Perc"
		Sql += ", GST,SGST,CGST,IGST"
        Sql += ", PurRet_Freight_Amt"
        Sql += ", Batch_Cust_Off"

        Sql += " from " & TmpSqlTable
        If Default_Filter <> "" Then
            Sql += " Where (" & Default_Filter & ")"
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            If Default_Filter = "" Then
                Sql += " Where PurRet_Book_Type = " & Drill_Down_Report_Book_Type
            Else
                Sql += " And PurRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If
        End If

        Return Sql
    End Function
    ''' <summary>
    ''' Registers product detail columns in the order of the ProdDtl query, adding each variant
    ''' column under the same business-type and flag tests. Cost uses four decimals (#0.0000) while
    ''' prices and amounts use two; per-unit values such as cost, selling price, MRP and the
    ''' percentages carry no Sum, whereas quantity and amounts do.
    ''' </summary>
    Public Sub Set_Report_PurcRet_ItemWise_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, _
                                                                                                                    ByVal Is_Var_Style As Boolean, _
                                                                                                                    ByVal Is_Var_Colour As Boolean, _
                                                                                                                    ByVal Is_Var_Size As Boolean, _
                                                                                                                    ByVal Is_Var_Design As Boolean, _
                                                                                                                    ByVal Is_Var_Gender As Boolean, _
                                                                                                                    ByVal Is_Var_Material As Boolean)
        MyRep.Add("PurRet_No", "Ret_No", , True, , , "L")
        MyRep.Add("PurRet_Date", "Ret Date", 80, False, "dd/MM/yyyy", , "L")
        MyRep.Add("PurRet_Ref_No", "Ret No", 70, , , , "L")
        MyRep.Add("Item_Code", "Item Code", , True, , , "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, , , "L")
        MyRep.Add("Item_Name", "Item Name", 250, False, , , "L", True)
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand Then
                MyRep.Add("Var_Brand_Name", "Brand", 100, , , , "L")
            End If
            If Is_Var_Style Then
                MyRep.Add("Var_Style_Name", "Style", 100, , , , "L")
            End If
            If Is_Var_Design Then
                MyRep.Add("Var_Design_Code", "Design", 100, , , , "L")
            End If
            If Is_Var_Colour Then
                MyRep.Add("Var_Colour_Name", "Colour", 100, , , , "L")
            End If
            If Is_Var_Size Then
                MyRep.Add("Var_Size_Name", "Size", 100, , , , "L")
            End If
            If Is_Var_Gender Then
                MyRep.Add("Var_Gender_Name", "Gender", 100, , , , "L")
            End If
            If Is_Var_Material Then
                MyRep.Add("Var_Material_Name", "Material", 100, , , , "L")
            End If
        End If
        MyRep.Add("PurRet_Qty", "Qty", 100, False, , "Sum", "R")
        MyRep.Add("PurRet_Cost", "Cost", 80, False, "#0.0000", , "R")
        MyRep.Add("Batch_Selling", "Selling", 80, False, "#,##,##,###.00", , "R")
        MyRep.Add("Batch_Mrp", "MRP", 80, False, "#,##,##,###.00", , "R")
        MyRep.Add("PurRet_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Item_Disc_Perc", "Item Disc %", 80, False, "#,##,##,###.00", , "R")
        MyRep.Add("PurRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Item_Disc2_Perc", "Scheme Disc %", 80, False, "#,##,##,###.00", , "R")
        MyRep.Add("PurRet_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("PurRet_Vat_Perc", "GST %", 80, False, "#,##,##,###.00", , "R")
		MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Freight_Amt", "Freight Amt", 100, False, , "Sum", "R")
        MyRep.Add("Batch_Cust_Off", "Cust Offer", 150, False, , , "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    'Tax Sum
    Public Function Get_Report_PurcRet_ItemWise_Taxsum_Query(ByVal TmpSqlTable As String, _
                                                              ByVal Drill_Down_Report_Book_Type As Integer, _
                                                              ByVal Drill_Down_Report_Query As String, _
                                                              ByVal Def_Filter As String, _
                                                              ByVal Sql_Where As String, _
                                                              ByVal DtpFromDt As Date, _
                                                              ByVal DtptoDt As Date, _
                                                              ByVal Cfg_Report_Date As Integer, _
                                                              ByVal Prop_Multiple_Company_Code As Integer)
        ' Tax summary computed straight from the transaction tables: rows are grouped by GST rate,
        ' calc flags, formula text and distributor purchase type, so one rate can appear on
        ' several rows. Amount is the taxable value derived from the basic amount and the calc
        ' formula. Only status 1 returns are counted.
        Sql = "select "
        Sql += " sum(Dtl.PurRet_Basic_Amt)"
        ' Each discount or freight term applies only when the formula text contains its marker:
        ' the item discount with <<2>>, cash discount 1 with <<3>>, the scheme discount with
        ' <<18>>, while freight is added with <<6>>. Example: basic 1000, item discount 50 and
        ' freight 30, with a formula containing only <<2>> and <<6>>, give 1000 - 50 + 30 = 980
        ' before any cess or VAT adjustment.
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Item_Disc2_Amt) else 0 end"
        Sql += "+ case when charindex('<<6>>',Calc_formula) <> 0 then sum(Dtl.PurRet_Freight_Amt) else 0 end"
        ' Cess adjustments are evaluated per line inside the sum, because each line's own config
        ' flags come from the adcess and cess subqueries. A line's cess is subtracted only when
        ' its marker is absent from the formula, its config has Calc_PartOfRate non-zero and
        ' Calc_AddTax zero; a line without a matching config row has null flags, so nothing is
        ' subtracted for it.
        Sql += "+ sum(case when charindex('<<16>>',Calc_formula) = 0 and adcess.Calc_PartOfRate <> 0 and adcess.Calc_AddTax = 0 then -adcess.PurRet_AddlCess_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<22>>',Calc_formula) = 0 and cess.Calc_PartOfRate <> 0 and cess.Calc_AddTax = 0 then -cess.PurRet_Cess_Amt else 0 end)           "
        ' The VAT total is subtracted when the Calc_No = 4 config row has Calc_PartOfRate non-zero
        ' and Calc_AddTax zero; continuing the example, 980 with VAT 180 becomes 800. When no such
        ' row exists the left join leaves null flags and no VAT is subtracted.
        Sql += "+ case when calc.Calc_PartOfRate <> 0 and calc.Calc_AddTax = 0 then -sum(Dtl.PurRet_Vat_Amt) else 0 end as Amount"
        Sql += ", PurRet_Vat_Perc"
        Sql += ", Sum(Dtl.PurRet_Vat_Amt) As GST"
		Sql += ", Case when Dist_PurC_Type<>2 then Sum(PurRet_Sgst_Amt) else 0 end As SGST"
		Sql += ", Case when Dist_Purc_Type<>2 then Sum(PurRet_cgst_Amt) else 0 end As CGST"
		Sql += ", case when Dist_Purc_type=2 then Sum(Dtl.PurRet_Vat_Amt) else 0 end IGST"
        ' with (nolock) reads without taking shared locks, so totals can include rows from
        ' transactions that are still in progress.
        Sql += " From Tran_PurcRet_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_PurcRet_Head Head with (nolock) on Head.PurRet_No = Dtl.PurRet_No"
		Sql += " Inner join Mast_Distributor on Dist_code=PurRet_Dist_Code"
        Sql += " inner join ( "
        ' adcess and cess re-read the detail table so each line is paired with its own Calc_No 16
        ' or Calc_No 22 config row; they join back on return number and serial number, so each
        ' detail line matches one row of each while that pair is unique.
        Sql += " Select Purret_No, Purret_Sno, Purret_AddlCess_Amt, Calc_PartOfRate, Calc_AddTax from Tran_PurcRet_Dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = PurRet_Formula_Id and Calc_No = 16 "
        Sql += " ) adcess on adcess.PurRet_No = Dtl.Purret_No and adcess.Purret_Sno = Dtl.Purret_Sno "
        Sql += " inner join ( "
        Sql += " Select Purret_No, Purret_Sno, Purret_Cess_Amt, Calc_PartOfRate, Calc_AddTax from tran_purcret_dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purret_Formula_Id and Calc_No = 22 "
        Sql += " ) cess on cess.Purret_No = Dtl.Purret_No and cess.Purret_Sno = Dtl.Purret_Sno "
        ' calc is the config row grouped on, so its Calc_PartOfRate and Calc_AddTax appear in the
        ' group by and can be tested outside an aggregate in the Amount expression.
        Sql += " left outer join Mast_calc_config calc with (nolock) on calc_formula_no = PurRet_formula_id and Calc_No = 4"
        ' The query builds its own WHERE from DtpFromDt and DtptoDt with the same
        ' equality-or-BETWEEN rule as the table builders, so the book type and status conditions
        ' follow with and.
        If DtpFromDt <> DtptoDt Then Sql += " where PurRet_Date between '" & DtpFromDt.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & DtptoDt.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'" _
        Else Sql += " where PurRet_Date = '" & DtpFromDt.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and PurRet_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql += " and PurRet_Status = 1"
        ' The company column is qualified as Head.PurRet_Comp because the detail table is read
        ' several times in this query.
        Sql += Mod_WebService.Get_MCL_Filt("and", "Head.PurRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " group by "
        Sql += " calc.Calc_PartOfRate, calc.Calc_AddTax, PurRet_Vat_Perc"
        Sql += ", Calc_formula,Dist_Purc_Type"

        Return Sql
    End Function
    ''' <summary>
    ''' Registers tax summary columns keyed by the TaxSum aliases; the rate is formatted #0.00 and
    ''' carries no Sum, while Amount, GST and its split do.
    ''' </summary>
    Public Sub Set_Report_PurcRet_ItemWise_TaxSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("Amount", "Taxable Value", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Vat_Perc", "GST Rate", 80, False, "#0.00", "", "R")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    'Tax Det
    Public Function Get_Report_PurcRet_ItemWise_TaxDtl_Query(ByVal TmpSqlTable As String, _
                                                              ByVal Drill_Down_Report_Book_Type As Integer, _
                                                              ByVal Drill_Down_Report_Query As String, _
                                                              ByVal Def_Filter As String, _
                                                              ByVal Sql_Where As String, _
                                                              ByVal DtpFromDt As Date, _
                                                              ByVal DtptoDt As Date, _
                                                              ByVal Cfg_Report_Date As Integer, _
                                                              ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Dist_Name_Display_Type As Integer)
        ' Tax detail: the same taxable value and GST split as the tax summary, but grouped also by
        ' return number, distributor name, date and reference, giving per-return rows for each
        ' rate and formula combination.
        Sql = "select "
        Sql += " Dtl.PurRet_No"
        ' The payable name is aliased to Dist_Name, so the result always has a Dist_Name column
        ' and Set_Report_PurcRet_ItemWise_TaxDtl_Columns can register one fixed key whatever the
        ' setting.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name As Dist_Name"
        End If
        Sql += ", Head.PurRet_Date"
        Sql += ", Head.PurRet_Ref_No"
        Sql += ", sum(Dtl.PurRet_Basic_Amt)"
        Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Item_Disc_Amt) else 0 end"
        Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Cash_Disc1_Amt) else 0 end"
        Sql += "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.PurRet_Item_Disc2_Amt) else 0 end"
        Sql += "+ case when charindex('<<6>>',Calc_formula) <> 0 then sum(Dtl.PurRet_Freight_Amt) else 0 end"
        Sql += "+ sum(case when charindex('<<16>>',Calc_formula) = 0 and adcess.Calc_PartOfRate <> 0 and adcess.Calc_AddTax = 0 then -adcess.PurRet_AddlCess_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<22>>',Calc_formula) = 0 and cess.Calc_PartOfRate <> 0 and cess.Calc_AddTax = 0 then -cess.PurRet_Cess_Amt else 0 end)           "
        Sql += "+ case when calc.Calc_PartOfRate <> 0 and calc.Calc_AddTax = 0 then -sum(Dtl.PurRet_Vat_Amt) else 0 end as Amount"
        Sql += ", PurRet_Vat_Perc"
        Sql += ", Sum(Dtl.PurRet_Vat_Amt) As GST"
		Sql += ", Case when Dist_PurC_Type<>2 then Sum(PurRet_Sgst_Amt) else 0 end As SGST"
		Sql += ", Case when Dist_Purc_Type<>2 then Sum(PurRet_cgst_Amt) else 0 end As CGST"
		Sql += ", case when Dist_Purc_type=2 then Sum(Dtl.PurRet_Vat_Amt) else 0 end IGST"
        Sql += " From Tran_PurcRet_Dtl Dtl with (nolock)"
        Sql += " inner join Tran_PurcRet_Head Head with (nolock) on Head.PurRet_No = Dtl.PurRet_No"
		Sql += " inner join Mast_Distributor on Dist_Code = PurRet_Dist_Code"
        Sql += " inner join ( "
        Sql += " Select Purret_No, Purret_Sno, Purret_AddlCess_Amt, Calc_PartOfRate, Calc_AddTax from Tran_PurcRet_Dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = PurRet_Formula_Id and Calc_No = 16 "
        Sql += " ) adcess on adcess.PurRet_No = Dtl.Purret_No and adcess.Purret_Sno = Dtl.Purret_Sno "
        Sql += " inner join ( "
        Sql += " Select Purret_No, Purret_Sno, Purret_Cess_Amt, Calc_PartOfRate, Calc_AddTax from tran_purcret_dtl with (nolock) "
        Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purret_Formula_Id and Calc_No = 22 "
        Sql += " ) cess on cess.Purret_No = Dtl.Purret_No and cess.Purret_Sno = Dtl.Purret_Sno "
        Sql += " left outer join Mast_calc_config calc with (nolock) on calc_formula_no = PurRet_formula_id and Calc_No = 4"
        If DtpFromDt <> DtptoDt Then Sql += " where PurRet_Date between '" & DtpFromDt.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & DtptoDt.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'" _
        Else Sql += " where PurRet_Date = '" & DtpFromDt.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and PurRet_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql += " and PurRet_Status = 1"
        Sql += Mod_WebService.Get_MCL_Filt("and", "Head.PurRet_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " group by Dtl.PurRet_No"
        ' The group by must list the underlying column chosen above rather than the alias, because
        ' SQL Server resolves GROUP BY before SELECT aliases; the same setting value drives both
        ' switches.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql += ",Dist_Name"
        Else
            Sql += ",Dist_Payable_Name"
        End If
        Sql += ", Head.PurRet_Date"
        Sql += ", Head.PurRet_Ref_No"

        Sql += ", calc.Calc_PartOfRate, calc.Calc_AddTax, PurRet_Vat_Perc"
        Sql += ", Calc_formula,Dist_Purc_Type"

        Return Sql
    End Function
    ''' <summary>
    ''' Registers tax detail columns; unlike the bill-wise detail set it needs no name switch,
    ''' because the query always returns Dist_Name.
    ''' </summary>
    Public Sub Set_Report_PurcRet_ItemWise_TaxDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("PurRet_No", "PurRet No", , True, , , "L")
        MyRep.Add("Dist_Name", "Dist Name", 250, , , , "L", , , , , True)
        MyRep.Add("PurRet_Date", "Ret Date", 80, False, "dd/MM/yyyy", , "L")
        MyRep.Add("PurRet_Ref_No", "Ret No", 60, , , , "L")
        MyRep.Add("Amount", "Taxable Value", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("PurRet_Vat_Perc", "Gst Rate", 80, False, "#0.00", "", "R")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
		MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    'Purchase Ret Reve Report
    Public Function Get_Report_PurcPRR_BillWise_Dtl_Query(ByVal TmpSqlTable As String, _
                                                         ByVal Drill_Down_Report_Book_Type As Integer, _
                                                         ByVal Default_Filter As String, _
                                                         ByVal Prop_Multiple_Company_Code As Integer, _
                                                         ByVal FromDt_Value As Date, _
                                                         ByVal Todtvalue As Date)
        ' PRR bill-wise list read straight from tran_damage_head: only entries whose header
        ' distributor code is 0 are listed, one row per entry. Default_Filter is ANDed in
        ' parentheses before the company clause, and ordering by DmgEnt_No descending lists the
        ' highest entry numbers first.
        Sql = "select Head.DmgEnt_No,DmgEnt_Ref_No,DmgEnt_Date,Head.DmgEnt_Net_Amt,User_id,Ctr_code,DmgEnt_Comp"
        Sql += " from tran_damage_head Head With (Nolock)"
        Sql += " Where DmgEnt_Dist_Code=0"
        ' The date clause starts with And because the WHERE already holds the distributor-code
        ' condition; the later PRR builders put the date first and start with where instead.
        If FromDt_Value <> Todtvalue Then Sql += " And DmgEnt_Date between '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & Todtvalue.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'" _
        Else Sql += " And DmgEnt_Date = '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
        If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ") "
        Sql += Mod_WebService.Get_MCL_Filt("and", "DmgEnt_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " Order By DmgEnt_No desc"
        Return Sql
    End Function
    ''' <summary>
    ''' Registers PRR bill-wise columns; the net amount has a two-decimal format but no Sum, unlike
    ''' the item-wise PRR sets, where it is summed.
    ''' </summary>
    Public Sub Set_Report_PurcPRR_BillWise_Dtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("DmgEnt_No", "EntNo", 100, True)
        MyRep.Add("DmgEnt_Ref_No", "PRR No", 100)
        MyRep.Add("DmgEnt_Date", "PRR Date", 125, False, "dd/MM/yyyy", , "L", True)
        MyRep.Add("DmgEnt_Net_Amt", "PRR Amount", 100, False, "#,##,##,###.00", , "R")
        MyRep.Add("User_id", "User", 100)
        MyRep.Add("Ctr_code", "Counter", 100)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    Public Function Get_Report_PurcPRR_Itemwise_ProdSum_Query(ByVal TmpSqlTable As String, _
                                                         ByVal Drill_Down_Report_Book_Type As Integer, _
                                                         ByVal Default_Filter As String, _
                                                         ByVal Prop_Multiple_Company_Code As Integer, _
                                                         ByVal FromDt_Value As Date, _
                                                         ByVal Todtvalue As Date)
        ' PRR product summary: header distributor code 0 is part of the join condition, and lines
        ' are grouped by item, distributor name, selling price and MRP, with quantity, cost and
        ' net amount summed. An item returned at two MRPs or against two distributors therefore
        ' yields two rows.
        Sql = "select DmgEnt_Item_code,Dist_Name,Item_id,Item_Name,Sum(DmgEnt_qty)DmgEnt_qty,Sum(DmgEnt_cost)DmgEnt_cost,DmgEnt_Selling,DmgEnt_Mrp,"
        Sql += " sum(Dtl.DmgEnt_Net_Amt)DmgEnt_Net_Amt "
        Sql += " from tran_damage_head Head With (Nolock)"
        Sql += " Inner Join Tran_damage_dtl Dtl With (nolock) on Head.DmgEnt_No=Dtl.DmgEnt_No And Head.DmgEnt_Dist_Code=0 "
        Sql += " Inner Join Mast_Item With (nolock) on item_code=DmgEnt_ITem_code"
        ' The distributor is resolved per line: the line's own DmgEnt_dist_code when non-zero,
        ' otherwise the header's. As an inner join, it drops any line whose resolved code has no
        ' master row.
        Sql += " inner join Mast_Distributor With (nolock) on Dist_code=Case when Dtl.DmgEnt_dist_code=0 then Head.DmgEnt_dist_code else Dtl.DmgEnt_dist_code End"
        If FromDt_Value <> Todtvalue Then Sql += " where DmgEnt_Date between '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & Todtvalue.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'" _
        Else Sql += " where DmgEnt_Date = '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
        If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ") "
        Sql += Mod_WebService.Get_MCL_Filt("and", "Head.DmgEnt_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " Group by DmgEnt_Item_code,Dist_Name,Item_id,Item_Name,DmgEnt_Selling,DmgEnt_Mrp"
        ' Sorted by Item_Id descending; no date column is output, since rows are aggregated across
        ' the whole period.
        Sql += " Order By Item_Id desc"
        Return Sql
    End Function
    ''' <summary>
    ''' Registers PRR product summary columns; the item code carries True in the fourth position
    ''' like other key columns, and selling price and MRP have no Sum because they are grouping
    ''' values.
    ''' </summary>
    Public Sub Set_Report_PurcPRR_Itemwise_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("DmgEnt_Item_code", "ItemCode", 100, True)
        MyRep.Add("Dist_Name", "Dist Name", 250)
        MyRep.Add("Item_id", "Item Id", 120)
        MyRep.Add("Item_Name", "Item Name", 250)
        MyRep.Add("DmgEnt_qty", "PRR Qty", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("DmgEnt_cost", "PRR Cost", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("DmgEnt_Selling", "PRR Selling", 100, False, "#,##,##,###.00", , "R")
        MyRep.Add("DmgEnt_Mrp", "PRR Mrp", 100, False, "#,##,##,###.00", , "R")
        MyRep.Add("DmgEnt_Net_Amt", "PRR Amount", 100, False, "#,##,##,###.00", "Sum", "R")


        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    Public Function Get_Report_PurcPRR_Itemwise_ProdDtl_Query(ByVal TmpSqlTable As String, _
                                                         ByVal Drill_Down_Report_Book_Type As Integer, _
                                                         ByVal Default_Filter As String, _
                                                         ByVal Prop_Multiple_Company_Code As Integer, _
                                                         ByVal FromDt_Value As Date, _
                                                         ByVal Todtvalue As Date)
        ' PRR product detail: the same joins and filters as the product summary but without
        ' grouping, so each damage-entry line is one row, with user and counter taken from the
        ' header.
        Sql = "select Head.DmgEnt_No,DmgEnt_Ref_no,DmgEnt_Date,DmgEnt_Item_code,Dist_Name,Item_id,Item_Name,DmgEnt_qty,DmgEnt_cost,DmgEnt_Selling,DmgEnt_Mrp,"
        Sql += " Dtl.DmgEnt_Net_Amt,User_id,Ctr_code "
        Sql += " from tran_damage_head Head With (Nolock)"
        Sql += " Inner Join Tran_damage_dtl Dtl With (nolock) on Head.DmgEnt_No=Dtl.DmgEnt_No And Head.DmgEnt_Dist_Code=0 "
        Sql += " Inner Join Mast_Item With (nolock) on item_code=DmgEnt_ITem_code"
        Sql += " inner join Mast_Distributor With (nolock) on Dist_code=Case when Dtl.DmgEnt_dist_code=0 then Head.DmgEnt_dist_code else Dtl.DmgEnt_dist_code End"
        If FromDt_Value <> Todtvalue Then Sql += " where DmgEnt_Date between '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & Todtvalue.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'" _
        Else Sql += " where DmgEnt_Date = '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
        If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ") "
        Sql += Mod_WebService.Get_MCL_Filt("and", "Head.DmgEnt_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " Order By Item_Id desc"
        Return Sql
    End Function
    ''' <summary>
    ''' Registers PRR product detail columns in query order under the same aliases; entry number and
    ''' item code carry True in the fourth position.
    ''' </summary>
    Public Sub Set_Report_PurcPRR_Itemwise_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("DmgEnt_No", "PRRNO", , True)
        MyRep.Add("DmgEnt_Ref_no", "PRR No", 100)
        MyRep.Add("DmgEnt_Date", "PRR Date", 125, False, "dd/MM/yyyy", , "L", True)
        MyRep.Add("DmgEnt_Item_code", "ItemCode", 100, True)
        MyRep.Add("Dist_Name", "Dist Name", 250)
        MyRep.Add("Item_id", "Item Id", 120)
        MyRep.Add("Item_Name", "Item Name", 250)
        MyRep.Add("DmgEnt_qty", "PRR Qty", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("DmgEnt_cost", "PRR Cost", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("DmgEnt_Selling", "PRR Selling", 100, False, "#,##,##,###.00", , "R")
        MyRep.Add("DmgEnt_Mrp", "PRR Mrp", 100, False, "#,##,##,###.00", , "R")
        MyRep.Add("DmgEnt_Net_Amt", "PRR Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("User_id", "User", 100)
        MyRep.Add("Ctr_code", "Counter", 100)


        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    Public Function Get_Report_PurcPRR_Status_Query(ByVal TmpSqlTable As String, _
                                                         ByVal Drill_Down_Report_Book_Type As Integer, _
                                                         ByVal Default_Filter As String, _
                                                         ByVal Prop_Multiple_Company_Code As Integer, _
                                                         ByVal FromDt_Value As Date, _
                                                         ByVal Todtvalue As Date)
        ' PRR status listing: one row per line with a Status text, Returned when
        ' DmgEnt_Item_Status is 0 and Pending for any other value, including null, since a null
        ' comparison falls to the ELSE branch.
        Sql = "select Head.DmgEnt_No,DmgEnt_Ref_no,DmgEnt_Date,DmgEnt_Item_code,Dist_Name,Item_id,Item_Name,DmgEnt_qty,DmgEnt_cost,DmgEnt_Selling,DmgEnt_Mrp,"
        Sql += " Dtl.DmgEnt_Net_Amt,Case When DmgEnt_Item_Status=0 then 'Returned' Else 'Pending' End as Status "
        Sql += " from tran_damage_head Head With (Nolock)"
        Sql += " Inner Join Tran_damage_dtl Dtl With (nolock) on Head.DmgEnt_No=Dtl.DmgEnt_No And Head.DmgEnt_Dist_Code=0"
        Sql += " Inner Join Mast_Item With (nolock) on item_code=DmgEnt_ITem_code"
        Sql += " inner join Mast_Distributor With (nolock) on Dist_code=Case when Dtl.DmgEnt_dist_code=0 then Head.DmgEnt_dist_code else Dtl.DmgEnt_dist_code End"
        If FromDt_Value <> Todtvalue Then Sql += " where DmgEnt_Date between '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & Todtvalue.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'" _
        Else Sql += " where DmgEnt_Date = '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
        If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ") "
        Sql += Mod_WebService.Get_MCL_Filt("and", "Head.DmgEnt_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " Order By Item_Id desc"
        Return Sql
    End Function
    ''' <summary>
    ''' Registers the status report columns; Status is a plain text column keyed by the alias the
    ''' query gives the CASE result.
    ''' </summary>
    Public Sub Set_Report_PurcPRR_Status_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("DmgEnt_No", "PRRNO", , True)
        MyRep.Add("DmgEnt_Ref_no", "PRR No", 100)
        MyRep.Add("DmgEnt_Date", "PRR Date", 125, False, "dd/MM/yyyy", , "L", True)
        MyRep.Add("DmgEnt_Item_code", "ItemCode", 100, True)
        MyRep.Add("Dist_Name", "Dist Name", 250)
        MyRep.Add("Item_id", "Item Id", 120)
        MyRep.Add("Item_Name", "Item Name", 250)
        MyRep.Add("DmgEnt_qty", "PRR Qty", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("DmgEnt_cost", "PRR Cost", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("DmgEnt_Selling", "PRR Selling", 100, False, "#,##,##,###.00", , "R")
        MyRep.Add("DmgEnt_Mrp", "PRR Mrp", 100, False, "#,##,##,###.00", , "R")
        MyRep.Add("DmgEnt_Net_Amt", "PRR Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Status", "PRR Status", 100)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    Public Function Get_Report_PurcPRR_Detail_Query(ByVal TmpSqlTable As String, _
                                                         ByVal Drill_Down_Report_Book_Type As Integer, _
                                                         ByVal Default_Filter As String, _
                                                         ByVal Prop_Multiple_Company_Code As Integer, _
                                                         ByVal FromDt_Value As Date, _
                                                         ByVal Todtvalue As Date)
        ' Links each PRR line to the purchase returns it was carried into: Tran_Track_Transaction
        ' is matched on the line's entry and serial numbers, and its target number joins the
        ' purchase return header for Source_Type PRR. All joins are inner, so untracked lines are
        ' omitted, and a line tracked into two returns appears twice, with Ret_Qty taken from
        ' Target_Tran_Qty for each link.
        Sql = "select Head.DmgEnt_No,DmgEnt_Ref_no As Prr_No,Purret_Ref_no As Ret_No,DmgEnt_Date,PurRet_Date,DmgEnt_Item_code,Dist_Name,Item_id,Item_Name,DmgEnt_qty As Prr_Qty,Target_Tran_Qty as Ret_Qty,DmgEnt_cost,DmgEnt_Selling,DmgEnt_Mrp,"
        Sql += " Dtl.DmgEnt_Net_Amt "
        Sql += " From tran_damage_head Head With (Nolock)"
        ' Unlike the other PRR queries, no header distributor-code condition is applied here, so
        ' the CASE in the distributor join can fall back to a non-zero header code when the line's
        ' own code is 0.
        Sql += " Inner Join Tran_damage_dtl Dtl With (nolock) on Head.DmgEnt_No=Dtl.DmgEnt_No"
        Sql += " Inner Join Mast_Item With (nolock) on item_code=DmgEnt_ITem_code"
        Sql += " inner join Mast_Distributor With (nolock) on Dist_code=Case when Dtl.DmgEnt_dist_code=0 then Head.DmgEnt_dist_code else Dtl.DmgEnt_dist_code End"
        Sql += " inner join Tran_Track_Transaction with (nolock) on Source_Tran_No=Dtl.DmgEnt_No and Source_Tran_Sno=DmgEnt_SlNo"
        Sql += " inner join Tran_PurcRet_Head with (nolock) on PurRet_No=Target_Tran_No and Source_Type='PRR'"
        If FromDt_Value <> Todtvalue Then Sql += " where DmgEnt_Date between '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & Todtvalue.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'" _
        Else Sql += " where DmgEnt_Date = '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
        If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ") "
        Sql += Mod_WebService.Get_MCL_Filt("and", "Head.DmgEnt_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += " Order By Item_Id desc"
        Return Sql
    End Function
    ''' <summary>
    ''' Registers PRR-to-return detail columns; PRR Qty and Ret Qty are both summed, so their totals
    ''' set the quantity entered beside the quantity carried into returns across the shown rows.
    ''' </summary>
    Public Sub Set_Report_PurcPRR_Detail_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("DmgEnt_No", "PRRNO", , True)
        MyRep.Add("Prr_No", "PRR No", 100)
        MyRep.Add("Ret_No", "Return No", 100)
        MyRep.Add("DmgEnt_Date", "PRR Date", 125, False, "dd/MM/yyyy", , "L", True)
        MyRep.Add("PurRet_Date", "Ret Date", 125, False, "dd/MM/yyyy", , "L", True)
        MyRep.Add("DmgEnt_Item_code", "ItemCode", 100, True)
        MyRep.Add("Dist_Name", "Dist Name", 250)
        MyRep.Add("Item_id", "Item Id", 120)
        MyRep.Add("Item_Name", "Item Name", 250)
        MyRep.Add("Prr_Qty", "PRR Qty", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Ret_Qty", "Ret Qty", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("DmgEnt_cost", "PRR Cost", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("DmgEnt_Selling", "PRR Selling", 100, False, "#,##,##,###.00", , "R")
        MyRep.Add("DmgEnt_Mrp", "PRR Mrp", 100, False, "#,##,##,###.00", , "R")
        MyRep.Add("DmgEnt_Net_Amt", "PRR Amount", 100, False, "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
End Module
