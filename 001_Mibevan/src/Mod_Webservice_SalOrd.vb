' Builds the sales-order report screens: the menu tree, the temporary SQL tables the reports read
' from, the SELECT text for each report view and the grid columns for each view. The two
' Generate_Report_Nodes functions fill a TreeView with Summary and Detail groups and can also
' return that tree as JSON. Generate_Report_SalesOrd_Billwise and Generate_Report_SalOrd_ItemWise
' drop and rebuild a temp table for a date range and pass its name back through the ByRef
' TmpSqlTable. The Get_..._Query functions must then run against that table name, and each
' matching Set_..._Columns must register column names equal to that query's aliases. All the SQL
' builders share and overwrite the module-level Sql text, and run it on the shared Con.
Imports ZendeNo

Module Mod_Webservice_SalOrd
    ''' <summary>
    ''' Adds two bold root nodes, Summary and Detail, keyed "SoSum" and "SoDtl", then hangs the
    ''' report choices under them by key. It returns JSON only when the caller passes a non-empty
    ''' Json. The incoming text is only a request flag and is replaced entirely. An empty Json comes
    ''' back unchanged as "", and any exception returns its message instead.
    ''' </summary>
    Public Function Generate_Report_Nodes_SalOrd_Billwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim tn As New TreeNode()
            With tn
                .Text = "Summary"
                .Name = "SoSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                ' Root nodes take the selection colours so the group headers stand out from the
                ' report entries beneath them.
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' The Name must be set before Add, because the lookups below find these roots by that
            ' key.
            Tv_RepBar.Nodes.Add(tn)
            tn = New System.Windows.Forms.TreeNode()
            With tn
                .Text = "Detail"
                .Name = "SoDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(tn)

            With Tv_RepBar
                ' Nodes.Item(key) searches only the root collection, so these lookups rely on the
                ' two roots added just above. Add(key, text) sets both Name and Text of each
                ' child, and the JSON later reports both.
                .Nodes.Item("SoSum").Nodes.Add("SoMonSum", "Monthly Summary")
                .Nodes.Item("SoSum").Nodes.Add("SoDailySum", "Daily Summary")
                .Nodes.Item("SoDtl").Nodes.Add("SoDetail", "Bill wise Sales Order Detail")
                .Nodes.Item("SoDtl").Nodes.Add("SoPendingDtl", "Pending SO Detail")

                ' The tree-wide font is set after the roots got their own NodeFont, so roots stay
                ' at 10pt bold while children use 9pt regular.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim tagarr As String = ""
            ' A non-empty Json means the caller wants the structure serialised, typically for a
            ' web client rather than only the WinForms tree.
            If Json <> "" Then
                ' Every root in Tv_RepBar is serialised, including any already in the tree before
                ' this call. The tn variable is reused as the loop variable.
                For Each tn In Tv_RepBar.Nodes
                    Dim Child_Json As String
                    ' The ", " separator goes only before the second and later objects, so the
                    ' array never starts with a comma.
                    If tagarr <> "" Then tagarr = tagarr & ", "
                    tagarr = tagarr & "{"
                    ' Name and Text are placed verbatim between quotes to form the "name" and
                    ' "text" properties.
                    tagarr = tagarr & """name"":""" & tn.Name & """,""text"":""" & tn.Text & """"
                    ' GetNodeCount(False) counts direct children only, and Get_TreeNode_Child
                    ' recurses for deeper levels. A root with no children is emitted without a
                    ' "child" property at all, not with an empty array.
                    If tn.GetNodeCount(False) > 0 Then
                        tagarr = tagarr & ","
                        tagarr = tagarr & """child"":["
                        Child_Json = Get_TreeNode_Child(tn)
                        tagarr = tagarr & Child_Json
                        tagarr = tagarr & "]"
                    End If
                    tagarr = tagarr & "}"
                Next
                ' Worked result for this tree:
                ' {"data":[{"name":"SoSum","text":"Summary","child":[{"name":"SoMonSum","text":"Monthly
                ' Summary"}, {"name":"SoDailySum","text":"Daily Summary"}]},
                ' {"name":"SoDtl",...}]}.
                Json = "{""data"":[" & tagarr & "]}"
            End If
            Return Json
        Catch ex As Exception
            ' Nodes added before the failure stay in the tree, and the caller receives the error
            ' text through the same return value as the JSON.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Same construction and JSON output as the bill-wise menu, but with roots "SoProdSum" and
    ''' "SoProdDtl" and one report child under each.
    ''' </summary>
    Public Function Generate_Report_Nodes_SalOrd_Itemwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim tn As New TreeNode()
            With tn
                .Text = "Summary"
                .Name = "SoProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(tn)
            tn = New System.Windows.Forms.TreeNode()
            With tn
                .Text = "Detail"
                .Name = "SoProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(tn)

            tn = New System.Windows.Forms.TreeNode()

            With Tv_RepBar
                ' The child's key equals its parent's key "SoProdSum". Code that dispatches on
                ' node Name alone therefore cannot tell the group header from the report entry,
                ' and the JSON shows the same name at both levels.
                .Nodes.Item("SoProdSum").Nodes.Add("SoProdSum", "Product Summary")

                .Nodes.Item("SoProdDtl").Nodes.Add("SoProdDetail", "Product Detail")

                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim tagarr As String = ""
            If Json <> "" Then
                ' Serialisation follows exactly the bill-wise version, including the rules for
                ' separators and the "child" property.
                For Each tn In Tv_RepBar.Nodes
                    Dim Child_Json As String
                    If tagarr <> "" Then tagarr = tagarr & ", "
                    tagarr = tagarr & "{"
                    tagarr = tagarr & """name"":""" & tn.Name & """,""text"":""" & tn.Text & """"
                    If tn.GetNodeCount(False) > 0 Then
                        tagarr = tagarr & ","
                        tagarr = tagarr & """child"":["
                        Child_Json = Get_TreeNode_Child(tn)
                        tagarr = tagarr & Child_Json
                        tagarr = tagarr & "]"
                    End If
                    tagarr = tagarr & "}"
                Next
                Json = "{""data"":[" & tagarr & "]}"
            End If
            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Recursive helper that returns the comma-separated JSON objects for all direct children of
    ''' ParentNode, without the surrounding brackets. The callers add the "[" and "]". Each child
    ''' with its own children recurses once, so the recursion depth equals the tree depth. An empty
    ''' collection yields "", but the callers only invoke this when the count is positive.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim tagarr As String = ""
        For Each tn As TreeNode In ParentNode.Nodes
            Dim Child_Json As String
            If tagarr <> "" Then tagarr = tagarr & ", "
            tagarr = tagarr & "{"
            tagarr = tagarr & """name"":""" & tn.Name & """,""text"":""" & tn.Text & """"
            If tn.GetNodeCount(False) > 0 Then
                tagarr = tagarr & ","
                tagarr = tagarr & """child"":["
                Child_Json = Get_TreeNode_Child(tn)
                tagarr = tagarr & Child_Json
                tagarr = tagarr & "]"
            End If
            tagarr = tagarr & "}"
        Next
        Return tagarr
    End Function

    ''' <summary>
    ''' Rebuilds one temp table with one row per sales-order header in the date range, with tax
    ''' totals, customer details and a conversion status. When TmpSqlTable is empty, a name built
    ''' from Till_Name is chosen and written back through ByRef, so the caller can hand the same
    ''' name to the query getters. It returns "" on success or the exception message on failure.
    ''' </summary>
    Public Function Generate_Report_SalesOrd_Billwise(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date _
    , ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Profit_Query As String)

        Try
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_BillSalOrd"
            ' SELECT ... INTO fails if the target table already exists, so any user table (type
            ' 'U') of that name in dbo is dropped first. This makes the report repeatable for the
            ' same till.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and " & " [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)
            Sql = "Select salOrd_No, SalOrd_Ref_No, SalOrd_Date, SalOrd_Cust_Code,"
            Sql = Sql & " isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name, "
            Sql = Sql & " SalOrd_Item_Disc_Amt,  SalOrd_Cash_Disc1_Perc, SalOrd_Cash_Disc1_Amt, GST,SGST,CGST,IGST, SalOrd_Round_Off_Amt,  "
            Sql = Sql & " SalOrd_Net_Amt,Salord_Advance_Amt, SalOrd_Total_Qty, SalOrd_Time,User_Id, Ctr_Code, "
            Sql = Sql & " Isnull(Cust_Address_1,'') Cust_Address_1, Isnull(Cust_Address_2,'') Cust_Address_2, Isnull(Cust_Address_3,'')Cust_Address_3,  "
            Sql = Sql & " Isnull(Cust_Place,'') Cust_Place, Isnull(Cust_Mobile,'') Cust_Mobile,"
            ' Status is 'Converted' when at least one Tran_Track_Transaction row of Source_Type
            ' 'SALOrd' names this order as its source, otherwise 'Pending'. For example, no
            ' tracking rows gives a count of 0 and so 'Pending'.
            ' Get_Report_SalOrd_BillWise_PendDtl_Query filters on this exact text.
            Sql = Sql & " (Select Case when Count(Source_Tran_No)>0 then 'Converted' Else 'Pending' End  From Tran_Track_Transaction Where Source_Tran_No=SalOrd_No and Source_Type='SALOrd') Status"
            Sql = Sql & " into " & TmpSqlTable
            Sql = Sql & " From tran_SalesOrd_head with (nolock)"
            ' The derived table Ord collapses the detail lines to one tax row per order. GST is
            ' always the sum of SalOrd_Vat_Amt. When Cust_Sales_Type is 2, the whole VAT is
            ' reported as IGST with SGST and CGST at 0. For any other type, including a missing
            ' customer (null read as 0), SGST and CGST are summed from their own columns and IGST
            ' is 0. Example: lines with VAT 18 and 12 for a type-2 customer give GST 30 and IGST
            ' 30.
            Sql = Sql & " Inner join (select  Head.SalOrd_No as Ordno, Sum(Dtl.SalOrd_Vat_Amt) As GST, Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(SalOrd_Sgst_Amt) else 0 end As SGST,"
            Sql = Sql & "  Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(SalOrd_cgst_Amt) else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Sum(Dtl.SalOrd_Vat_Amt) else 0 end IGST From Tran_SalesOrd_Dtl Dtl with (nolock)"
            Sql = Sql & " inner join Tran_SalesOrd_Head Head with (nolock) on Head.SalOrd_No = Dtl.SalOrd_No left Outer join Mast_customer On Cust_code=salOrd_Cust_Code "
            ' Ord applies the same inclusive BETWEEN date range as the outer query, so only orders
            ' in range are aggregated. The Mast_calc_config columns used in the GROUP BY come from
            ' this left join on Calc_No 4.
            Sql = Sql & " left outer join Mast_calc_config with (nolock) on calc_formula_no = SalOrd_formula_id and Calc_No = 4 where SalOrd_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Sql = Sql & " group by Head.SalOrd_No, Head.SalOrd_Ref_No, Head.SalOrd_Date,  Calc_formula, Calc_PartOfRate, Cust_Sales_Type )Ord"
            ' The inner join drops headers that have no detail lines, because Ord only produces
            ' rows for orders that have details.
            Sql = Sql & " On OrdNo=SAlOrd_No"
            ' A left join keeps orders whose customer code is not in Mast_customer, and the isnull
            ' wrappers above turn their customer fields into empty strings.
            Sql = Sql & " Left outer join Mast_customer with(nolock) on Cust_code=SalOrd_Cust_Code"


            ' Equal from and to dates use an equality test, and different dates use an inclusive
            ' BETWEEN. Both date texts come from Sql_Date_Text.
            If FromDt_Value <> ToDt_Value Then
                Sql = Sql & " where SalOrd_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql = Sql & " Where SalOrd_Date='" & Sql_Date_Text(FromDt_Value) & "'    "
            End If

            ' Whatever text Get_MCL_Filt returns is appended directly after the date condition,
            ' with "and" as the connector, for the company column SalOrd_Comp.
            Sql = Sql & Get_MCL_Filt("and", "SalOrd_Comp", Prop_Multiple_Company_Code)
            Con.Execute(Sql)

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds a temp table with one row per sales-order detail line, adding item, customer, tax
    ''' split and optional variant attributes. The default name ends in _ProdSalOrd and is written
    ''' back through ByRef. The seven Var_ flags passed here must match those later given to the
    ''' ProdDtl query and column setters. Otherwise those statements name columns this table lacks.
    ''' </summary>
    Public Function Generate_Report_SalOrd_ItemWise(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date _
    , ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Profit_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean _
    , ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)

        Try
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_ProdSalOrd"
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and " & " [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select Head.SalOrd_No, SalOrd_Ref_No, SalOrd_Date,Item_Code,Item_id,Item_Name,"
            ' The line amount is selected twice, once renamed Net_Amt and once under its own name.
            ' The product queries read the Net_Amt copy.
            Sql = Sql & " SalOrd_Selling,SalOrd_Mrp,SalOrd_Basic_Amt,SalOrd_Qty,Dtl.SalOrd_Net_Amt as Net_Amt,SalOrd_Item_Disc_Perc,"
            Sql = Sql & " Dtl.SalOrd_Item_Disc_Amt, Dtl.SalOrd_Cash_Disc1_Amt,SalOrd_Vat_Perc,GST,SGST,CGST,IGST, "
            Sql = Sql & " Dtl.SalOrd_Net_Amt, SalOrd_Cust_Code, "
            Sql = Sql & " isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name,User_Id, Ctr_Code"
            ' Variant columns are added only for the HyperMarket and Apparel business types, and
            ' only for the flags that are set. The same condition gates the Var join below, so
            ' these columns always have a source.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand = True Then Sql = Sql + ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                If Var_Style = True Then Sql = Sql + ", isnull(Var_Style_Name, '') as Var_Style_Name"
                If Var_Design = True Then Sql = Sql + ", isnull(Var_Design_Code, '') as Var_Design_Code"
                If Var_Colour = True Then Sql = Sql + ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                If Var_Size = True Then Sql = Sql + ", isnull(Var_Size_Name, '') as Var_Size_Name"
                If Var_Gender = True Then Sql = Sql + ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                If Var_Material = True Then Sql = Sql + ", isnull(Var_Material_Name, '') as Var_Material_Name"
            End If
            Sql = Sql & " Into " & TmpSqlTable
            Sql = Sql & " from Tran_salesOrd_Dtl Dtl with (nolock)  "
            ' Dt gives each detail line its tax split, using the same rule as the bill-wise table
            ' but per line rather than summed. Type 2 puts the VAT into IGST, and any other type
            ' uses the SGST and CGST amounts. Dt has no date filter of its own, and the outer
            ' WHERE restricts the rows.
            Sql = Sql & " Inner join (select  Dtl.SalOrd_No as salOrdno, SalOrd_ITem_code code,Dtl.SalOrd_Vat_Amt As GST, Case when Isnull(Cust_Sales_Type,0)<>2 then SalOrd_Sgst_Amt else 0 end As SGST,"
            Sql = Sql & "   Case when Isnull(Cust_Sales_Type,0)<>2 then SalOrd_cgst_Amt else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Dtl.SalOrd_Vat_Amt"
            Sql = Sql & " else 0 end IGST From Tran_SalesOrd_Dtl Dtl with (nolock) inner join Tran_SalesOrd_Head Head with (nolock) on Head.SalOrd_No = Dtl.SalOrd_No "
            Sql = Sql & " left join Mast_customer On Cust_code=salOrd_Cust_Code"
            ' Dt is joined back on order number, item code and VAT amount, with null VAT treated
            ' as 0 on both sides. This lets two lines of the same item with different VAT each
            ' pick up their own tax split.
            Sql = Sql & " Group by Dtl.SalOrd_No,cust_Sales_type,SalOrd_ITem_code,Dtl.SalOrd_Vat_Amt,SalOrd_Sgst_Amt,SalOrd_cgst_Amt) Dt on Dt.SalOrdno=SalOrd_No And code=SalOrd_Item_Code And Isnull(Dt.GST,0)=Isnull(Dtl.SalOrd_Vat_Amt,0)"
            ' Head is re-read as a narrow derived table. It supplies User_Id, Ctr_Code and
            ' SalOrd_Comp, which the company filter addresses as Head.SalOrd_Comp.
            Sql = Sql & " Inner Join (Select SalOrd_No,SalOrd_Cust_code,User_id,Ctr_code,SalOrd_Date,SalOrd_Ref_No,SalOrd_Comp"
            Sql = Sql & " From Tran_SalesOrd_Head With (Nolock)) Head on Head.SalOrd_No=Dtl.SalOrd_No"
            ' This is an inner join, so detail lines whose item code has no Mast_Item row are left
            ' out of the report.
            Sql = Sql & " Inner Join (Select Item_Code,Item_Id,Item_Name From Mast_Item with (nolock)) Item on Item_code=SalOrd_Item_code"
            Sql = Sql & " Left Outer Join (Select Cust_id,Cust_Name,Cust_Code From Mast_Customer With (Nolock)) Cust On Cust_code=SalOrd_Cust_code"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' Variant names are aliased with a Var_ prefix to match the column names used by
                ' the ProdDtl query and column setters. They are matched through the line's batch
                ' code, and Vw_Item_Variant_Dist is then joined on the variant code.
                Sql = Sql + " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name," & _
                      " Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code" & _
                      " from View_item_variant_Dtl) Var on Var_BatchSum_Code = SalOrd_Batch_Code"
                Sql = Sql + " Left outer join Vw_Item_Variant_Dist on Batch_Variant_Code = Var_Code"
            End If

            If FromDt_Value <> ToDt_Value Then
                Sql = Sql & " where SalOrd_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql = Sql & " Where SalOrd_Date='" & Sql_Date_Text(FromDt_Value) & "'"
            End If

            ' The company filter targets Head.SalOrd_Comp explicitly, because SalOrd_Comp is
            ' otherwise reachable through more than one joined source.
            Sql = Sql & Get_MCL_Filt("and", "Head.SalOrd_Comp", Prop_Multiple_Company_Code)
            Con.Execute(Sql)

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Produces one row per calendar month of the bill-wise temp table, summing the amount and tax
    ''' columns. Grouping by both month and year keeps the same month of different years apart.
    ''' min(SalOrd_Date) supplies a real date for the month column to format. For example, orders on
    ''' the 3rd and 20th of one month give one row dated the 3rd.
    ''' </summary>
    Public Function Get_Report_SalOrd_BillWise_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String)
        Sql = "Select"
        Sql = Sql + " month(SalOrd_Date) Month_SalOrd_Date, year(SalOrd_Date) year_SalOrd_Date, min(SalOrd_Date) SalOrd_Date, Sum(SalOrd_Net_Amt) as SalOrd_Net_Amt , Sum(salord_Advance_Amt) As SalOrd_Advance_Amt"
        Sql = Sql + ", Sum(SalOrd_Item_Disc_Amt) as SalOrd_Item_Disc_Amt, Sum(SalOrd_Cash_Disc1_Amt) as SalOrd_Cash_Disc1_Amt, Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql = Sql + ", Sum(SalOrd_Round_Off_Amt) as SalOrd_Round_Off_Amt"
        Sql = Sql + " from " + TmpSqlTable
        Sql = Sql + " Group by month(SalOrd_Date), year(SalOrd_Date)"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the monthly grid columns on MyRep. Each column name must equal an alias produced
    ''' by Get_Report_SalOrd_BillWise_MonSum_Query. As with the tree builders, a non-empty Json only
    ''' requests that the column definitions be exported and replaces it.
    ''' </summary>
    Public Sub Set_Report_SalOrd_BillWise_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        ' The "MMMM yyyy" format shows the month name and year, hiding the day that
        ' min(SalOrd_Date) carries.
        MyRep.Add("SalOrd_Date", "Month", 110, False, "MMMM yyyy", "", "L", True)
        MyRep.Add("SalOrd_Net_Amt", "SO Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("SalOrd_Advance_Amt", "Advance Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("SalOrd_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("SalOrd_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("SalOrd_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Produces one row per order date from the bill-wise temp table, with summed amounts and
    ''' taxes.
    ''' </summary>
    Public Function Get_Report_SalOrd_BillWise_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String _
    , ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql = Sql + " SalOrd_Date, Sum(SalOrd_Net_amt) as SalOrd_Net_Amt,Sum(salord_Advance_Amt) As SalOrd_Advance_Amt"
        Sql = Sql + ", Sum(SalOrd_Item_Disc_Amt) as SalOrd_Item_Disc_Amt, Sum(SalOrd_Cash_Disc1_Amt) as SalOrd_Cash_Disc1_Amt"
        Sql = Sql + ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql = Sql + ", Sum(SalOrd_Round_Off_Amt) as SalOrd_Round_Off_Amt"
        Sql = Sql + " from " + TmpSqlTable
        ' When Drill_Down_Report_Query is non-empty, it is inserted verbatim as the WHERE
        ' condition before GROUP BY, so it must name columns of the temp table.
        If Drill_Down_Report_Query <> String.Empty Then Sql = Sql + " where " + Drill_Down_Report_Query
        Sql = Sql + " Group by SalOrd_Date"
        Return Sql
    End Function

    ''' <summary>
    ''' The column names must match the aliases of the daily summary query, and the Json export
    ''' follows the same request-flag rule as the monthly columns.
    ''' </summary>
    Public Sub Set_Report_SalOrd_BillWise_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalOrd_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
        MyRep.Add("SalOrd_Net_Amt", "SO Amount", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("SalOrd_Advance_Amt", "Advance Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "")
        MyRep.Add("SalOrd_Item_Disc_Amt", "Item Disc Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("SalOrd_Cash_Disc1_Amt", "Cash Disc Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        MyRep.Add("SalOrd_Round_Off_Amt", "Round Off", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Lists the order rows of the bill-wise temp table unchanged, one per order, optionally
    ''' narrowed by the verbatim drill-down condition.
    ''' </summary>
    Public Function Get_Report_SalOrd_BillWise_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql = Sql + " SalOrd_No, SalOrd_Ref_No, SalOrd_Date, SalOrd_Net_Amt, SalOrd_Advance_Amt,SalOrd_Cust_Code"
        Sql = Sql + ", SalOrd_Item_Disc_Amt, SalOrd_Cash_Disc1_Perc, SalOrd_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
        Sql = Sql + ", SalOrd_Round_Off_Amt"
        Sql = Sql + ", Cust_Id, Cust_Name,Status"
        Sql = Sql + ", SalOrd_Total_Qty, SalOrd_Time"
        Sql = Sql + ", User_Id, Ctr_Code"
        Sql = Sql + " from " + TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql = Sql + " where " + Drill_Down_Report_Query
        Return Sql
    End Function

    ''' <summary>
    ''' SalOrd_No and SalOrd_Cust_Code are registered with 0 in place of a width, like other key
    ''' columns in this module, while the readable reference number is shown as "SO No".
    ''' </summary>
    Public Sub Set_Report_SalOrd_BillWise_Dtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalOrd_No", "SO Number", 0, True, "", "", "")
        MyRep.Add("SalOrd_Ref_No", "SO No", 70, False)
        MyRep.Add("SalOrd_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
        MyRep.Add("SalOrd_Net_Amt", "SO Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Advance_Amt", "Advance Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", , "R")
        MyRep.Add("SalOrd_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cust_Id", "Cust Id", 80, False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False)
        MyRep.Add("Status", "Status", 100, False)
        MyRep.Add("SalOrd_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Time", "Ordimate Time", 130, False, "dd/MM/yyyy HH:mm:ss", , "L")
        MyRep.Add("User_Id", "User", 70, False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False)
        MyRep.Add("SalOrd_Cust_Code", "Cust_Code", 0, True)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Lists only orders whose Status text is 'Pending', as set by the Tran_Track_Transaction
    ''' subquery in the bill-wise builder. The drill-down condition is not applied here.
    ''' </summary>
    Public Function Get_Report_SalOrd_BillWise_PendDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql = Sql + " SalOrd_No, SalOrd_Ref_No, SalOrd_Date, SalOrd_Net_Amt,SalOrd_Net_Amt,SalOrd_Advance_Amt, SalOrd_Cust_Code"
        Sql = Sql + ", SalOrd_Item_Disc_Amt, SalOrd_Cash_Disc1_Perc, SalOrd_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
        Sql = Sql + ", SalOrd_Round_Off_Amt"
        Sql = Sql + ", Cust_Id, Cust_Name,Status"
        Sql = Sql + ", SalOrd_Total_Qty, SalOrd_Time"
        Sql = Sql + ", User_Id, Ctr_Code"
        Sql = Sql + " from " + TmpSqlTable
        Sql = Sql + " where Status='Pending'"
        Return Sql
    End Function

    ''' <summary>
    ''' Same column layout as the detail report. The Status column here only ever shows 'Pending'
    ''' because of the query's filter.
    ''' </summary>
    Public Sub Set_Report_SalOrd_BillWise_PendDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalOrd_No", "ES Number", 0, True, "", "", "")
        MyRep.Add("SalOrd_Ref_No", "ES No", 70, False)
        MyRep.Add("SalOrd_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
        MyRep.Add("SalOrd_Net_Amt", "SO Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Advance_Amt", "Advance Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", , "R")
        MyRep.Add("SalOrd_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cust_Id", "Cust Id", 80, False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False)
        MyRep.Add("Status", "Status", 100, False)
        MyRep.Add("SalOrd_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Time", "Ordimate Time", 130, False, "dd/MM/yyyy HH:mm:ss", , "L")
        MyRep.Add("User_Id", "User", 70, False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False)
        MyRep.Add("SalOrd_Cust_Code", "Cust_Code", 0, True)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Sums the item-wise temp table per item, grouping on Item_Code, Item_Id and Item_Name.
    ''' Net_Amt, the renamed line amount, is summed and returned as SalOrd_Net_Amt for the column
    ''' setter.
    ''' </summary>
    Public Function Get_Report_SalOrd_ItemWise_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String _
    , ByVal Profit_Report_Query As String)
        Sql = "Select "
        Sql = Sql + "  Item_Code"
        Sql = Sql + ", Item_Id"
        Sql = Sql + ", Item_Name"
        Sql = Sql + ", Sum(SalOrd_Qty) as SalOrd_Qty"
        Sql = Sql + ", Sum(Net_Amt) as SalOrd_Net_Amt"
        Sql = Sql + ", Sum(SalOrd_Basic_Amt) As SalOrd_Basic_Amt"
        Sql = Sql + ", Sum(SalOrd_Item_Disc_Amt) as SalOrd_Item_Disc_Amt"
        Sql = Sql + ", Sum(SalOrd_Cash_Disc1_Amt) as SalOrd_Cash_Disc1_Amt"
        Sql = Sql + ", Sum(GST) as GST"
        Sql = Sql + ", Sum(SGST) As SGST"
        Sql = Sql + ", Sum(CGST) As CGST"
        Sql = Sql + ", Sum(IGST) As IGST"
        Sql = Sql + " from " + TmpSqlTable
        Sql = Sql + " Group by "
        Sql = Sql + " Item_Code"
        Sql = Sql + ", Item_Id"
        Sql = Sql + ", Item_Name"
        Return Sql
    End Function

    ''' <summary>
    ''' Column names mirror the ProdSum query aliases, and Item_Code is carried with 0 in place of a
    ''' width.
    ''' </summary>
    Public Sub Set_Report_SalOrd_ItemWise_ProdSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Code", "ItemCode", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80, False)
        MyRep.Add("Item_Name", "Item Name", 300, False, , , , True)
        MyRep.Add("SalOrd_Qty", "Qty", 100, False, , "Sum", "R")
        MyRep.Add("SalOrd_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Lists the item-wise detail lines, optionally narrowed by the verbatim drill-down condition.
    ''' Variant columns are selected under the same business-type test and flags used when the temp
    ''' table was built, so those names exist in it.
    ''' </summary>
    Public Function Get_Report_SalOrd_ItemWise_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer _
    , ByVal Drill_Down_Report_Query As String, ByVal Profit_Report_Query As String, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean _
    , ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        Sql = "Select "
        Sql = Sql + " SalOrd_No"
        Sql = Sql + ", SalOrd_Date"
        Sql = Sql + ", SalOrd_Ref_No"
        Sql = Sql + ", Item_Code"
        Sql = Sql + ", Item_Id"
        Sql = Sql + ", Item_Name"
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand = True Then Sql = Sql + ", Var_Brand_Name"
            If Var_Style = True Then Sql = Sql + ", Var_Style_Name"
            If Var_Design = True Then Sql = Sql + ", Var_Design_Code"
            If Var_Colour = True Then Sql = Sql + ", Var_Colour_Name"
            If Var_Size = True Then Sql = Sql + ", Var_Size_Name"
            If Var_Gender = True Then Sql = Sql + ", Var_Gender_Name"
            If Var_Material = True Then Sql = Sql + ", Var_Material_Name"
        End If
        Sql = Sql + ", SalOrd_Qty"
        Sql = Sql + ", SalOrd_Selling"
        ' Net_Amt is renamed back to SalOrd_Net_Amt so it matches the "Item Amount" column
        ' registered below.
        Sql = Sql + ", Net_Amt as SalOrd_Net_Amt"
        Sql = Sql + ", SalOrd_Basic_Amt"
        Sql = Sql + ", SalOrd_Item_Disc_Perc"
        Sql = Sql + ", SalOrd_Item_Disc_Amt"
        Sql = Sql + ", SalOrd_Cash_Disc1_Amt"
        Sql = Sql + ", SalOrd_Vat_Perc"
        Sql = Sql + ", GST"
        Sql = Sql + ", SGST"
        Sql = Sql + ", CGST"
        Sql = Sql + ", IGST"
        Sql = Sql + ", Ctr_Code"
        Sql = Sql + " from " + TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql = Sql + " where " + Drill_Down_Report_Query
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the product-detail columns. The variant entries use the same business-type test
    ''' and flags as the ProdDtl query, so the grid and the result set list the same variant
    ''' columns.
    ''' </summary>
    Public Sub Set_Report_SalOrd_ItemWise_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String _
    , ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean _
    , ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        MyRep.Add("SalOrd_No", "So No", 0, True)
        MyRep.Add("SalOrd_Date", "So Date", 80, False, "dd/MM/yyyy", "", "L")
        MyRep.Add("SalOrd_Ref_No", "So No", 70, False)
        MyRep.Add("Item_Code", "Item Code", 0, True)
        MyRep.Add("Item_Id", "Item Id", 80, False)
        MyRep.Add("Item_Name", "Item Name", 300, False, , , , True)
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100, False)
            If Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100, False)
            If Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100, False)
            If Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100, False)
            If Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100, False)
            If Var_Gender = True Then MyRep.Add("Var_Gender_Name", "Gender", 100, False)
            If Var_Material = True Then MyRep.Add("Var_Material_Name", "Material", 100, False)
        End If
        MyRep.Add("SalOrd_Qty", "Qty", 100, False, , "Sum", "R")
        MyRep.Add("SalOrd_Selling", "Selling", 80, False, "#,##,##,###.00", , "R")
        MyRep.Add("SalOrd_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Item_Disc_Perc", "Item Disc %", 80, False, "#,##,##,###.00", , "R")
        MyRep.Add("SalOrd_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SalOrd_Vat_Perc", "GST %", 80, False, "#,##,##,###.00", , "R")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

End Module
