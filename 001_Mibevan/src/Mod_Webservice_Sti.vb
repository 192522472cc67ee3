' Builds the report-selection tree and the SQL for the Sti reports, in two shapes: one row per
' transaction (bill-wise) and one row per detail line (item-wise). The Generate_Report_Nodes_*
' functions fill a TreeView with a fixed two-level tree and, only when the caller passes a
' non-empty Json, serialise that tree through the recursive Get_TreeNode_Child.
' Generate_Report_Sti_* drop and rebuild a per-till table from the transaction tables for the
' chosen dates and filters, and hand its name back through TmpSqlTable. The Get_Report_*_Query
' functions select from that table, so they must run after the matching Generate call. The
' Set_Report_*_Columns subs register display columns on a Bp_Report, and all SQL is assembled in
' the shared Sql variable.
Imports Newtonsoft.Json
Imports ZendeNo

Module Mod_Webservice_Sti
    ''' <summary>
    ''' Json acts as a switch: when the caller passes an empty string, only the tree is built and
    ''' the empty string is returned. When it is non-empty, its content is discarded and replaced by
    ''' the tree as JSON. An exception returns its message text in place of JSON.
    ''' </summary>
    Public Function Generate_Report_Nodes_Sti_Billwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try

            Dim BuildNode As New TreeNode

            With BuildNode
                .Text = "Summary"
                .Name = "StiSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' Nodes are appended to the tree's root without clearing what is already there. The
            ' key lookups below return the first root node with that Name.
            Tv_RepBar.Nodes.Add(BuildNode)

            BuildNode = New TreeNode
            With BuildNode
                .Text = "Detail"
                .Name = "StiDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(BuildNode)

            With Tv_RepBar
                ' The string indexer finds the parent by the Name set above, not by its Text, so
                ' renaming a key here means renaming it in the parent as well.
                .Nodes("StiSum").Nodes.Add("StiMonSum", "Monthly Summary")
                .Nodes("StiSum").Nodes.Add("StiDailySum", "Daily Summary")
                .Nodes("StiDtl").Nodes.Add("StiDetail", "Stock Transfer In Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim Data As String = ""
            If Json <> "" Then

                ' Only root nodes are walked here. Deeper levels come from Get_TreeNode_Child,
                ' which yields a comma-joined list of objects that is wrapped in the brackets
                ' added below.
                For Each Node As TreeNode In Tv_RepBar.Nodes
                    If Data <> "" Then Data = Data & ", "
                    Data = Data & "{"
                    ' Name and Text are inserted without escaping, so the result stays valid JSON
                    ' only while they hold no quote or backslash characters.
                    Data = Data & """name"":""" & Node.Name & """,""text"":""" & Node.Text & """"

                    ' GetNodeCount(False) counts direct children only. Leaf nodes therefore get no
                    ' "child" key at all, rather than an empty array.
                    If Node.GetNodeCount(False) > 0 Then
                        Data = Data & ","
                        Data = Data & """child"":"
                        Data = Data & "["
                        Dim Json_Child As String = Get_TreeNode_Child(Node)
                        Data = Data & Json_Child
                        Data = Data & "]"
                    End If

                    Data = Data & "}"

                Next
                ' For this tree the result is
                ' {"data":[{"name":"StiSum","text":"Summary","child":[{"name":"StiMonSum","text":"Monthly
                ' Summary"}, {"name":"StiDailySum","text":"Daily Summary"}]},
                ' {"name":"StiDtl",...}]}. Siblings are separated by ", ".
                Json = "{""data"":[" & Data & "]}"
            End If


            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as the bill-wise version, with product-level keys. Json is again a switch, and
    ''' an exception yields its message.
    ''' </summary>
    Public Function Generate_Report_Nodes_Sti_Itemwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try

            Dim BuildNode As New TreeNode

            With BuildNode
                .Text = "Summary"
                .Name = "StiProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(BuildNode)

            BuildNode = New TreeNode
            With BuildNode
                .Text = "Detail"
                .Name = "StiProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(BuildNode)

            With Tv_RepBar
                ' The child reuses the key StiProdSum, but the lookup still finds the parent,
                ' because the root collection's indexer searches only its own level.
                .Nodes("StiProdSum").Nodes.Add("StiProdSum", "Product Summary")
                .Nodes("StiProdDtl").Nodes.Add("StiProdDetail", "Product Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim Data As String = ""

            If Json <> "" Then

                For Each Node As TreeNode In Tv_RepBar.Nodes
                    If Data <> "" Then Data = Data & ", "
                    Data = Data & "{"
                    Data = Data & """name"":""" & Node.Name & """,""text"":""" & Node.Text & """"

                    If Node.GetNodeCount(False) > 0 Then
                        Data = Data & ","
                        Data = Data & """child"":"
                        Data = Data & "["
                        Dim Json_Child As String = Get_TreeNode_Child(Node)
                        Data = Data & Json_Child
                        Data = Data & "]"
                    End If

                    Data = Data & "}"

                Next
                Json = "{""data"":[" & Data & "]}"
            End If

            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Recursion is depth-first, with one JSON object per child in the same order as the Nodes
    ''' collection. It returns the objects without surrounding brackets, so the caller adds "[" and
    ''' "]". A node with no children yields an empty string.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim Data As String = ""

        For Each Node As TreeNode In ParentNode.Nodes
            If Data <> "" Then Data = Data & ", "
            Data = Data & "{"
            Data = Data & """name"":""" & Node.Name & """,""text"":""" & Node.Text & """"

            If Node.GetNodeCount(False) > 0 Then
                Data = Data & ","
                Data = Data & """child"":"
                Data = Data & "["
                Dim Json_Child As String = Get_TreeNode_Child(Node)
                Data = Data & Json_Child
                Data = Data & "]"
            End If

            Data = Data & "}"

        Next

        Return Data
    End Function

#Region "Stock Transfer In"
    ''' <summary>
    ''' Returns "" on success or the exception message on failure, so callers check for an empty
    ''' result. On success the filtered head rows sit in the table named by TmpSqlTable.
    ''' </summary>
    Public Function Generate_Report_Sti_Billwise(ByRef TmpSqlTable As String, FromDt_Value As Date, ToDt_Value As Date, Default_Filter As String, Prop_Multiple_Company_Code As Integer, Cfg_Report_Date As Integer, chkcancel As Boolean)

        Try

            ' The table name depends on Till_Name, so each till gets its own table; a till named
            ' T1 gives TmpRep_T1_Sti.
            TmpSqlTable = "TmpRep_" & Till_Name & "_Sti"

            ' The old table must be dropped first, because SELECT ... INTO creates the table and
            ' fails if it already exists.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"
            Sql = Sql & " Sti_No, Sti_Ref_No, Sti_Date"
            Sql = Sql & ", STI_Branch_Code, Branch_Id, Branch_Name"
            Sql = Sql & ", STI_Sto_Dt, STI_Sto_no, STI_Sto_Amt"
            Sql = Sql & ", Sti_Net_Amt"
            Sql = Sql & ", User_Id, Ctr_Code,ts"
            Sql = Sql & " into " & TmpSqlTable
            Sql = Sql & " from tran_sti_head "
            ' The left outer join keeps transactions whose branch code has no Mast_Branch row;
            ' their Branch_Id and Branch_Name come out null.
            Sql = Sql & " left outer join ("
            Sql = Sql & " Select Branch_Code, Branch_Id, Branch_Name from Mast_Branch"
            Sql = Sql & " ) Dist on Branch_Code = STI_Branch_Code"

            ' The yyyyMMdd form with the invariant culture gives a literal SQL Server reads the
            ' same under any language setting. Equal From and To dates use a plain equality
            ' instead of BETWEEN.
            If FromDt_Value <> ToDt_Value Then
                Sql = Sql & " where Sti_Date between '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & ToDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
            Else
                Sql = Sql & " where Sti_Date = '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
            End If
            ' The fragment returned here is appended straight after the date condition and before
            ' the status condition.
            Sql = Sql & Get_MCL_Filt("and", "Sti_Comp", Prop_Multiple_Company_Code, "", 0, False)

            ' The flag picks exactly one status: True keeps rows with Sti_Status 0, False keeps
            ' rows with Sti_Status 1.
            If chkcancel = True Then
                Sql = Sql & " and Sti_Status = 0"
            Else
                Sql = Sql & " and Sti_Status = 1"
            End If

            ' The caller's filter is wrapped in parentheses, so an OR inside it cannot escape the
            ' surrounding AND conditions.
            If Default_Filter <> "" Then
                Sql = Sql & " And (" & Default_Filter & ")"
            End If

            Con.Execute(Sql)

            Return ""
        Catch ex As Exception

            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Builds one row per detail line. The head's date, company, status and default filters are
    ''' applied inside the Head derived table, so only details of qualifying heads survive the inner
    ''' join. The variant flags decide which variant columns the table will hold.
    ''' </summary>
    Public Function Generate_Report_Sti_Itemwise(ByRef TmpSqlTable As String, FromDt_Value As Date, ToDt_Value As Date, Default_Filter As String, Prop_Multiple_Company_Code As Integer, Cfg_Report_Date As Integer, ChkCancel As Boolean,
                                        Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean)

        Try
            TmpSqlTable = "TmpRep_" & Till_Name & "_ProdSti"

            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select "
            Sql = Sql & " Dtl.Sti_No"
            Sql = Sql & ", Head.Sti_Date"
            Sql = Sql & ", Head.Sti_Ref_No"
            Sql = Sql & ", STI_Branch_Code, Branch_Id, Branch_Name"
            Sql = Sql & ", Sti_Sno"
            Sql = Sql & ", Sti_Item_Code"
            ' For HyperMarket and Apparel, the variant id is preferred and falls back to the item
            ' id when the left join finds no variant row.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                Sql = Sql & ", isnull(Var_Id, Item_Id) as Item_Id"
            Else
                Sql = Sql & ", Item_Id"
            End If
            Sql = Sql & ", Item_Name"
            Sql = Sql & ", Sti_Qty"
            Sql = Sql & ", Sti_Cost"
            Sql = Sql & ", Sti_Taxable_Cost"
            Sql = Sql & ", Sti_Net_Amt"
            Sql = Sql & ", Batch_Selling"
            Sql = Sql & ", Batch_Mrp"
            Sql = Sql & ", Batch_Cust_Off"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' Each enabled variant attribute is coalesced to '' so that rows without a variant
                ' get empty text instead of null. Only the columns flagged here exist in the
                ' table, so the later ProdDtl query and columns must be given the same flags.
                If Var_Brand = True Then Sql = Sql & ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                If Var_Style = True Then Sql = Sql & ", isnull(Var_Style_Name, '') as Var_Style_Name"
                If Var_Design = True Then Sql = Sql & ", isnull(Var_Design_Code, '') as Var_Design_Code"
                If Var_Colour = True Then Sql = Sql & ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                If Var_Size = True Then Sql = Sql & ", isnull(Var_Size_Name, '') as Var_Size_Name"
                If Var_Gender = True Then Sql = Sql & ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                If Var_Material = True Then Sql = Sql & ", isnull(Var_Material_Name, '') as Var_Material_Name"
            End If
            Sql = Sql & " into " & TmpSqlTable
            Sql = Sql & " from Tran_sti_dtl Dtl"

            Sql = Sql & " inner join ("
            Sql = Sql & " Select Branch_Code, Branch_Id, Branch_Name, STI_Branch_Code, Sti_No, Sti_Date, Sti_Ref_No from tran_sti_head"
            Sql = Sql & " left outer join ("
            Sql = Sql & " Select Branch_Code, Branch_Id, Branch_Name from Mast_Branch"
            Sql = Sql & " ) Dist on Branch_Code = STI_Branch_Code"

            If FromDt_Value <> ToDt_Value Then
                Sql = Sql & " where Sti_Date between '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and '" & ToDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
            Else
                Sql = Sql & " where Sti_Date = '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"
            End If
            Sql = Sql & Get_MCL_Filt("and", "Sti_Comp", Prop_Multiple_Company_Code, "", 0, False)

            If ChkCancel = True Then
                Sql = Sql & " and Sti_Status = 0"
            Else
                Sql = Sql & " and Sti_Status = 1"
            End If

            If Default_Filter <> "" Then
                Sql = Sql & " And (" & Default_Filter & ")"
            End If

            ' Closes the Head derived table. The inner join drops every detail row whose head
            ' failed the filters above.
            Sql = Sql & " ) Head on Head.Sti_No = Dtl.Sti_No"

            ' These inner joins also drop detail lines without a matching item, batch-detail or
            ' batch row, so totals here can differ from the bill-wise Sti_Net_Amt.
            Sql = Sql & " inner join (Select Item_Code, Item_ID, Item_Name From Mast_Item) Item on Item_Code = Sti_Item_Code"
            Sql = Sql & " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_ROI, BatchDtl_Profit from mast_item_batch_dtl) BatchDtl on BatchDtl_Code = Sti_BatchDtl_Code"
            Sql = Sql & " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch) BatchSum on Batch_Code = BatchDtl_Batch_Code"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' The variant view is joined only under the same business-type test as the Var_*
                ' selects above. Without it, Var_Id and the variant names would not resolve.
                Sql = Sql & " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = BatchDtl_Batch_Code"
            End If

            Con.Execute(Sql)

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Monthly totals from the bill-wise table. min(Sti_Date) supplies one real date per month for
    ''' display; for example, bills on the 3rd and 17th of one month collapse into one row dated the
    ''' 3rd, with their amounts summed.
    ''' </summary>
    Public Function Get_Report_Sti_BillWise_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer)

        Sql = "Select"
        Sql = Sql & " month(Sti_Date) as month_Sti_Date, year(Sti_Date) as year_Sti_Date, min(Sti_Date) Sti_Date, Sum(Sti_Net_Amt) as Sti_Net_Amt"
        Sql = Sql & " from " & TmpSqlTable
        Sql = Sql & " Group by month(Sti_Date), year(Sti_Date)"

        Return Sql
    End Function
    ''' <summary>
    ''' Month and Year are registered with width 0. The visible month label comes from Sti_Date,
    ''' formatted as "MMMM yyyy".
    ''' </summary>
    Public Sub Set_Report_Sti_BillWise_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("month_Sti_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("year_Sti_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Net_Amt", "Sti Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)

        ' Column JSON is produced only when the caller passed a non-empty Json, the same switch
        ' used by the node builders.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Daily totals from the bill-wise table. A non-empty drill-down condition is appended verbatim
    ''' as the WHERE clause before grouping; an empty one keeps every row.
    ''' </summary>
    Public Function Get_Report_Sti_BillWise_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select"
        Sql = Sql & " Sti_Date, Sum(Sti_Net_Amt) as Sti_Net_Amt"
        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If
        Sql = Sql & " Group by Sti_Date"

        Return Sql
    End Function
    Public Sub Set_Report_Sti_BillWise_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Sti_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Net_Amt", "Sti Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    Public Function Get_Report_Sti_BillWise_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select"
        ' Style 108 of convert renders the time of day of ts as hh:mi:ss. The ts column is copied
        ' into the table only for this purpose.
        Sql = Sql & " Sti_No, Sti_Ref_No, Sti_Date,convert(varchar(10),ts,108) AS Sti_Time"
        Sql = Sql & ", Sti_Branch_Code, Branch_Id, Branch_Name"
        Sql = Sql & ", STI_Sto_Dt, STI_Sto_no, STI_Sto_Amt"
        Sql = Sql & ", Sti_Net_Amt"
        Sql = Sql & ", User_Id, Ctr_Code"
        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If

        Return Sql
    End Function
    ''' <summary>
    ''' Sti_No and Sti_Branch_Code are registered with width 0, so they travel with each row without
    ''' taking visible space.
    ''' </summary>
    Public Sub Set_Report_Sti_BillWise_Dtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Sti_No", "Sti Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Ref_No", "Sti No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Date", "Sti Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Time", "Sti Time", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Branch_Id", "Branch Id", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Branch_Name", "Branch Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("STI_Sto_Dt", "Sto Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("STI_Sto_no", "Sto No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("STI_Sto_Amt", "Sto Amount", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Sti_Net_Amt", "Sti Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Sti_Branch_Code", "Branch_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
#End Region

#Region "Stock Transfer In - Item Wise"

    ''' <summary>
    ''' Per-branch, per-item totals of quantity and amount from the item-wise table. The drill-down
    ''' condition is applied before grouping, so it limits which lines are summed.
    ''' </summary>
    Public Function Get_Report_Sti_ItemWise_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select "
        Sql = Sql & " Sti_Branch_Code, Branch_Id, Branch_Name"
        Sql = Sql & ", Sti_Item_Code"
        Sql = Sql & ", Item_Id"
        Sql = Sql & ", Item_Name"
        Sql = Sql & ", Sum(Sti_Qty) as Sti_Qty"
        Sql = Sql & ", Sum(Sti_Net_Amt) as Sti_Net_Amt"
        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If

        Sql = Sql & " Group by "
        Sql = Sql & " Sti_Branch_Code, Branch_Id, Branch_Name"
        Sql = Sql & ", Sti_Item_Code"
        Sql = Sql & ", Item_Id"
        Sql = Sql & ", Item_Name"

        Return Sql
    End Function
    Public Sub Set_Report_Sti_ItemWise_ProdSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Branch_Id", "Branch Id", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Sti_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Reads the item-wise table row by row. The variant flag parameters come in a different order
    ''' (Colour before Size and Design) from Generate_Report_Sti_Itemwise, so callers must map them
    ''' by meaning. A flag set here that was off there selects a column the table does not have.
    ''' </summary>
    Public Function Get_Report_Sti_ItemWise_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String,
                                                          ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String,
                                                          ByVal Order_Report_String As String,
                                                          ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean,
                                                          ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)


        Sql = "Select "
        Sql = Sql & " Sti_Branch_Code, Branch_Id, Branch_Name"
        Sql = Sql & ", Sti_No"
        Sql = Sql & ", Sti_Date"
        Sql = Sql & ", Sti_Ref_No"
        Sql = Sql & ", Sti_Sno"
        Sql = Sql & ", Sti_Item_Code"
        Sql = Sql & ", Item_Id"
        Sql = Sql & ", Item_Name"
        ' This must match the business-type test used when the table was built, or the Var_*
        ' columns will not exist.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then Sql = Sql & ", Var_Brand_Name"
            If Is_Var_Style = True Then Sql = Sql & ", Var_Style_Name"
            If Is_Var_Design = True Then Sql = Sql & ", Var_Design_Code"
            If Is_Var_Colour = True Then Sql = Sql & ", Var_Colour_Name"
            If Is_Var_Size = True Then Sql = Sql & ", Var_Size_Name"
            If Is_Var_Gender = True Then Sql = Sql & ", Var_Gender_Name"
            If Is_Var_Material = True Then Sql = Sql & ", Var_Material_Name"
        End If
        Sql = Sql & ", Sti_Qty"
        Sql = Sql & ", Sti_Cost"
        Sql = Sql & ", Batch_Selling"
        Sql = Sql & ", Batch_Mrp"
        Sql = Sql & ", Sti_Taxable_Cost"
        Sql = Sql & ", Sti_Net_Amt"
        Sql = Sql & ", Batch_Cust_Off"
        Sql = Sql & " from " & TmpSqlTable
        ' The drill-down condition is appended verbatim as the WHERE clause; an empty string
        ' returns every line.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If

        Return Sql
    End Function
    ''' <summary>
    ''' The variant flags follow the same order as in the query function above, and the registered
    ''' columns follow the query's columns when the same flags are passed to both.
    ''' </summary>
    Public Sub Set_Report_Sti_ItemWise_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean,
                                                  ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)

        MyRep.Add("Branch_Id", "Branch Id", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_No", "Sti_No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Date", "Sti Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Ref_No", "Sti No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Gender = True Then MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            If Is_Var_Material = True Then MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Sti_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Unit cost is shown to four decimals, while the money columns use the grouped two-decimal
        ' format.
        MyRep.Add("Sti_Cost", "Cost", 80, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Mrp", "MRP", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sti_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Cust_Off", "Cust Offer", 150, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

#End Region
End Module
