''' <summary>
''' Builds the stock-transfer-out report menu and its reports, in two forms: bill-wise and
''' item-wise. A Generate_Report_Nodes_* function fills a TreeView with report nodes and can also
''' describe them as JSON. A Generate_Report_Sto_* function then rebuilds a per-till temporary SQL
''' table for the chosen dates, company and status. Each Get_*_Query function leaves a SELECT in the
''' shared Sql variable and returns it; the SELECT reads that table, or the base tables for the
''' transport and number-wise reports. The matching Set_*_Columns sub registers the same column
''' aliases on a Bp_Report. The generator must run before any query that reads TmpSqlTable, and the
''' Generate_* functions return an exception's message as a string, with an empty string meaning
''' success.
''' </summary>
Module Mod_Webservice_Sto
    ''' <summary>
    ''' Appends three bold top-level groups (Summary, Detail, Transport) and their five report
    ''' leaves to Tv_RepBar without clearing it first. Json works as a switch: if it arrives empty,
    ''' nothing is serialised and the empty string is returned. Otherwise it is overwritten with a
    ''' description of every top-level node now in the view, such as
    ''' {"data":[{"name":"StoSum","text":"Summary","child":[{"name":"StoMonSum","text":"Monthly
    ''' Summary"}, ...]}, ...]}. Any exception returns its message instead.
    ''' </summary>
    Public Function Generate_Report_Nodes_Sto_Billwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim StoSum As New TreeNode
            With StoSum
                .Text = "Summary"
                .Name = "StoSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(StoSum)

            Dim StoDtl As New TreeNode
            With StoDtl
                .Text = "Detail"
                .Name = "StoDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(StoDtl)

            Dim Stotrnsport As New TreeNode
            With Stotrnsport
                .Text = "Transport"
                .Name = "Stotrnsport"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Stotrnsport)

            With Tv_RepBar
                ' Parents are found by the Name keys set above. If a parent's Name changed without
                ' these lookups changing, Nodes(key) would return Nothing and the Add would throw,
                ' and the Catch would return that message.
                .Nodes("StoSum").Nodes.Add("StoMonSum", "Monthly Summary")
                .Nodes("StoSum").Nodes.Add("StoDailySum", "Daily Summary")
                .Nodes("StoDtl").Nodes.Add("StoDetail", "Stock Transfer Out Detail")
                .Nodes("Stotrnsport").Nodes.Add("StoTrnsptSum", "Sto Transit Veichle Summary")
                .Nodes("Stotrnsport").Nodes.Add("StoTrnsptDetail", "Sto Transit Veichle Detail")
                ' ExpandAll and the font settings affect display only; the JSON built below reads
                ' nothing but each node's Name and Text.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim TmpJson As String = ""
            Dim ChdTmpJson As String = ""
            ' An empty Json on entry means the caller wants no JSON, so that empty string is
            ' returned unchanged.
            If Json <> "" Then
                ' The loop walks the whole top-level collection, so nodes that were in the view
                ' before this call are serialised too. ", " is written only before the second and
                ' later objects.
                For Each Tvn As TreeNode In Tv_RepBar.Nodes
                    If TmpJson <> "" Then TmpJson += ", "
                    TmpJson += "{"
                    ' Name and Text are copied between the quotes as they are, so these node
                    ' strings must contain no double quotes or backslashes for the result to
                    ' parse.
                    TmpJson += """name"":""" + Tvn.Name + """,""text"":""" + Tvn.Text + """"

                    ' GetNodeCount(False) counts direct children only. A leaf gets no "child" key
                    ' at all rather than an empty array.
                    If Tvn.GetNodeCount(False) > 0 Then
                        TmpJson += ","
                        TmpJson += """child"":["
                        ' Get_TreeNode_Child returns the children's objects joined by ", " with no
                        ' surrounding brackets; the brackets are added around it here.
                        ChdTmpJson = Get_TreeNode_Child(Tvn)
                        TmpJson += ChdTmpJson
                        TmpJson += "]"
                    End If

                    TmpJson += "}"
                Next
                ' The object list is wrapped as {"data":[...]} and written back through the ByRef
                ' Json as well as returned.
                Json = "{""data"":[" + TmpJson + "]}"
            End If

            Return Json
        Catch ex As Exception
            ' On failure the message replaces the JSON as the return value, while the ByRef Json
            ' keeps whatever it held when the exception occurred.
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Follows the same pattern as the bill-wise builder, but with two groups, Summary and Detail,
    ''' each holding one leaf. The JSON switch, output shape and error return are the same.
    ''' </summary>
    Public Function Generate_Report_Nodes_Sto_Itemwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim StoProdSum As New TreeNode
            With StoProdSum
                .Text = "Summary"
                .Name = "StoProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(StoProdSum)

            Dim StoProdDtl As New TreeNode
            With StoProdDtl
                .Text = "Detail"
                .Name = "StoProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(StoProdDtl)

            With Tv_RepBar
                ' Nodes("StoProdSum") is looked up on the top-level collection, so it finds the
                ' group node even though the new child is given the same Name key.
                .Nodes("StoProdSum").Nodes.Add("StoProdSum", "Product Summary")
                .Nodes("StoProdDtl").Nodes.Add("StoProdDetail", "Product Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim TmpJson As String = ""
            Dim ChdTmpJson As String = ""
            If Json <> "" Then
                For Each Tvn As TreeNode In Tv_RepBar.Nodes
                    If TmpJson <> "" Then TmpJson += ", "
                    TmpJson += "{"
                    TmpJson += """name"":""" + Tvn.Name + """,""text"":""" + Tvn.Text + """"

                    If Tvn.GetNodeCount(False) > 0 Then
                        TmpJson += ","
                        TmpJson += """child"":["
                        ChdTmpJson = Get_TreeNode_Child(Tvn)
                        TmpJson += ChdTmpJson
                        TmpJson += "]"
                    End If

                    TmpJson += "}"
                Next
                Json = "{""data"":[" + TmpJson + "]}"
            End If

            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Recursive helper that writes each direct child of ParentNode as {"name":..,"text":..}. A
    ''' child with children of its own gets a nested "child" array built by calling this function
    ''' again, so any depth is covered. The result is a bare comma-separated list that the caller
    ''' wraps in brackets, and a node with no children yields an empty string.
    ''' </summary>
    Private Function Get_TreeNode_Child(ParentNode As TreeNode) As String
        Dim TmpJson As String = ""
        Dim TmpChild As String = ""

        For Each Tvn As TreeNode In ParentNode.Nodes
            If TmpJson <> "" Then TmpJson += ", "
            TmpJson += "{"
            TmpJson += """name"":""" + Tvn.Name + """,""text"":""" + Tvn.Text + """"

            If Tvn.GetNodeCount(False) > 0 Then
                TmpJson += ","
                TmpJson += """child"":["
                TmpChild = Get_TreeNode_Child(Tvn)
                TmpJson += TmpChild
                TmpJson += "]"
            End If

            TmpJson += "}"
        Next

        Return TmpJson
    End Function

    ''' <summary>
    ''' Rebuilds the bill-wise working table for this till. It drops TmpRep_&lt;Till_Name&gt;_Sto if
    ''' it exists, then fills it with one SELECT INTO from the transfer heads, joined to branch and
    ''' transport data and filtered by date, company, status and Default_Filter. TmpSqlTable is set
    ''' ByRef so the caller can pass it to the Get_Report_Sto_BillWise_* queries. Returns an empty
    ''' string on success, otherwise the exception message.
    ''' </summary>
    Public Function Generate_Report_Sto_Billwise(ByRef TmpSqlTable As String, FromDt_Value As DateTime, ToDt_Value As DateTime,
                                         Default_Filter As String, Prop_Multiple_Company_Code As Integer,
                                         Cfg_Report_Date As Integer, chkcancel As Boolean)
        Try
            ' The name includes Till_Name, so each till gets its own table; for a till named T1 it
            ' becomes TmpRep_T1_Sto.
            TmpSqlTable = "TmpRep_" + Till_Name + "_Sto"
            ' SELECT INTO fails if the target table already exists, so the old one is dropped
            ' first. The sysobjects check with type 'U' limits the drop to a user table of that
            ' name.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." + TmpSqlTable + "') and [Type] = 'U') Drop table " + TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"
            Sql += " Sto_No, Sto_Ref_No, Sto_Date"
            Sql += ", Sto_Branch_Code, Branch_Id, Branch_Name"
            Sql += ", Sto_Net_Amt"
            Sql += ", User_Id, Ctr_Code"
            ' The transport columns come from a left join and are null for transfers with no
            ' transport record; Isnull replaces those nulls with 0 or ''.
            Sql += ", Isnull(Trans_no,0) As Trans_no"
            Sql += ", Isnull(Trans_Date,'') As Trans_Date"
            Sql += ", Isnull(Trans_Veichle_No,'') As Trans_Veichle_No"
            Sql += ", Isnull(delboy_name,'') As delboy_name"
            Sql += ", Isnull(delboy_mobile,'') As delboy_mobile"
            Sql += ", Isnull(Trans_user_id,'') As Trans_user_id"
            Sql += ", Isnull(Trans_Ctr_code,'') As Trans_Ctr_code"
            ' Ts is carried into the table so the detail query can show each transfer's time.
            Sql += ",Ts "
            Sql += " into " + TmpSqlTable
            Sql += " from tran_Sto_head "
            ' Left joins keep heads whose branch row or transport row is missing.
            Sql += " left outer join ("
            Sql += " Select Branch_Code, Branch_Id, Branch_Name from Mast_Branch"
            Sql += " ) Dist on Branch_Code = Sto_Branch_Code"
            Sql += " Left outer join  ( "
            Sql += " select Trans_no,Trans_Date,Trans_Sto_No,Trans_Veichle_No,delboy_name,delboy_mobile,user_id As Trans_user_id,ctr_code As Trans_Ctr_code from Tran_Sto_Transport_Dtl With (nolock) "
            ' Inside the subquery, the inner join to Mast_Delivery_Boy counts a transport row only
            ' when its driver id matches a delivery boy. Otherwise the head is still kept, with
            ' empty transport columns.
            Sql += " inner join Mast_Delivery_Boy on Trans_Driver_Id=DelBoy_Code )Transport on Trans_Sto_No=Sto_no"

            ' Equal from and to values use an equality test; different values use BETWEEN, which
            ' includes both end values.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where Sto_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Sto_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If

            ' The company filter is appended directly after the date condition, so whatever
            ' Get_MCL_Filt returns must either be empty or fit there as a continuation of the
            ' where clause.
            Sql += Get_MCL_Filt("and", "Sto_Comp", Prop_Multiple_Company_Code, "", 0, False)

            ' chkcancel chooses the status set: True keeps rows with Sto_Status 0, and False keeps
            ' rows with Sto_Status 1.
            If chkcancel Then
                Sql += " and Sto_Status = 0"
            Else
                Sql += " and Sto_Status = 1"
            End If

            ' Default_Filter is wrapped in parentheses so that an OR inside it cannot widen the
            ' conditions before it.
            If Default_Filter <> "" Then Sql += " And (" & Default_Filter & ")"

            Con.Execute(Sql)

            ' An empty string tells the caller the table was built.
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Item-wise counterpart of the bill-wise builder. It rebuilds TmpRep_&lt;Till_Name&gt;_ProdSto
    ''' with one row per transfer detail line, joined to its qualifying head, branch, item and
    ''' batch, plus variant attributes on HyperMarket and Apparel installs. Each Var_* flag adds one
    ''' variant column, and the same flag values must later be passed to
    ''' Get_Report_Sto_ItemWise_ProdDtl_Query, which selects those columns from this table. Returns
    ''' an empty string on success, otherwise the exception message.
    ''' </summary>
    Public Function Generate_Report_Sto_Itemwise(ByRef TmpSqlTable As String, FromDt_Value As DateTime, ToDt_Value As DateTime,
                                         Default_Filter As String, Prop_Multiple_Company_Code As Integer,
                                                 Cfg_Report_Date As Integer, ChkCancel As Boolean, Var_Brand As Boolean, Var_Style As Boolean, Var_Size As Boolean, Var_Design As Boolean, Var_Colour As Boolean, Var_Gender As Boolean, Var_Material As Boolean)
        Try
            TmpSqlTable = "TmpRep_" + Till_Name + "_ProdSto"
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." + TmpSqlTable + "') and [Type] = 'U') Drop table " + TmpSqlTable
            Con.Execute(Sql)
            Sql = "Select "
            Sql += " Dtl.Sto_No"
            Sql += ", Head.Sto_Date"
            Sql += ", Head.Sto_Ref_No"
            Sql += ", Sto_Branch_Code, Branch_Id, Branch_Name"
            Sql += ", Sto_Sno"
            Sql += ", Sto_Item_Code"

            ' On HyperMarket and Apparel installs, the variant id replaces the item id when a
            ' variant row matched; lines with no variant fall back to Item_Id.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                Sql += ", isnull(Var_Id, Item_Id) as Item_Id"
            Else
                Sql += ", Item_Id"
            End If

            Sql += ", Item_Name"

            Sql += ", Sto_Qty"
            Sql += ", Sto_Cost"
            Sql += ", Sto_Taxable_Cost"
            Sql += ", Sto_Net_Amt"
            Sql += ", Batch_Selling"
            Sql += ", Batch_Mrp"
            Sql += ", Batch_Cust_Off"

            ' Variant columns are added only when their flag is set, and each Isnull turns a
            ' missing variant attribute into an empty string.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then

                If Var_Brand = True Then
                    Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                End If

                If Var_Style = True Then
                    Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                End If

                If Var_Design = True Then
                    Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                End If

                If Var_Colour = True Then
                    Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                End If

                If Var_Size = True Then
                    Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
                End If

                If Var_Gender = True Then
                    Sql += ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                End If

                If Var_Material = True Then
                    Sql += ", isnull(Var_Material_Name, '') as Var_Material_Name"
                End If

            End If

            Sql += " into " + TmpSqlTable
            Sql += " from Tran_Sto_dtl Dtl"
            ' The head side is a filtered subquery, so the date, company, status and
            ' Default_Filter conditions apply to heads. The inner join then drops the detail lines
            ' of any head that fails them.
            Sql += " inner join ("
            Sql += " Select Branch_Code, Branch_Id, Branch_Name, Sto_Branch_Code, Sto_No, Sto_Date, Sto_Ref_No from tran_Sto_head"
            Sql += " left outer join ("
            Sql += " Select Branch_Code, Branch_Id, Branch_Name from Mast_Branch"
            Sql += " ) Dist on Branch_Code = Sto_Branch_Code"

            If FromDt_Value <> ToDt_Value Then
                Sql += " where Sto_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Sto_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If

            Sql += Get_MCL_Filt("and", "Sto_Comp", Prop_Multiple_Company_Code, "", 0, False)

            If ChkCancel Then
                Sql += " and Sto_Status = 0"
            Else
                Sql += " and Sto_Status = 1"
            End If

            ' Default_Filter sits inside the head subquery, so it can only refer to columns of
            ' tran_Sto_head and the branch subquery joined to it.
            If Default_Filter <> "" Then Sql += " And (" & Default_Filter & ")"

            Sql += " ) Head on Head.Sto_No = Dtl.Sto_No"
            ' The inner joins to item and batch drop any detail line whose item or batch code has
            ' no master row.
            Sql += " inner join (Select Item_Code, Item_ID, Item_Name From Mast_Item) Item on Item_Code = Sto_Item_Code"
            Sql += " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch) BatchSum on Batch_Code = Sto_Batch_Code"

            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' The variant view is joined on batch code whenever the business type matches,
                ' whatever the Var_* flags are. Being a left join, it keeps lines that have no
                ' variant.
                Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = Sto_Batch_Code"
            End If

            Con.Execute(Sql)

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns a monthly roll-up of the bill-wise table: one row per month and year, holding the
    ''' total Sto_Net_Amt and the earliest date in that month as a displayable Sto_Date. For
    ''' example, transfers on the 3rd and 17th of one month worth 100 and 250 give a single row with
    ''' that month and year, the 3rd as Sto_Date and 350 as the amount.
    ''' </summary>
    Public Function Get_Report_Sto_BillWise_MonSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer)

        Sql = "Select"
        Sql += " month(Sto_Date) as month_Sto_Date, year(Sto_Date) as year_Sto_Date, min(Sto_Date) Sto_Date, Sum(Sto_Net_Amt) as Sto_Net_Amt"
        Sql += " from " + TmpSqlTable
        Sql += " Group by month(Sto_Date), year(Sto_Date)"

        Return Sql

    End Function
    ''' <summary>
    ''' Registers the monthly summary columns on MyRep under the aliases used by the monthly query.
    ''' Sto_Date uses the "MMMM yyyy" format, so the earliest date appears as a month name and year.
    ''' The column list is exported as JSON only when Json arrives non-empty, the same switch every
    ''' Set_* sub here uses.
    ''' </summary>
    Public Sub Set_Report_Sto_BillWise_MonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("month_Sto_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("year_Sto_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Net_Amt", "Sto Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If

    End Sub
    ''' <summary>
    ''' Daily roll-up of the bill-wise table, giving one row per Sto_Date with the summed amount.
    ''' When Drill_Down_Report_Query is given, it is inserted unchanged as the where condition, so
    ''' it must be valid SQL over the temp table's columns.
    ''' </summary>
    Public Function Get_Report_Sto_BillWise_DailySum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql += " Sto_Date, Sum(Sto_Net_Amt) as Sto_Net_Amt"
        Sql += " from " + TmpSqlTable

        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " + Drill_Down_Report_Query
        End If

        ' Group by comes after the optional where, so the drill-down filter limits rows before
        ' they are summed.
        Sql += " Group by Sto_Date"

        Return Sql

    End Function
    ''' <summary>
    ''' Matches the daily query with a dd/MM/yyyy date column and a summed amount column.
    ''' </summary>
    Public Sub Set_Report_Sto_BillWise_DailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Sto_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Net_Amt", "Sto Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If

    End Sub
    ''' <summary>
    ''' Lists individual transfers from the bill-wise table, optionally narrowed by the drill-down
    ''' condition. Convert style 108 formats the stored Ts as hh:mi:ss, which depends on
    ''' Generate_Report_Sto_Billwise having copied Ts into the table.
    ''' </summary>
    Public Function Get_Report_Sto_BillWise_Dtl_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String)

        Sql = "Select"
        Sql += " Sto_No, Sto_Ref_No, Sto_Date,convert(varchar(10),ts,108) AS Sto_Time"
        Sql += ", Sto_Branch_Code, Branch_Id, Branch_Name"
        Sql += ", Sto_Net_Amt"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from " + TmpSqlTable

        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " + Drill_Down_Report_Query
        End If

        Return Sql

    End Function
    ''' <summary>
    ''' Column names match the detail query's aliases. Sto_Ref_No is given "Count" and Sto_Net_Amt
    ''' "Sum" in the same argument position where the summary columns place their "Sum".
    ''' </summary>
    Public Sub Set_Report_Sto_BillWise_Dtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Sto_No", "Sto Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Ref_No", "Sto No", 70, False, "", "Count", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Date", "Sto Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Time", "Sto Time", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Branch_Id", "Branch Id", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Branch_Name", "Branch Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Net_Amt", "Sto Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Branch_Code", "Branch_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    ''' <summary>
    ''' Transport summary read directly from Tran_Sto_Transport_Dtl and Mast_Delivery_Boy rather
    ''' than from the temp table. It filters on Trans_Date, not Sto_Date, with the same
    ''' equality-or-between rule. Rows are grouped per trip and its driver, and the Box, Bag, Bundle
    ''' and Tray counts are summed; for example, a trip with two rows of 3 and 2 boxes shows a
    ''' Trans_Box of 5.
    ''' </summary>
    Public Function Get_Report_Sto_BillWise_Trnsptsum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Fromdt_Value As DateTime, ToDt_Value As DateTime)
        Sql = "Select"
        Sql += " Distinct trans_no,Trans_date,trans_veichle_no,DelBoy_Name,DelBoy_Mobile,Sum(Trans_Box) As Trans_Box,Sum(Trans_Bag) as Trans_Bag,Sum(Trans_Bundle) as Trans_Bundle,Sum(Trans_Tray) as Trans_Tray from Tran_Sto_Transport_Dtl With (nolock)"
        Sql += " inner join Mast_Delivery_Boy with (nolock) on DelBoy_Code=Trans_Driver_Id"
        If Fromdt_Value <> ToDt_Value Then
            Sql += " Where Trans_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " Where Trans_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        ' Every selected column that is not summed is listed here, as SQL Server requires
        ' alongside the Sum aggregates.
        Sql += " Group by trans_no,Trans_date,trans_veichle_no,DelBoy_Name,DelBoy_Mobile"
        Return Sql
    End Function
    ''' <summary>
    ''' Columns for the transport summary. The four count columns carry the "Sum" string in their
    ''' aggregate position.
    ''' </summary>
    Public Sub Set_Report_Sto_BillWise_TrnsptSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("trans_no", "Trans Number", 80, False, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_date", "Transit Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("trans_veichle_no", "Veichle No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("DelBoy_Name", "Deriver Name", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("DelBoy_Mobile", "Deriver Mobile", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_Box", "Box", 70, False, "", "Sum", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_Bag", "Bag", 70, False, "", "Sum", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_Bundle", "Bundle", 70, False, "", "Sum", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_Tray", "Tray", 70, False, "", "Sum", "L", False, False, "", 0, False, 0, False, "", False)



        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    ''' <summary>
    ''' Transport detail: one row per transport record, with its transfer head, branch and driver,
    ''' again read from the base tables rather than TmpSqlTable. Only records with Trans_no above 0
    ''' are kept, and the Trans_Date range rule matches the summary. A drill-down condition is
    ''' appended with And.
    ''' </summary>
    Public Function Get_Report_Sto_BillWise_TrnsptDtl_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Fromdt_Value As DateTime, ToDt_Value As DateTime)
        Sql = "Select"
        ' Here Dtl is the transport table, so the time comes from the transport row's ts. User_Id
        ' and Ctr_Code are likewise qualified with Dtl below, so the transport record's values are
        ' the ones reported.
        Sql += " Sto_No, Sto_Ref_No, Sto_Date,convert(varchar(10),Dtl.ts,108) AS Sto_Time"
        Sql += ", Sto_Branch_Code, Branch_Id, Branch_Name"
        Sql += ", Sto_Net_Amt,Trans_Date,Trans_Veichle_No,Delboy_Name,DelBoy_Mobile,Trans_Box ,Trans_Bag,Trans_Bundle,Trans_Tray"
        Sql += ", Dtl.User_Id as User_Id, Dtl.Ctr_Code as Ctr_Code"
        Sql += " from Tran_Sto_Transport_Dtl Dtl with (nolock)"
        Sql += " Inner Join Tran_Sto_Head with (nolock) on Sto_No=Trans_sto_no"
        Sql += " Inner Join Mast_Branch on Branch_code=Sto_Branch_code"
        Sql += " Inner join Mast_Delivery_Boy on DelBoy_code=Trans_driver_Id"
        Sql += " Where Trans_no>0 "
        If Fromdt_Value <> ToDt_Value Then
            Sql += " and Trans_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " And Trans_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        If Drill_Down_Report_Query <> String.Empty Then
            ' The condition follows And, so it must be a bare SQL condition over the joined
            ' tables, for example trans_no = 12 taken from a summary row.
            Sql += " And " + Drill_Down_Report_Query
        End If
        Return Sql
    End Function
    ''' <summary>
    ''' Column names match the transport detail query's aliases, including User_Id and Ctr_Code from
    ''' the transport row.
    ''' </summary>
    Public Sub Set_Report_Sto_BillWise_TrnsptDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Sto_No", "Sto Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Ref_No", "Sto No", 70, False, "", "Count", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Date", "Sto Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Time", "Sto Time", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Branch_Code", "Branch_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Branch_Id", "Branch Id", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Branch_Name", "Branch Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Net_Amt", "Sto Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_Date", "Transit Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_Veichle_No", "Veichle No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Delboy_Name", "Deriver Name", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("DelBoy_Mobile", "Deriver Mobile", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_Box", "Box", 70, False, "", "Sum", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_Bag", "Bag", 70, False, "", "Sum", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_Bundle", "Bundle", 70, False, "", "Sum", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Trans_Tray", "Tray", 70, False, "", "Sum", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    ''' <summary>
    ''' Totals quantity and amount per branch and item from the item-wise table. The optional
    ''' drill-down becomes the where clause before grouping, and the Group by lists every column
    ''' that is not summed.
    ''' </summary>
    Public Function Get_Report_Sto_ItemWise_ProdSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String)

        Sql = "Select "
        Sql += " Sto_Branch_Code, Branch_Id, Branch_Name"
        Sql += ", Sto_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(Sto_Qty) as Sto_Qty"
        Sql += ", Sum(Sto_Net_Amt) as Sto_Net_Amt"
        Sql += " from " + TmpSqlTable

        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " + Drill_Down_Report_Query
        End If

        Sql += " Group by "
        Sql += " Sto_Branch_Code, Branch_Id, Branch_Name"
        Sql += ", Sto_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Return Sql


    End Function
    ''' <summary>
    ''' The query also returns Branch_Name and Sto_Branch_Code, but only the branch id, the item
    ''' fields and the two summed values are registered here.
    ''' </summary>
    Public Sub Set_Report_Sto_ItemWise_ProdSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Branch_Id", "Branch Id", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    ''' <summary>
    ''' Line-level item report from the item-wise table. The Is_Var_* flags must match the Var_*
    ''' flags used when Generate_Report_Sto_Itemwise built TmpSqlTable, because a column selected
    ''' here that was not created there makes the query fail at run time. Drill_Down_Report_Query
    ''' becomes the where clause when given.
    ''' </summary>
    Public Function Get_Report_Sto_ItemWise_ProdDtl_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Profit_Report_Query As String, Order_Report_String As String, Is_Var_Brand As Boolean, Is_Var_Style As Boolean, Is_Var_Colour As Boolean, Is_Var_Size As Boolean, Is_Var_Design As Boolean, Is_Var_Gender As Boolean, Is_Var_Material As Boolean)
        Sql = "Select "
        Sql += " Sto_Branch_Code, Branch_Id, Branch_Name"
        Sql += ", Sto_No"
        Sql += ", Sto_Date"
        Sql += ", Sto_Ref_No"
        Sql += ", Sto_Sno"
        Sql += ", Sto_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        ' This is the same business-type test the generator uses, so variant columns are requested
        ' only when the table can contain them.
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

        Sql += ", Sto_Qty"
        Sql += ", Sto_Cost"
        Sql += ", Batch_Selling"
        Sql += ", Batch_Mrp"
        Sql += ", Sto_Taxable_Cost"
        Sql += ", Sto_Net_Amt"
        Sql += ", Batch_Cust_Off"
        Sql += " from " + TmpSqlTable

        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " + Drill_Down_Report_Query
        End If

        Return Sql

    End Function
    ''' <summary>
    ''' Registers the line-level columns, inserting the variant columns under the same business-type
    ''' and flag tests, and in the same Brand, Style, Design, Colour, Size, Gender, Material order,
    ''' as the query. This keeps the report's columns lined up with the selected ones.
    ''' </summary>
    Public Sub Set_Report_Sto_ItemWise_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Is_Var_Brand As Boolean, Is_Var_Style As Boolean, Is_Var_Colour As Boolean, Is_Var_Size As Boolean, Is_Var_Design As Boolean, Is_Var_Gender As Boolean, Is_Var_Material As Boolean)

        MyRep.Add("Branch_Id", "Branch Id", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_No", "Sto_No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Date", "Sto Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Ref_No", "Sto No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then

            If Is_Var_Brand Then
                MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If

            If Is_Var_Style Then
                MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If

            If Is_Var_Design Then
                MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If

            If Is_Var_Colour Then
                MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If

            If Is_Var_Size Then
                MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If

            If Is_Var_Gender Then
                MyRep.Add("Var_Gender_Name", "Gender", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If

            If Is_Var_Material Then
                MyRep.Add("Var_Material_Name", "Material", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If

        End If
        MyRep.Add("Sto_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Cost is shown with four decimals, while the price and amount columns use the two-decimal
        ' grouped format.
        MyRep.Add("Sto_Cost", "Cost", 80, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Mrp", "MRP", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Cust_Off", "Cust Offer", 150, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    ''' <summary>
    ''' Line-level items read directly from the base tables rather than TmpSqlTable, with no date,
    ''' company or status filter of its own. The drill-down condition is prefixed with "Head.", so
    ''' it must begin with a head column name. For example, "Sto_No = 42" becomes "where Head.Sto_No
    ''' = 42", which avoids an ambiguous Sto_No between the Dtl and Head aliases. No variant columns
    ''' are selected here.
    ''' </summary>
    Public Function Get_Report_Sto_Nowise_ItemWise_ProdDtl_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Def_Filter As String, Sql_Where As String, Profit_Report_Query As String, Order_Report_String As String, Is_Var_Brand As Boolean, Is_Var_Style As Boolean, Is_Var_Colour As Boolean, Is_Var_Size As Boolean, Is_Var_Design As Boolean, Is_Var_Gender As Boolean, Is_Var_Material As Boolean)

        Sql = "Select "
        Sql += " Sto_Branch_Code, Branch_Id, Branch_Name"
        Sql += ", Head.Sto_No"
        Sql += ", Sto_Date"
        Sql += ", Sto_Ref_No"
        Sql += ", Sto_Sno"
        Sql += ", Sto_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sto_Qty"
        Sql += ", Sto_Cost"
        Sql += ", Batch_Selling"
        Sql += ", Batch_Mrp"
        Sql += ", Sto_Taxable_Cost"
        Sql += ", Dtl.Sto_Net_Amt"
        Sql += ", Batch_Cust_Off"
        Sql += " from tran_Sto_Dtl Dtl with (nolock) "
        Sql += " Inner join Tran_Sto_Head Head with (nolock) on Dtl.Sto_No=Head.Sto_No"
        Sql += " Inner join mast_item with (nolock) on item_code=sto_item_code"
        ' The batch is matched on both item code and batch code, so a line appears only when its
        ' batch belongs to its item.
        Sql += " Inner join mast_item_batch with (nolock) on batch_item_code=item_code and sto_batch_code=batch_code"
        Sql += " Inner join mast_Branch with (nolock) on Branch_code=sto_Branch_code"
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where Head." + Drill_Down_Report_Query
        End If

        Return Sql

    End Function
    ''' <summary>
    ''' Registers the same fixed columns as the item-wise detail list but no variant columns, to
    ''' match the number-wise query. The Is_Var_* arguments therefore do not change what is
    ''' registered.
    ''' </summary>
    Public Sub Set_Report_Sto_NoWise_ItemWise_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, Is_Var_Brand As Boolean, Is_Var_Style As Boolean, Is_Var_Colour As Boolean, Is_Var_Size As Boolean, Is_Var_Design As Boolean, Is_Var_Gender As Boolean, Is_Var_Material As Boolean)
        MyRep.Add("Branch_Id", "Branch Id", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_No", "Sto_No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Date", "Sto Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Ref_No", "Sto No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Sto_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Cost", "Cost", 80, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Mrp", "MRP", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sto_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Batch_Cust_Off", "Cust Offer", 150, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)


        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
End Module
