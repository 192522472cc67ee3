' Builds the purchase-return report menu and the SQL behind it: the tree builders fill a TreeView
' with Summary and Detail branches, the generators copy filtered returns into a scratch table
' named after the till, and the query builders read that table back. A caller runs a
' Generate_Report generator first, takes the table name from its ByRef TmpSqlTable, then passes it
' to the matching Get_..._Query builder and registers grid columns with the matching
' Set_..._Columns routine. Every SQL builder writes into the shared Sql variable, overwriting
' whatever text the previous call left there. Each Set routine registers the aliases of its paired
' query under the same config and variant conditions, so both must change together.
Imports ZendeNo

Module Mod_Webservice_PurRn
    ''' <summary>
    ''' Adds a Summary branch with Monthly and Daily children and a Detail branch with one child to
    ''' Tv_RepBar, then, only when Json arrives non-empty, serialises the tree's top-level nodes
    ''' into Json and returns it. With Json empty the tree is still built and an empty string comes
    ''' back. On any exception the message text is returned through the same value in place of JSON.
    ''' </summary>
    Public Function Generate_Report_Nodes_PurcRn_Billwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            ' Parent nodes get a bold 10-point font and the grid selection colours; the children
            ' added later by key have no NodeFont of their own, so they draw with the tree's
            ' regular 9-point font set below.
            Dim TN As New TreeNode()    'Parent Node Summary
            With TN
                .Text = "Summary"
                .Name = "PurRnSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TN)         'Add Parent Node Summary in TreeView
            ' A fresh TreeNode is needed here: reusing the one just added would restyle the
            ' Summary node, and WinForms will not add a node that already belongs to a tree.
            TN = New TreeNode()             'Parent Node Detail

            'Parent Node Detail
            With TN
                .Text = "Detail"
                .Name = "PurRnDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TN)         'Add Parent Node Detail in TreeView

            With Tv_RepBar
                ' Nodes(key) finds each parent by the Name assigned above, and Add(key, text)
                ' makes the key the child's Name, which is what appears as the name field in the
                ' JSON.
                .Nodes("PurRnSum").Nodes.Add("PurRnMonSum", "Monthly Summary")       'Add Child Node for Parent
                .Nodes("PurRnSum").Nodes.Add("PurRnDailySum", "Daily Summary")       'Add Child Node for Parent
                .Nodes("PurRnDtl").Nodes.Add("PurRnDetail", "Receipt Note Detail")       'Add Child Node for Parent
                ' ExpandAll runs after the children exist, so both branches show opened with their
                ' children visible.
                .ExpandAll()                                                                'Expand All Node
                .Font = New Font("Verdana", 9, FontStyle.Regular)                           'TreeView Font
                .FullRowSelect = True
            End With

            Dim ResSTr As String = ""
            ' Json serves only as a request flag; whatever text it carries in is discarded and
            ' replaced by the serialised tree.
            If Json <> "" Then
                ' Every top-level node of Tv_RepBar is walked, including any it already held
                ' before this call, so nodes left over from an earlier build would appear in the
                ' JSON as well.
                For Each ParNode As TreeNode In Tv_RepBar.Nodes
                    ' The comma separator is written before every object except the first, which
                    ' is recognised by ResSTr still being empty.
                    If ResSTr <> "" Then ResSTr += ", "
                    ResSTr += "{"
                    ' Name and Text are written verbatim between quote marks, giving for example
                    ' {"name":"PurRnSum","text":"Summary" before the closing brace or the child
                    ' list.
                    ResSTr += """name"":" + """" + ParNode.Name + """" + "," + """text"":" + """" + ParNode.Text + """" + ""
                    ' GetNodeCount(False) counts only direct children; a parent without any gets
                    ' no child key at all rather than an empty array.
                    If ParNode.GetNodeCount(False) > 0 Then         'Added on 14/07/2022
                        ResSTr += ","
                        ResSTr += """child"":["
                        ' Get_TreeNode_Child returns the children as bare comma-separated objects,
                        ' so the square brackets around them are added here.
                        Dim ChildString As String = Get_TreeNode_Child(ParNode)
                        ResSTr += ChildString
                        ResSTr += "]"
                    End If
                    ResSTr += "}"
                Next
                ' For this tree the result is
                ' {"data":[{"name":"PurRnSum","text":"Summary","child":[{"name":"PurRnMonSum","text":"Monthly
                ' Summary"}, {"name":"PurRnDailySum","text":"Daily Summary"}]},
                ' {"name":"PurRnDtl","text":"Detail","child":[{"name":"PurRnDetail","text":"Receipt
                ' Note Detail"}]}]}.
                Json = "{""data"":[" + ResSTr + "]}"
            End If
            Return Json
        Catch ex As Exception
            ' Callers receive the exception message through the same return value that normally
            ' carries JSON or the empty string.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Same construction and JSON export as the bill-wise builder, but each branch gets a single
    ''' child: Product Summary under Summary and Product Detail under Detail. Returns Json when it
    ''' arrived non-empty, the empty string when it did not, and the exception message on failure.
    ''' </summary>
    Public Function Generate_Report_Nodes_PurcRn_Itemwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try

            Dim TN As New TreeNode()    'Parent Node Summary
            With TN
                .Text = "Summary"
                .Name = "PurRnProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TN)         'Add Parent Node Summary in TreeView
            TN = New TreeNode()             'Parent Node Detail

            'Parent Node Detail
            With TN
                .Text = "Detail"
                .Name = "PurRnProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TN)         'Add Parent Node Detail in TreeView

            With Tv_RepBar
                ' The child takes the same key PurRnProdSum as its parent; the lookup still
                ' reaches the parent because Tv_RepBar.Nodes searches only the top-level
                ' collection, while the JSON then carries that name at both levels.
                .Nodes("PurRnProdSum").Nodes.Add("PurRnProdSum", "Product Summary")       'Add Child Node for Parent
                .Nodes("PurRnProdDtl").Nodes.Add("PurRnProdDetail", "Product Detail")       'Add Child Node for Parent
                .ExpandAll()                                                                'Expand All Node
                .Font = New Font("Verdana", 9, FontStyle.Regular)                           'TreeView Font
                .FullRowSelect = True
            End With

            Dim ResSTr As String = ""
            ' JSON export runs exactly as in the bill-wise builder, producing two parent objects
            ' that each hold one child object.
            If Json <> "" Then
                For Each ParNode As TreeNode In Tv_RepBar.Nodes
                    If ResSTr <> "" Then ResSTr += ", "
                    ResSTr += "{"
                    ResSTr += """name"":" + """" + ParNode.Name + """" + "," + """text"":" + """" + ParNode.Text + """" + ""
                    If ParNode.GetNodeCount(False) > 0 Then         'Added on 14/07/2022
                        ResSTr += ","
                        ResSTr += """child"":["
                        Dim ChildString As String = Get_TreeNode_Child(ParNode)
                        ResSTr += ChildString
                        ResSTr += "]"
                    End If
                    ResSTr += "}"
                Next
                Json = "{""data"":[" + ResSTr + "]}"
            End If
            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Serialises the children of ParentNode depth-first: each child becomes a name and text
    ''' object, followed by its own children under a child key when it has any, so nesting of any
    ''' depth is reproduced. Objects are joined by a comma and space with no surrounding brackets,
    ''' which the caller adds; a node without children yields an empty string.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim ResSTr As String = ""
        For Each ChildNode As TreeNode In ParentNode.Nodes
            If ResSTr <> "" Then ResSTr += ", "
            ResSTr += "{"
            ResSTr += """name"":" + """" + ChildNode.Name + """" + "," + """text"":" + """" + ChildNode.Text + """" + ""
            ' Recursion stops at nodes with no direct children, so the depth of the output equals
            ' the depth of the tree.
            If ChildNode.GetNodeCount(False) > 0 Then
                ResSTr += ","
                ResSTr += """child"":["
                Dim ChildString As String = Get_TreeNode_Child(ChildNode)
                ResSTr += ChildString
                ResSTr += "]"
            End If
            ResSTr += "}"
        Next
        Return ResSTr
    End Function

#Region "PurchaseReturn"
    ''' <summary>
    ''' Rebuilds the bill-wise scratch table with one row per purchase-return header in the date
    ''' range, holding its amounts, a GST split, distributor details and sales-versus-return profit
    ''' figures. Returns an empty string on success or the exception message on failure. TmpSqlTable
    ''' is assigned before any SQL runs, so the caller holds the name even if the build throws.
    ''' </summary>
    Public Function Generate_Report_PurcRn_Billwise(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Report_Date As Integer, ByVal ChkCancel As Boolean)
        Try
            ' The name varies with Till_Name; for example a Till_Name of T1 yields
            ' TmpRep_T1_PurRn.
            TmpSqlTable = "TmpRep_" + Till_Name + "_PurRn"
            ' SELECT ... INTO fails when its target already exists, so any previous table of this
            ' name is dropped first; the sysobjects test limited to type U drops only a user table
            ' and does nothing when none exists.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." + TmpSqlTable + "') and [Type] = 'U') Drop table " + TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"
            Sql += " PurRn_No, PurRn_Ref_No, PurRn_Date"
            Sql += ", PurRn_Dist_Code, Dist_Id, Dist_Name,Dist_Payable_Name, Dist_Area_Name"
            Sql += ", PurRn_Doc_Dt, PurRn_Doc_no, PurRn_Doc_Amt"
            Sql += ", PurRn_Net_Amt, PurRn_Basic_Amt"
            Sql += ", PurRn_Item_Disc_Amt, PurRn_Item_Disc2_Amt, PurRn_Cash_Disc1_Perc, PurRn_Cash_Disc1_Amt"
            Sql += ", PurRn_Cash_Disc2_Perc, PurRn_Cash_Disc2_Amt"
            Sql += ", GST,SGST,CGST,IGST, PurRn_Freight_Amt"
            Sql += ", PurRn_Round_Off_Amt"
            ' Manual deduction and addition columns are copied only when their configured label is
            ' non-empty, so the scratch table's shape depends on the configuration at build time.
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                Sql += ", PurRn_Manual_Disc1_Amt"
            End If
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                Sql += ", PurRn_Manual_Disc2_Amt"
            End If
            ' This column is copied whatever the configuration, so the monthly, daily and detail
            ' queries can select it whenever their Ded3 label check passes.
            Sql += ", PurRn_Manual_Disc3_Amt"
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                Sql += ", PurRn_Manual_Add1_Amt"
            End If
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                Sql += ", PurRn_Manual_Add2_Amt"
            End If
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                Sql += ", PurRn_Manual_Add3_Amt"
            End If
            ' Taxable_Sales_Value and Taxable_PurRn_Value come from the per-return Dtl subquery
            ' below; Profit_Amt is their difference.
            Sql += ", Taxable_Sales_Value"
            Sql += ", Taxable_PurRn_Value"
            Sql += ", Taxable_Sales_Value - Taxable_PurRn_Value as Profit_Amt"
            ' ROI_Perc divides profit by the return value and Profit_Perc by the sales value, each
            ' times 100: sales 1200 against return 1000 give profit 200, ROI 20 and Profit 16.67.
            ' A zero divisor is replaced by 100, so the result equals the profit itself; sales 50
            ' against return 0 give ROI 50.
            Sql += ", ((Taxable_Sales_Value - Taxable_PurRn_Value) * 100) / case when Taxable_PurRn_Value = 0 then 100 else Taxable_PurRn_Value end as ROI_Perc"
            Sql += ", ((Taxable_Sales_Value - Taxable_PurRn_Value) * 100) / case when Taxable_Sales_Value = 0 then 100 else Taxable_Sales_Value end as Profit_Perc"
            Sql += ", User_Id, Ctr_Code"
            Sql += ", PurRn_Book_Type"
            ' SELECT INTO creates the scratch table with exactly the columns and aliases listed
            ' above, which is why the later queries can select them by these names.
            Sql += " into " + TmpSqlTable
            ' WITH (NOLOCK) reads without taking shared locks, so rows of transactions not yet
            ' committed can be included.
            Sql += " from tran_purcrn_head with (nolock)"
            ' Per return, GST is the total VAT; the head is joined back to reach the distributor's
            ' Dist_Purc_Type. Type 2 books all VAT as IGST with SGST and CGST at 0, any other type
            ' books SGST and CGST with IGST at 0. With no distributor row the type is NULL, both
            ' CASE tests are unknown, and SGST, CGST and IGST all become 0 while GST still holds
            ' the VAT.
            Sql += " inner join (Select Dtl.PurRn_No As PurcRnno,Sum(Dtl.PurRn_Vat_Amt) As GST, Case when Dist_Purc_Type<>2 then Sum(PurRn_Sgst_Amt) else 0 end As SGST,"
            Sql += " Case when Dist_Purc_Type<>2 then Sum(PurRn_cgst_Amt) else 0 end As CGST,case when Dist_Purc_type=2 then Sum(Dtl.PurRn_Vat_Amt) else 0 end IGST"
            Sql += " From tran_PurcRn_dtl Dtl"
            Sql += " Inner join tran_PurcRn_head Head on Head.PurRn_No=Dtl.PurRn_No"
            Sql += " left join Mast_Distributor On Dist_code=Purrn_Dist_Code"
            Sql += " Group by Dtl.PurRn_No,Dist_Purc_type) Dt on PurRn_No=PurcRnno"
            Sql += " Inner join ("
            ' Taxable_PurRn_Value sums net less VAT per line, and Taxable_Sales_Value prices
            ' received plus free quantity at the batch's taxable selling value. A line with net
            ' 590, VAT 90, 10 received, 2 free and selling value 50 adds 500 and 600.
            Sql += " Select PurRn_No as DtlPurRn_No, sum(PurRn_Net_Amt - PurRn_Vat_Amt) as Taxable_PurRn_Value, sum((PurRn_Recd_Qty + PurRn_Free_Qty) * BatchDtl_Sal_Taxable) as Taxable_Sales_Value"
            Sql += " from tran_purcrn_Dtl with (nolock) "
            ' Because these joins are inner, lines whose batch code has no mast_item_batch_dtl row
            ' are left out of both sums, and a return with no matching line at all drops out of
            ' the scratch table.
            Sql += " inner join (Select BatchDtl_Code, BatchDtl_Sal_Taxable from mast_item_batch_dtl with (nolock)) BatchDtl on BatchDtl_Code = PurRn_BatchDtl_Code"
            Sql += " group by PurRn_No"
            Sql += ") Dtl On DtlPurRn_No = PurRn_No"
            ' Distributor data is a left join, so a return whose distributor is missing still
            ' appears with null Dist_ columns; the inner join to Mast_Dist_Area inside it means a
            ' distributor without a matching area also comes back null.
            Sql += " left outer join ("
            Sql += " Select Dist_Code, Dist_Id, Dist_Name,Dist_Payable_Name, Dist_Area_Name from Mast_Distributor"
            Sql += " Inner join (Select Dist_Area_Code, Dist_Area_Name from Mast_Dist_Area) DT on Dist_Area_Code = Dist_Area"
            Sql += " ) Dist on Dist_Code = PurRn_Dist_Code"
            ' Dates are written as yyyyMMdd with the invariant culture, a form SQL Server reads
            ' the same under any language setting. Equal dates use an equality test; otherwise
            ' BETWEEN includes both end dates.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where PurRn_Date between '" & FromDt_Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "' and '" & ToDt_Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
            Else
                Sql += " where PurRn_Date = '" & FromDt_Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
            End If
            Sql += Get_MCL_Filt("and", "PurRn_Comp", Prop_Multiple_Company_Code, "", 0, False)
            ' ChkCancel picks the status kept: True selects returns with PurRn_Status 0, False
            ' those with PurRn_Status 1.
            If ChkCancel Then
                Sql += " and PurRn_Status = 0"
            Else
                Sql += " and PurRn_Status = 1"
            End If
            ' Default_Filter is wrapped in parentheses so that an OR inside it stays within this
            ' one condition instead of overriding the date and status tests.
            If Default_Filter <> "" Then
                Sql += " And (" & Default_Filter & ")"
            End If

            Con.Execute(Sql)

            ' The empty string marks success; any other return value is the message caught below.
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the item-wise scratch table with one row per return line, joining item, batch,
    ''' manufacturer, brand and category masters, and on HyperMarket or Apparel installs the variant
    ''' attributes chosen by the Var_ flags. Returns an empty string on success or the exception
    ''' message on failure, with TmpSqlTable set before any SQL runs.
    ''' </summary>
    Public Function Generate_Report_PurcRn_Itemwise(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Report_Date As Integer, ByVal ChkCancel As Boolean, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        Try
            ' The suffix differs from the bill-wise table, so a bill-wise and an item-wise scratch
            ' table for the same till can exist side by side.
            TmpSqlTable = "TmpRep_" + Till_Name + "_ProdPurRn"
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." + TmpSqlTable + "') and [Type] = 'U') Drop table " + TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select "
            Sql += " Dtl.PurRn_No"
            Sql += ", Head.PurRn_Date"
            Sql += ", Head.PurRn_Ref_No"
            Sql += ", Head.PurRn_Book_Type"
            Sql += ", Dtl.PurRn_Sno As PurRn_Sno"
            Sql += ", PurRn_Item_Code"
            ' On HyperMarket or Apparel installs Item_Id shows the variant id when a variant row
            ' matched and the plain item id otherwise; other installs never join the variant view,
            ' so Var_Id does not exist for them.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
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
            Sql += ", PurRn_Billed_Qty"
            Sql += ", PurRn_Recd_Qty"
            Sql += ", PurRn_Free_Qty"
            Sql += ", PurRn_Cost"
            Sql += ", PurRn_Taxable_Cost"
            Sql += ", PurRn_Basic_Amt"
            Sql += ", PurRn_Item_Disc_Perc"
            Sql += ", PurRn_Item_Disc_Amt"
            Sql += ", PurRn_Item_Disc2_Perc"
            Sql += ", PurRn_Item_Disc2_Amt"
            Sql += ", PurRn_Vat_Perc"
            Sql += ", Dtl.PurRn_Vat_Amt As GST"
            ' Same GST split as the bill-wise table, but per line: distributor type 2 gives IGST,
            ' any other type gives SGST and CGST, and a missing distributor leaves all three at 0
            ' while GST keeps the VAT.
            Sql += ", Case when Dist_Purc_Type<>2 then PurRn_Sgst_Amt else 0 end As SGST"
            Sql += ", Case when Dist_Purc_Type<>2 then PurRn_cgst_Amt else 0 end As CGST"
            Sql += ", case when Dist_Purc_type=2 then Dtl.PurRn_Vat_Amt else 0 end IGST"
            Sql += ", PurRn_Cash_Disc1_Amt"
            Sql += ", PurRn_Cash_Disc2_Amt"
            Sql += ", PurRn_Freight_Amt"
            Sql += ", PurRn_Net_Amt"
            Sql += ", PurRn_BatchDtl_Code"

            Sql += ", PurRn_Prev_BatchDtl_Code"
            Sql += ", BatchDtl_ROI"
            Sql += ", BatchDtl_Profit"
            Sql += ", Batch_Selling"
            Sql += ", Batch_Mrp"
            Sql += ", BatchDtl_NetCost"
            Sql += ", Batch_Cust_Off"
            Sql += ", Dist_code"
            ' Each variant column is copied only when its flag is set and wrapped in isnull, so
            ' lines without a variant get an empty string. The ProdDtl query and column builder
            ' must be given the same flags, since the scratch table holds only the columns chosen
            ' here.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then
                    Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                End If
                If Var_Style Then
                    Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                End If
                If Var_Design Then
                    Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                End If
                If Var_Colour Then
                    Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                End If
                If Var_Size Then
                    Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
                End If
                If Var_Gender Then
                    Sql += ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                End If
                If Var_Material Then
                    Sql += ", isnull(Var_Material_Name, '') as Var_Material_Name"
                End If
            End If
            Sql += " into " + TmpSqlTable
            ' Date, company and status filters sit inside the Head subquery, so the inner join on
            ' it keeps only lines of qualifying returns.
            Sql += " from tran_purcrn_dtl Dtl with (nolock)"
            Sql += " inner join ("
            Sql += " Select PurRn_No, PurRn_Date, PurRn_Ref_No, PurRn_Book_Type,PurRn_Dist_code from tran_purcrn_head with (nolock)"
            If FromDt_Value <> ToDt_Value Then
                Sql += " where PurRn_Date between '" & FromDt_Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "' and '" & ToDt_Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
            Else
                Sql += " where PurRn_Date = '" & FromDt_Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
            End If
            Sql += Get_MCL_Filt("and", "PurRn_Comp", Prop_Multiple_Company_Code, "", 0, False)
            If ChkCancel Then
                Sql += " and PurRn_Status = 0"
            Else
                Sql += " and PurRn_Status = 1"
            End If
            Sql += " ) Head on Head.PurRn_No = Dtl.PurRn_No"

            ' The distributor is a left join, so lines of returns without a distributor row stay
            ' in the table with a NULL Dist_code.
            Sql += " Left outer join(select Dist_code,Dist_area,Dist_Purc_Type From Mast_Distributor)Dist on Dist_code=PurRn_Dist_code "

            ' Item, batch detail and batch summary are inner joins, so a line whose item or batch
            ' codes have no master row is left out; manufacturer, brand and category joins are
            ' outer, leaving their names null when missing.
            Sql += " inner join (Select Item_Code, Item_ID, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter From Mast_Item with (nolock)) Item on Item_Code = PurRn_Item_Code"
            ' BatchDtl_NetCost adds the batch's purchase taxable value and its purchase tax: 100
            ' taxable with 18 tax gives 118.
            Sql += " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Pur_Taxable + BatchDtl_Pur_Tax_Amt as BatchDtl_NetCost, BatchDtl_ROI, BatchDtl_Profit from mast_item_batch_dtl with (nolock)) BatchDtl on BatchDtl_Code = PurRn_BatchDtl_Code"
            Sql += " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch with (nolock)) BatchSum on Batch_Code = BatchDtl_Batch_Code"
            Sql += " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from Mast_Mfr) Mfr on Mfr_Code = Item_Mfr"
            Sql += " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from mast_Brand) Brand on Brand_Code = Item_Brand"
            Sql += " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major) Major on Maj_Code = Item_Cat_Major"
            Sql += " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor) Minor on Min_Code = Item_Cat_Minor"
            Sql += " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter) Inter on Int_Code = Item_Cat_Inter"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' Variant attributes match on the batch summary code, tying each return line to
                ' the variant recorded for its batch.
                Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = BatchDtl_Batch_Code"
            End If
            ' Default_Filter becomes the outer query's only WHERE, applied after every join, so it
            ' can test any joined column such as Brand_Name or Maj_Name.
            If Default_Filter <> "" Then
                Sql += " where (" + Default_Filter + ")"
            End If
            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#Region "BillWise"
    ''' <summary>
    ''' Builds a query over the bill-wise scratch table returning one row per calendar month with
    ''' every amount summed; min(PurRn_Date) carries the earliest date of that month. Only the book
    ''' type narrows it, and a value of 0 or below includes all book types. The SQL is returned as
    ''' well as left in Sql.
    ''' </summary>
    Public Function Get_Report_PurcRn_BillWise_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer)
        Sql = "Select"
        Sql += " month(PurRn_Date) Month_PurRn_Date, year(PurRn_Date) Year_PurRn_Date, min(PurRn_Date) PurRn_Date, Sum(PurRn_Net_Amt) as PurRn_Net_Amt"
        Sql += ", Sum(PurRn_Basic_Amt) as PurRn_Basic_Amt, Sum(PurRn_Item_Disc_Amt) as PurRn_Item_Disc_Amt, Sum(PurRn_Item_Disc2_Amt) as PurRn_Item_Disc2_Amt, Sum(PurRn_Cash_Disc1_Amt) as PurRn_Cash_Disc1_Amt, Sum(PurRn_Cash_Disc2_Amt) as PurRn_Cash_Disc2_Amt, Sum(GST) as GST,Sum(SGST) as SGST,Sum(CGST) as CGST,Sum(IGST) as IGST"
        Sql += ", Sum(PurRn_Freight_Amt) as PurRn_Freight_Amt"
        ' Each manual sum is included under the same label check as its column in
        ' Set_Report_PurcRn_BillWise_MonSum_Columns; the scratch table has to hold the column, so
        ' the same label must also have been set when it was generated.
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Disc1_Amt) as PurRn_Manual_Disc1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Disc2_Amt) as PurRn_Manual_Disc2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Disc3_Amt) as PurRn_Manual_Disc3_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Add1_Amt) as PurRn_Manual_Add1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Add2_Amt) as PurRn_Manual_Add2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Add3_Amt) as PurRn_Manual_Add3_Amt"
        End If
        Sql += ", Sum(PurRn_Round_Off_Amt) as PurRn_Round_Off_Amt"
        Sql += " from " + TmpSqlTable
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where PurRn_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        ' Grouping by month and year together keeps the same month of different years apart; March
        ' of two years gives two rows, each dated by its own earliest day.
        Sql += " Group by month(PurRn_Date), year(PurRn_Date)"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the monthly grid columns by the aliases of
    ''' Get_Report_PurcRn_BillWise_MonSum_Query, with manual columns added under the same label
    ''' checks and captioned with the configured label itself. When Json arrives non-empty it is
    ''' replaced by MyRep.Export_Columns_2_Json.
    ''' </summary>
    Public Sub Set_Report_PurcRn_BillWise_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        With MyRep
            .Add("Month_PurRn_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            .Add("Year_PurRn_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' The MMMM yyyy format shows the earliest date of each month as its month name and
            ' year, while Month and Year above are registered with zero width.
            .Add("PurRn_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Net_Amt", "RN Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            .Add("PurRn_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Freight_Amt", "Freight Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                .Add("PurRn_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                .Add("PurRn_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                .Add("PurRn_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                .Add("PurRn_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                .Add("PurRn_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                .Add("PurRn_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            .Add("PurRn_Round_Off_Amt", "Round Off", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' Json again works as a flag: an empty value is left empty, anything else is
            ' overwritten with the column JSON.
            If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
        End With
    End Sub

    ''' <summary>
    ''' Builds a query over the bill-wise scratch table returning one row per PurRn_Date with all
    ''' amounts summed, optionally narrowed by a drill-down condition and a book type.
    ''' </summary>
    Public Function Get_Report_PurcRn_BillWise_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql += " PurRn_Date, Sum(PurRn_Net_Amt) as PurRn_Net_Amt"
        Sql += ", Sum(PurRn_Basic_Amt) as PurRn_Basic_Amt, Sum(PurRn_Item_Disc_Amt) as PurRn_Item_Disc_Amt, Sum(PurRn_Item_Disc2_Amt) as PurRn_Item_Disc2_Amt, Sum(PurRn_Cash_Disc1_Amt) as PurRn_Cash_Disc1_Amt, Sum(PurRn_Cash_Disc2_Amt) as PurRn_Cash_Disc2_Amt, Sum(GST) as GST,Sum(SGST) as SGST,Sum(CGST) as CGST,Sum(IGST) as IGST"
        Sql += ", Sum(PurRn_Freight_Amt) as PurRn_Freight_Amt"
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Disc1_Amt) as PurRn_Manual_Disc1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Disc2_Amt) as PurRn_Manual_Disc2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Disc3_Amt) as PurRn_Manual_Disc3_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Add1_Amt) as PurRn_Manual_Add1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Add2_Amt) as PurRn_Manual_Add2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            Sql += ", Sum(PurRn_Manual_Add3_Amt) as PurRn_Manual_Add3_Amt"
        End If
        Sql += ", Sum(PurRn_Round_Off_Amt) as PurRn_Round_Off_Amt"
        Sql += " from " + TmpSqlTable
        ' The drill-down text goes in first with where, and the book type then joins with where or
        ' and. An empty query with book type 3 gives ' where  PurRn_Book_Type = 3'; a query Q with
        ' book type 3 gives ' where Q and  PurRn_Book_Type = 3'; a book type of 0 or below adds
        ' nothing.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql += " where "
            Else
                Sql += " and "
            End If
            Sql += " PurRn_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        ' Grouping by the whole PurRn_Date value gives one row for each distinct stored date
        ' value.
        Sql += " Group by PurRn_Date"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the daily grid columns by the aliases of
    ''' Get_Report_PurcRn_BillWise_DailySum_Query, with the same manual-column label checks. A
    ''' non-empty Json is replaced by the exported column JSON.
    ''' </summary>
    Public Sub Set_Report_PurcRn_BillWise_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        With MyRep
            .Add("PurRn_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Net_Amt", "RN Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            .Add("PurRn_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Freight_Amt", "Freight Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                .Add("PurRn_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                .Add("PurRn_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                .Add("PurRn_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                .Add("PurRn_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                .Add("PurRn_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                .Add("PurRn_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            .Add("PurRn_Round_Off_Amt", "Round Off", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
        End With
    End Sub

    ''' <summary>
    ''' Builds a query returning the per-return rows of the bill-wise scratch table with no
    ''' grouping, narrowed by the same drill-down and book-type chaining as the daily query.
    ''' </summary>
    Public Function Get_Report_PurcRn_BillWise_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select"
        Sql += " PurRn_No, PurRn_Ref_No, PurRn_Date"
        Sql += ", PurRn_Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name"
        Sql += ", PurRn_Doc_Dt, PurRn_Doc_no, PurRn_Doc_Amt"
        Sql += ", PurRn_Net_Amt, PurRn_Basic_Amt"
        Sql += ", PurRn_Net_Amt, PurRn_Basic_Amt"
        Sql += ", PurRn_Item_Disc_Amt, PurRn_Item_Disc2_Amt, PurRn_Cash_Disc1_Perc, PurRn_Cash_Disc1_Amt"
        Sql += ", PurRn_Cash_Disc2_Perc, PurRn_Cash_Disc2_Amt"
        Sql += ", GST,SGST,CGST,IGST, PurRn_Freight_Amt"
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            Sql += ", PurRn_Manual_Disc1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            Sql += ", PurRn_Manual_Disc2_Amt"
        End If
        ' As in the other bill-wise queries, each manual column is selected only when its label is
        ' configured, matching the checks in Set_Report_PurcRn_BillWise_Dtl_Columns.
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            Sql += ", PurRn_Manual_Disc3_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            Sql += ", PurRn_Manual_Add1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            Sql += ", PurRn_Manual_Add2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            Sql += ", PurRn_Manual_Add3_Amt"
        End If
        Sql += ", PurRn_Round_Off_Amt"
        Sql += ", Taxable_Sales_Value"
        ' Profit_Amt, Profit_Perc and ROI_Perc are the values computed per return when the scratch
        ' table was built; filtering here does not recompute them.
        Sql += ", Profit_Amt"
        Sql += ", Profit_Perc"
        Sql += ", ROI_Perc"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from " + TmpSqlTable
        ' Same where-then-and chaining as the daily query: the drill-down text comes first, the
        ' book type follows when above 0.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql += " where "
            Else
                Sql += " and "
            End If
            Sql += " PurRn_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the detail grid columns for Get_Report_PurcRn_BillWise_Dtl_Query. PurRn_No and
    ''' PurRn_Dist_Code are registered with zero width at the start and end, while distributor id,
    ''' name and area are shown.
    ''' </summary>
    Public Sub Set_Report_PurcRn_BillWise_Dtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        With MyRep
            .Add("PurRn_No", "Purchase Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Ref_No", "Rn No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
            .Add("Dist_Id", "Dist Id", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("Dist_Area_Name", "Dist Area", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            .Add("PurRn_Doc_Dt", "Doc Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Doc_no", "Doc No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Doc_Amt", "Doc Amount", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

            .Add("PurRn_Net_Amt", "Rn Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' The discount percentages take the #0.00 format and no Sum aggregate, unlike the
            ' amounts around them.
            .Add("PurRn_Cash_Disc1_Perc", "Cash1 Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc2_Perc", "Cash2 Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Freight_Amt", "Freight Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
                .Add("PurRn_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
                .Add("PurRn_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
                .Add("PurRn_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
                .Add("PurRn_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
                .Add("PurRn_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
                .Add("PurRn_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If
            .Add("PurRn_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            ' The ROI and profit percentages carry no Sum aggregate; adding per-return percentages
            ' would not give an overall percentage, whereas the sales value and profit amount are
            ' summed.
            .Add("Taxable_Sales_Value", "SalesAmt WO-Tax", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("ROI_Perc", "R.O.I %", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("Profit_Perc", "Profit %", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Dist_Code", "Dist_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            ' A non-empty Json is replaced by the exported column JSON; an empty one is left
            ' empty.
            If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
        End With
    End Sub
#End Region

#Region "ItemWise"
    ''' <summary>
    ''' Builds a query summing quantities and amounts per item from the item-wise scratch table.
    ''' Grouping by Item_Id as well as the item code means that on HyperMarket or Apparel installs,
    ''' where Item_Id can hold a variant id, each variant of one item gets its own row.
    ''' </summary>
    Public Function Get_Report_PurcRn_ItemWise_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select "
        Sql += " PurRn_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(PurRn_Recd_Qty) as PurRn_Recd_Qty"
        Sql += ", Sum(PurRn_Free_Qty) as PurRn_Free_Qty"
        Sql += ", Sum(PurRn_Net_Amt) as PurRn_Net_Amt"
        Sql += ", Sum(PurRn_Basic_Amt) as PurRn_Basic_Amt"
        Sql += ", Sum(PurRn_Item_Disc_Amt) as PurRn_Item_Disc_Amt"
        Sql += ", Sum(PurRn_Item_Disc2_Amt) as PurRn_Item_Disc2_Amt"
        Sql += ", Sum(PurRn_Cash_Disc1_Amt) as PurRn_Cash_Disc1_Amt"
        Sql += ", Sum(PurRn_Cash_Disc2_Amt) as PurRn_Cash_Disc2_Amt"
        Sql += ", Sum(GST) as GST,Sum(SGST) as SGST,Sum(CGST) As CGST,Sum(IGST) as IGST"
        Sql += ", Sum(PurRn_Freight_Amt) as PurRn_Freight_Amt"
        Sql += " from " + TmpSqlTable
        ' Sql_Where is reset here and acts as the connector for the next clause, starting as where
        ' and becoming and once a clause is written. An empty drill-down query, book type 2 and
        ' Def_Filter F give ' where  PurRn_Book_Type = 2 and F'; with only F the tail is ' where
        ' F'.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " PurRn_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        ' Def_Filter is appended after the connector exactly as given, without parentheses.
        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If
        Sql += " Group by "
        Sql += " PurRn_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the product summary columns under the aliases of
    ''' Get_Report_PurcRn_ItemWise_ProdSum_Query; PurRn_Item_Code is registered with zero width. A
    ''' non-empty Json is replaced by the exported column JSON.
    ''' </summary>
    Public Sub Set_Report_PurcRn_ItemWise_ProdSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        With MyRep

            .Add("PurRn_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' The quantity columns have no format string, unlike the amount columns, which use the
            ' grouped two-decimal pattern.
            .Add("PurRn_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Freight_Amt", "Freight Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
        End With
    End Sub

    ''' <summary>
    ''' Builds a query returning every line of the item-wise scratch table without grouping, using
    ''' the same where and and chaining as the product summary. Variant columns are selected only on
    ''' HyperMarket or Apparel installs and only for the flags set.
    ''' </summary>
    Public Function Get_Report_PurcRn_ItemWise_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)

        Sql = "Select "
        Sql += " PurRn_No"
        Sql += ", PurRn_Date"
        Sql += ", PurRn_Ref_No"
        Sql += ", PurRn_Sno"
        Sql += ", PurRn_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' The Is_Var_ flags must match those the scratch table was generated with; selecting a
        ' variant column the table was built without makes the query fail.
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
        Sql += ", PurRn_Billed_Qty"
        Sql += ", PurRn_Recd_Qty"
        Sql += ", PurRn_Free_Qty"
        Sql += ", PurRn_Cost"
        Sql += ", Batch_Selling"
        Sql += ", Batch_Mrp"
        Sql += ", PurRn_Taxable_Cost"
        Sql += ", PurRn_Net_Amt"
        Sql += ", PurRn_Basic_Amt"
        Sql += ", PurRn_Item_Disc_Perc"
        Sql += ", PurRn_Item_Disc_Amt"
        Sql += ", PurRn_Item_Disc2_Perc"
        Sql += ", PurRn_Item_Disc2_Amt"
        Sql += ", PurRn_Cash_Disc1_Amt"
        Sql += ", PurRn_Cash_Disc2_Amt"
        Sql += ", PurRn_Vat_Perc"
        Sql += ", GST,SGST,CGST,IGST"
        Sql += ", PurRn_Freight_Amt"
        Sql += ", Batch_Cust_Off"
        Sql += " from " + TmpSqlTable
        ' Sql_Where is reset and tracks whether the next clause needs where or and, exactly as in
        ' the product summary query.
        Sql_Where = " where "
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " PurRn_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Def_Filter <> "" Then
            Sql += Sql_Where & Def_Filter
        End If
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the product detail columns for Get_Report_PurcRn_ItemWise_ProdDtl_Query, adding
    ''' each variant column under the same install-type and flag conditions as the query. PurRn_No
    ''' and PurRn_Item_Code are registered with zero width.
    ''' </summary>
    Public Sub Set_Report_PurcRn_ItemWise_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)
        With MyRep

            .Add("PurRn_No", "PurRn_No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Date", "Rn Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Ref_No", "Rn No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            .Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' These conditions mirror the query builder's, so every variant column registered here
            ' is one the query selects.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand Then
                    .Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
                If Is_Var_Style Then
                    .Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
                If Is_Var_Design Then
                    .Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
                If Is_Var_Colour Then
                    .Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
                If Is_Var_Size Then
                    .Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
                If Is_Var_Gender Then
                    .Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
                If Is_Var_Material Then
                    .Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                End If
            End If
            .Add("PurRn_Recd_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' Cost uses four decimals, while selling price and MRP use the two-decimal grouped
            ' pattern; none of the three is summed.
            .Add("PurRn_Cost", "Cost", 80, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("Batch_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("Batch_Mrp", "MRP", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc_Perc", "Item Disc %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc2_Perc", "Scheme Disc %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Vat_Perc", "GST %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            .Add("PurRn_Freight_Amt", "Freight Amt", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            ' Batch_Cust_Off is registered with no format or aggregate, right-aligned at width
            ' 150.
            .Add("Batch_Cust_Off", "Cust Offer", 150, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
            ' As elsewhere, a non-empty Json is replaced by the exported column JSON and an empty
            ' one is left empty.
            If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
        End With
    End Sub
#End Region

#End Region
End Module
