' Builds the sales estimate reports in three stages. Two routines fill a TreeView with Summary and
' Detail menu nodes and can return that tree as JSON. Two routines rebuild a per-till SQL table
' from estimate heads and details for a date range. Each Get_*_Query then reads that table and its
' paired Set_*_Columns defines the matching report columns. The Generate_Report_* routine must run
' first, because the Get_*_Query calls only receive the table name it created. All SQL goes
' through the shared Sql variable and Con, and failures come back as the exception message.
Imports ZendeNo
Module Mod_Webservice_Est
    'ESTIMATE REPORTS
    Public Function Generate_Report_Nodes_SalEst_Billwise(ByRef Tv_RepBar As System.Windows.Forms.TreeView, ByRef Json As String) As String
        ' Adds two bold root nodes, Summary (EstSum) and Detail (EstDtl), each with two report
        ' leaves, to Tv_RepBar. It returns Json: empty if the caller passed an empty Json,
        ' otherwise the whole tree as JSON. Any exception returns its message instead.
        Try
            Dim Nod As New System.Windows.Forms.TreeNode
            With Nod
                .Text = "Summary"
                .Name = "EstSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' Each root has to be in the tree before the keyed lookups below, because
            ' Nodes.Item("EstSum") finds nothing until then.
            Tv_RepBar.Nodes.Add(Nod)
            Nod = New System.Windows.Forms.TreeNode
            With Nod
                .Text = "Detail"
                .Name = "EstDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Nod)

            ' Add reporting items to the nodes.
            With Tv_RepBar
                ' Nodes.Item(key) searches only the top-level collection. The tree is not cleared
                ' first, so a tree that already holds an EstSum root gets a second pair of roots
                ' and the lookup finds one of them.
                .Nodes.Item("EstSum").Nodes.Add("EstMonSum", "Monthly Summary")
                .Nodes.Item("EstSum").Nodes.Add("EstDailySum", "Daily Summary")
                .Nodes.Item("EstDtl").Nodes.Add("EstDetail", "Bill wise Estimate Detail")
                .Nodes.Item("EstDtl").Nodes.Add("EstPendingDtl", "Pending Estimate Detail")
                ' ExpandAll runs after every leaf is added so that the whole menu opens at once.
                .ExpandAll()

                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            ' Json works as a flag. A non-empty value on entry, whatever its text, is replaced by
            ' the serialized tree. An empty value is returned unchanged and no JSON is built.
            Dim Mn_Str As String = ""
            'Generate the full JSON string
            If Json <> "" Then
                Dim TmpSTr As String
                For Each _Node As Windows.Forms.TreeNode In Tv_RepBar.Nodes
                    If Mn_Str <> "" Then Mn_Str += ", "
                    Mn_Str += "{"
                    ' Name and Text are concatenated without escaping. This is valid JSON only
                    ' because every fixed name and caption added here has no quotes or
                    ' backslashes.
                    Mn_Str += """name"":""" & _Node.Name & """,""text"":""" & _Node.Text & """"
                    ' GetNodeCount(False) counts direct children only. A "child" array is written
                    ' only when there are children, and deeper levels come from the recursion in
                    ' Get_TreeNode_Child.
                    If _Node.GetNodeCount(False) > 0 Then
                        Mn_Str += ","
                        Mn_Str += """child"":["
                        TmpSTr = Get_TreeNode_Child(_Node)
                        Mn_Str += TmpSTr
                        Mn_Str += "]"
                    End If
                    Mn_Str += "}"
                Next
                ' Example: the tree above yields
                ' {"data":[{"name":"EstSum","text":"Summary","child":[{"name":"EstMonSum","text":"Monthly
                ' Summary"}, {"name":"EstDailySum","text":"Daily Summary"}]},
                ' {"name":"EstDtl",...}]}, with ", " between siblings.
                Json = "{""data"":[" & Mn_Str & "]}"
            End If

            ' Json has not been modified yet when an exception is caught, so the caller's Json
            ' still holds its input and the message is only in the return value.
            Generate_Report_Nodes_SalEst_Billwise = Json
        Catch ex As Exception
            Generate_Report_Nodes_SalEst_Billwise = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Item-wise counterpart of the bill-wise node builder. It adds roots EstProdSum and
    ''' EstProdDtl, with one leaf each, and follows the same Json flag, serialization and
    ''' error-message rules.
    ''' </summary>
    Public Function Generate_Report_Nodes_SalEst_Itemwise(ByRef Tv_RepBar As System.Windows.Forms.TreeView, ByRef Json As String) As String
        Try
            Dim Nod As New System.Windows.Forms.TreeNode
            With Nod
                .Text = "Summary"
                .Name = "EstProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Nod)

            Nod = New System.Windows.Forms.TreeNode
            With Nod
                .Text = "Detail"
                .Name = "EstProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Nod)

            ' Add reporting items to the nodes.
            Dim NodChild As New System.Windows.Forms.TreeNode
            With Tv_RepBar
                ' The leaf is also keyed EstProdSum. Both lookups still resolve to the root,
                ' because Nodes.Item searches only the top-level collection.
                .Nodes.Item("EstProdSum").Nodes.Add("EstProdSum", "Product Summary")
                .Nodes.Item("EstProdDtl").Nodes.Add("EstProdDetail", "Product Detail")

                .ExpandAll()

                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim Mn_Str As String = ""
            'Generate the full JSON string
            If Json <> "" Then
                Dim TmpSTr As String
                For Each _Node As Windows.Forms.TreeNode In Tv_RepBar.Nodes
                    If Mn_Str <> "" Then Mn_Str += ", "
                    Mn_Str += "{"
                    Mn_Str += """name"":""" & _Node.Name & """,""text"":""" & _Node.Text & """"
                    If _Node.GetNodeCount(False) > 0 Then
                        Mn_Str += ","
                        Mn_Str += """child"":["
                        TmpSTr = Get_TreeNode_Child(_Node)
                        Mn_Str += TmpSTr
                        Mn_Str += "]"
                    End If
                    Mn_Str += "}"
                Next

                Json = "{""data"":[" & Mn_Str & "]}"
            End If

            Generate_Report_Nodes_SalEst_Itemwise = Json
        Catch ex As Exception
            Generate_Report_Nodes_SalEst_Itemwise = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Serializes the children of ParentNode as comma-joined JSON objects without the surrounding
    ''' brackets, recursing into any node that has children of its own. It returns "" for a node
    ''' with no children.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As System.Windows.Forms.TreeNode) As String
        Dim Str As String = "" : Dim ChildStr As String

        For Each _Node As Windows.Forms.TreeNode In ParentNode.Nodes
            ' A separator goes before every object except the first, so one child gives {...} and
            ' two give {...}, {...}.
            If Str <> "" Then Str += ", "
            Str += "{"
            Str += """name"":""" & _Node.Name & """,""text"":""" & _Node.Text & """"
            If _Node.GetNodeCount(False) > 0 Then
                Str += ","
                Str += """child"":["
                ChildStr = Get_TreeNode_Child(_Node)
                Str += ChildStr
                Str += "]"
            End If
            Str += "}"
        Next
        Return Str
    End Function
    ''' <summary>Dt_Value as date text the server reads the same whatever its language (yyyyMMdd HH:mm:ss).</summary>
    Friend Function Sql_Date_Text(ByVal Dt_Value As Date) As String
        ' InvariantCulture fixes the digits and separators. HH is the 24-hour clock, giving a
        ' four-digit year, two-digit month and day, a space, then hh:mm:ss. The time part is kept,
        ' so SQL comparisons against this text include the time.
        Return Dt_Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' Recreates the bill-wise estimate table for the range FromDt_Value to ToDt_Value. Each
    ''' estimate head gets one row holding its totals, customer details, a GST split and a
    ''' conversion Status. The function returns "" on success or the exception message on failure.
    ''' TmpSqlTable is ByRef so that the caller learns the name that was used.
    ''' </summary>
    Public Function Generate_Report_SalesEst_Billwise(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date _
                                             , ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer _
                                             , ByVal Profit_Query As String)
        Try

            ' An empty name is replaced by a default built from Till_Name, which gives each till
            ' its own table. The chosen name goes back to the caller through the ByRef parameter.
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_BillSalEst"
            ' The old user table must be dropped first, because SELECT ... INTO fails when the
            ' target table already exists. The sysobjects check with Type 'U' makes the drop a
            ' no-op when the table is absent.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select salEst_No, SalEst_Ref_No, SalEst_Date, SalEst_Cust_Code,"
            Sql += " isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name, "
            Sql += " SalEst_Item_Disc_Amt,  SalEst_Cash_Disc1_Perc, SalEst_Cash_Disc1_Amt, GST,SGST,CGST,IGST, SalEst_Round_Off_Amt,  "
            Sql += " SalEst_Net_Amt, SalEst_Total_Qty, SalEst_Time,SalEst_Token,User_Id, Ctr_Code, "
            Sql += " Isnull(Cust_Address_1,'') Cust_Address_1, Isnull(Cust_Address_2,'') Cust_Address_2, Isnull(Cust_Address_3,'')Cust_Address_3,  "
            Sql += " Isnull(Cust_Place,'') Cust_Place, Isnull(Cust_Mobile,'') Cust_Mobile,"
            ' Status is 'Converted' when at least one Tran_Track_Transaction row with Source_Type
            ' 'SALEST' names this estimate as its source. Otherwise it is 'Pending', which the
            ' pending-detail query later filters on.
            Sql += " (Select Case when Count(Source_Tran_No)>0 then 'Converted' Else 'Pending' End  From Tran_Track_Transaction Where Source_Tran_No=SalEst_No and Source_Type='SALEST') Status"
            Sql += " into " & TmpSqlTable
            Sql += " From tran_Salesest_head with (nolock)"
            ' The derived table Est totals each estimate's detail tax within the date range. Its
            ' inner join keeps only heads that have detail rows in that range.
            Sql += " Inner join (select  Head.SalEst_No as EStno," &
                " Sum(Dtl.Salest_Vat_Amt) As GST," &
                " Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(Salest_Sgst_Amt) else 0 end As SGST,"
            ' The split depends on the customer's sales type, with a missing type counted as 0.
            ' Example: detail tax of 10 and 8 gives GST 18. For type 1, SGST and CGST are the
            ' summed detail SGST and CGST and IGST is 0. For type 2, SGST and CGST are 0 and IGST
            ' is 18.
            Sql += "  Case when Isnull(Cust_Sales_Type,0)<>2 then Sum(Salest_cgst_Amt) else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Sum(Dtl.Salest_Vat_Amt) else 0 end IGST" &
                " From Tran_Salesest_Dtl Dtl with (nolock)" &
                " inner join Tran_Salesest_Head Head with (nolock) on Head.SalEst_No = Dtl.SalEst_No" &
                " left Outer join Mast_customer On Cust_code=salest_Cust_Code" &
                " left outer join Mast_calc_config with (nolock) on calc_formula_no = Salest_formula_id and Calc_No = 4 where Salest_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'" &
                " group by Head.SalEst_No, Head.Salest_Ref_No, Head.Salest_Date, " &
                " Calc_formula, Calc_PartOfRate, Cust_Sales_Type" &
                " )Est"
            Sql += " On EstNo=SAlEst_No"
            Sql += " Left outer join Mast_customer with(nolock) on Cust_code=SalEst_Cust_Code"
            ' Different From and To dates filter with BETWEEN. Equal dates use an exact match,
            ' which selects only rows whose stored SalEst_Date equals that value including its
            ' time part.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where SalEst_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " Where SalEst_Date='" & Sql_Date_Text(FromDt_Value) & "'    "
            End If
            ' The company filter text from Get_MCL_Filt is appended straight after the date
            ' condition, with "and" passed as its connector.
            Sql += Get_MCL_Filt("and", "SalEst_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Con.Execute(Sql)
            ' An empty string signals success, and callers can treat any non-empty return as an
            ' error message.
            Generate_Report_SalesEst_Billwise = ""
        Catch ex As Exception
            Generate_Report_SalesEst_Billwise = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Recreates the item-wise estimate table for the date range, with one row per detail line
    ''' carrying item, customer, amount and GST-split columns. It uses the same per-till default
    ''' name, drop-then-SELECT INTO order and ""-or-message return as the bill-wise version.
    ''' </summary>
    Public Function Generate_Report_SalEst_ItemWise(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date _
                                             , ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer _
                                             , ByVal Profit_Query As String)
        Try

            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_ProdSalEst"
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)


            Sql = "Select Head.SalEst_No, SalEst_Ref_No, SalEst_Date,Item_Code,Item_id,Item_Name,"
            Sql += " SalEst_Selling,SalEst_Mrp,SalEst_Basic_Amt,SalEst_Qty,Dtl.SalEst_Net_Amt as Net_Amt,SalEst_Item_Disc_Perc,"
            Sql += " Dtl.SalEst_Item_Disc_Amt, Dtl.SalEst_Cash_Disc1_Amt,SalEst_Vat_Perc,GST,SGST,CGST,IGST, "
            Sql += " Dtl.SalEst_Net_Amt, SalEst_Cust_Code, "
            Sql += " isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name,User_Id, Ctr_Code"
            Sql += " Into " & TmpSqlTable
            Sql += " from Tran_salesEst_Dtl Dtl with (nolock)  "
            ' The derived table Dt computes the split per detail line rather than per estimate.
            ' SGST and CGST are taken when the sales type is not 2, otherwise the whole line tax
            ' is IGST. It is joined back on both estimate number and item code.
            Sql += " Inner join (select  Dtl.Salest_No as salestno," &
                " Salest_ITem_code code,Dtl.Salest_Vat_Amt As GST, Case when Isnull(Cust_Sales_Type,0)<>2 then Salest_Sgst_Amt else 0 end As SGST,"
            Sql += "   Case when Isnull(Cust_Sales_Type,0)<>2 then Salest_cgst_Amt else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Dtl.Salest_Vat_Amt"
            Sql += " else 0 end IGST" &
                " From Tran_Salesest_Dtl Dtl with (nolock)" &
                " inner join Tran_Salesest_Head Head with (nolock) on Head.Salest_No = Dtl.Salest_No "
            Sql += " left join Mast_customer On Cust_code=salest_Cust_Code"
            Sql += " Group by Dtl.Salest_No,cust_Sales_type,Salest_ITem_code,Dtl.Salest_Vat_Amt,Salest_Sgst_Amt,Salest_cgst_Amt)" &
                " Dt on Dt.Salestno=Salest_No And code=Salest_Item_Code"
            Sql += " Inner Join (Select SalEst_No,SalEst_Cust_code,User_id,Ctr_code,SalEst_Date,SalEst_Ref_No,SalEst_Comp"
            Sql += " From Tran_SalesEst_Head With (Nolock)) Head on Head.SalEst_No=Dtl.SalEst_No"
            ' An inner join on Mast_Item drops any detail line whose item code has no master row,
            ' so those lines never reach the table.
            Sql += " Inner Join (Select Item_Code,Item_Id,Item_Name From Mast_Item with (nolock)) Item on Item_code=SalEst_Item_code"
            ' The customer join is outer, so lines without a matching customer are kept, and the
            ' select turns their Cust_Id and Cust_Name into ''.
            Sql += " Left Outer Join (Select Cust_id,Cust_Name,Cust_Code From Mast_Customer With (Nolock)) Cust On Cust_code=SalEst_Cust_code"
            ' This date rule is the same as the bill-wise one: BETWEEN for a range, and an exact
            ' match including time when both dates are equal.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where SalEst_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " Where SalEst_Date='" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' The company column is qualified with the Head alias, the derived head table that
            ' selects SalEst_Comp.
            Sql += Get_MCL_Filt("and", "Head.SalEst_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Con.Execute(Sql)
            Generate_Report_SalEst_ItemWise = ""
        Catch ex As Exception
            Generate_Report_SalEst_ItemWise = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns a query that folds the bill-wise table into one row per calendar month. Grouping is
    ''' on both month and year, so the same month in different years stays separate.
    ''' </summary>
    Public Function Get_Report_SalEst_BillWise_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String)
        Sql = "Select"
        ' min(SalEst_Date) supplies one real date per group for display. Example: estimates on the
        ' 3rd and 17th of a month give one row dated the 3rd, with their amounts summed.
        Sql += " month(SalEst_Date) Month_SalEst_Date, year(SalEst_Date) Year_SalEst_Date, min(SalEst_Date) SalEst_Date, Sum(SalEst_Net_Amt) as SalEst_Net_Amt"
        Sql += ", Sum(SalEst_Item_Disc_Amt) as SalEst_Item_Disc_Amt, Sum(SalEst_Cash_Disc1_Amt) as SalEst_Cash_Disc1_Amt, Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql += ", Sum(SalEst_Round_Off_Amt) as SalEst_Round_Off_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " Group by month(SalEst_Date), year(SalEst_Date)"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the monthly-summary columns. Each field name must match an alias from
    ''' Get_Report_SalEst_BillWise_MonSum_Query.
    ''' </summary>
    Public Sub Set_Report_SalEst_BillWise_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        ' The "MMMM yyyy" format shows the group's earliest date as a month name and year.
        MyRep.Add("SalEst_Date", "Month", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("SalEst_Net_Amt", "Estimate Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        ' As with the tree builders, a non-empty Json on entry is the signal to export the column
        ' definitions, and an empty Json is left empty.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub


    ''' <summary>
    ''' Returns a query with one row per distinct SalEst_Date value, summing amounts and tax columns
    ''' from the bill-wise table.
    ''' </summary>
    Public Function Get_Report_SalEst_BillWise_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer _
                                                            , ByVal Report_Profit_query As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql += " SalEst_Date, Sum(SalEst_Net_amt) as SalEst_Net_Amt"
        Sql += ", Sum(SalEst_Item_Disc_Amt) as SalEst_Item_Disc_Amt, Sum(SalEst_Cash_Disc1_Amt) as SalEst_Cash_Disc1_Amt"
        Sql += ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql += ", Sum(SalEst_Round_Off_Amt) as SalEst_Round_Off_Amt"
        Sql += " from " & TmpSqlTable
        ' The optional drill-down condition goes in before GROUP BY, so it filters rows before
        ' they are summed. It must be a bare condition, because " Where " is added here.
        If Drill_Down_Report_Query <> String.Empty Then Sql += " Where " & Drill_Down_Report_Query & ""
        Sql += " Group by SalEst_Date"
        Return Sql
    End Function
    ''' <summary>
    ''' Registers the daily-summary columns, whose names match the aliases of the daily query. Json
    ''' is exported only when non-empty on entry.
    ''' </summary>
    Public Sub Set_Report_SalEst_BillWise_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalEst_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("SalEst_Net_Amt", "Estimate Amount", 140, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Item_Disc_Amt", "Item Disc Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Cash_Disc1_Amt", "Cash Disc Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Round_Off_Amt", "Round Off", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub


    ''' <summary>
    ''' Returns every bill-wise row with its status and customer columns. The optional
    ''' Drill_Down_Report_Query becomes the WHERE clause.
    ''' </summary>
    Public Function Get_Report_SalEst_BillWise_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer _
                                                            , ByVal Report_Profit_query As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql += " SalEst_No, SalEst_Ref_No, SalEst_Date, SalEst_Net_Amt, SalEst_Cust_Code"
        Sql += ", SalEst_Item_Disc_Amt, SalEst_Cash_Disc1_Perc, SalEst_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
        Sql += ", SalEst_Round_Off_Amt"
        Sql += ", Cust_Id, Cust_Name,Status"
        Sql += ", Salest_Total_Qty, SalEst_Time"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " Where " & Drill_Down_Report_Query & ""
        Return Sql
    End Function
    ''' <summary>
    ''' Registers the bill-wise detail columns. Each name matches a column returned by
    ''' Get_Report_SalEst_BillWise_Dtl_Query.
    ''' </summary>
    Public Sub Set_Report_SalEst_BillWise_Dtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        ' SalEst_No is added with width 0 and True as the fourth argument, as are the other
        ' width-0 key columns in these column sets.
        MyRep.Add("SalEst_No", "ES Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Ref_No", "ES No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("SalEst_Net_Amt", "Estimate Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Status", "Status", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Time", "Estimate Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)


        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub


    ''' <summary>
    ''' Returns the same columns as the detail query, but always restricted to rows whose Status is
    ''' 'Pending' as computed when the table was built.
    ''' </summary>
    Public Function Get_Report_SalEst_BillWise_PendingDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer _
                                                            , ByVal Report_Profit_query As String, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql += " SalEst_No, SalEst_Ref_No, SalEst_Date, SalEst_Net_Amt, SalEst_Cust_Code"
        Sql += ", SalEst_Item_Disc_Amt, SalEst_Cash_Disc1_Perc, SalEst_Cash_Disc1_Amt, GST,SGST,CGST,IGST"
        Sql += ", SalEst_Round_Off_Amt"
        Sql += ", Cust_Id, Cust_Name,Status"
        Sql += ", Salest_Total_Qty, SalEst_Time"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from " & TmpSqlTable
        ' The filter is fixed, so Drill_Down_Report_Query does not narrow this report.
        Sql += " where Status='Pending'"
        Return Sql
    End Function
    ''' <summary>
    ''' Registers the pending-detail columns, which match those of the bill-wise detail column set.
    ''' Json is exported only when non-empty on entry.
    ''' </summary>
    Public Sub Set_Report_SalEst_BillWise_PendingDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalEst_No", "ES Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Ref_No", "ES No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("SalEst_Net_Amt", "Estimate Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Status", "Status", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Time", "Estimate Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)


        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub


    ''' <summary>
    ''' Returns a query with one row per item, identified by code, id and name, summing quantity,
    ''' amounts and the GST split from the item-wise table.
    ''' </summary>
    Public Function Get_Report_SalEstt_ItemWise_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer _
                                                            , ByVal Drill_Down_Report_Query As String, ByVal Profit_Report_Query As String)

        Sql = "Select "
        Sql += "  Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(SalEst_Qty) as SalEst_Qty"
        ' The table holds the line amount as Net_Amt, and this sum is aliased back to
        ' SalEst_Net_Amt so that it matches the column definition.
        Sql += ", Sum(Net_Amt) as SalEst_Net_Amt"
        Sql += ", Sum(SalEst_Basic_Amt) As SalEst_Basic_Amt"
        Sql += ", Sum(SalEst_Item_Disc_Amt) as SalEst_Item_Disc_Amt"
        Sql += ", Sum(SalEst_Cash_Disc1_Amt) as SalEst_Cash_Disc1_Amt"
        Sql += ", Sum(GST) as GST"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += " from " & TmpSqlTable
        Sql += " Group by "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Registers the product-summary columns. Item_Code is kept with width 0 alongside the visible
    ''' Item Id and Item Name.
    ''' </summary>
    Public Sub Set_Report_SalEst_ItemWise_ProdSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Returns the item-wise rows line by line, renaming Net_Amt to SalEst_Net_Amt. The optional
    ''' Drill_Down_Report_Query becomes the WHERE clause.
    ''' </summary>
    Public Function Get_Report_SalEst_ItemWise_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer _
                                                              , ByVal Drill_Down_Report_Query As String, ByVal Profit_Report_Query As String)

        Sql = "Select "
        Sql += " Item_Code"
        Sql += ", SalEst_No"
        Sql += ", SalEst_Date"
        Sql += ", SalEst_Ref_No"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", SalEst_Qty"
        Sql += ", SalEst_Selling"
        Sql += ", Net_Amt as SalEst_Net_Amt"
        Sql += ", SalEst_Basic_Amt"
        Sql += ", SalEst_Item_Disc_Perc"
        Sql += ", SalEst_Item_Disc_Amt"
        Sql += ", SalEst_Cash_Disc1_Amt"
        Sql += ", SalEst_Vat_Perc"
        Sql += ", GST"
        Sql += ", SGST"
        Sql += ", CGST"
        Sql += ", IGST"
        Sql += ", Ctr_Code"
        Sql += " from " & TmpSqlTable
        ' The drill-down text must be a bare condition, because " where " is added here.
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " & Drill_Down_Report_Query & ""
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the product-detail columns, whose names match the aliases from
    ''' Get_Report_SalEst_ItemWise_ProdDtl_Query. Json is exported only when non-empty on entry.
    ''' </summary>
    Public Sub Set_Report_SalEst_ItemWise_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_No", "Es No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Date", "Es Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Ref_No", "Es No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Item_Disc_Perc", "Item Disc %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SalEst_Vat_Perc", "GST %", 80, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub




End Module
