' Builds the "Split Stock" branch of the report tree and can serialise the tree into nested JSON
' of name, text and child entries. Generate_Report_Stock_Split fills a work table named after the
' till with the split transactions of a date range. It pairs each split line with the main line of
' the same split, the one whose Split_Sno is 100001. Get_Report_Stock_SpStk_ProdDtl_Query reads
' that table, so it must run after the table is built. Set_Report_Stock_SpStk_ProdDtl_Columns
' defines the grid columns under the aliases that query gives.
Imports ZendeNo

Module Mod_Webservice_SpStk

    ''' <summary>
    ''' Returns Json, unchanged when it came in empty, or the exception's message.
    ''' </summary>
    Public Function Generate_Report_Nodes_Stock_Split(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim TR As TreeNode = Nothing

            TR = New TreeNode
            With TR
                .Text = "Split Stock"
                .Name = "SplitStockdtl"
                .NodeFont = New Drawing.Font("Verdana", 10, Drawing.FontStyle.Bold)

                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TR)

            With Tv_RepBar
                ' Nodes("SplitStockdtl") finds the parent by the Name key set above, so the two
                ' strings must stay equal.
                .Nodes("SplitStockdtl").Nodes.Add("SplitStockDetail", "Split Stock Detail")
                .ExpandAll()
                .Font = New Drawing.Font("Verdana", 9, Drawing.FontStyle.Regular)
                .FullRowSelect = True
            End With


            Dim Cd As String = ""
            Dim Td As String = ""
            ' A non-empty Json on entry is the request for JSON output.
            If Json <> "" Then


                For Each TxRNode As TreeNode In Tv_RepBar.Nodes
                    If Cd <> "" Then Cd += ", "
                    Cd += "{"

                    ' Each node becomes {"name":...,"text":...}, and a "child" array is added only
                    ' when it has children.
                    Cd += """name"":""" & TxRNode.Name & """,""text"":""" & TxRNode.Text & """"

                    ' GetNodeCount(False) counts direct children only; deeper levels are handled
                    ' by the recursion in Get_TreeNode_Child.
                    If TxRNode.GetNodeCount(False) > 0 Then
                        Cd += ","
                        Cd += """child"":["
                        Td = Get_TreeNode_Child(TxRNode)
                        Cd += Td
                        Cd += "]"
                    End If
                    Cd += "}"
                Next

                ' With only this function's nodes in the tree the result is
                ' {"data":[{"name":"SplitStockdtl","text":"Split
                ' Stock","child":[{"name":"SplitStockDetail","text":"Split Stock Detail"}]}]}.
                Json = "{""data"":[" & Cd & "]}"

            End If
            Return Json

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the child objects joined by ", " without brackets; the caller wraps them in
    ''' "child":[...]. It calls itself for each child that has children, so any depth is serialised.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim Cd As String = ""
        Dim Td As String = ""
        For Each TxRNode As TreeNode In ParentNode.Nodes
            If Cd <> "" Then Cd += ", "
            Cd += "{"

            Cd += """name"":""" & TxRNode.Name & """,""text"":""" & TxRNode.Text & """"

            If TxRNode.GetNodeCount(False) > 0 Then
                Cd += ","
                Cd += """child"":["
                Td = Get_TreeNode_Child(TxRNode)
                Cd += Td
                Cd += "]"
            End If
            Cd += "}"
        Next

        Return Cd
    End Function

#Region "Report_SplitStockDtl"

    ''' <summary>
    ''' Declared without a return type, it returns "" on success or the error text.
    ''' </summary>
    Public Function Generate_Report_Stock_Split(ByRef TmpSqlTable As String, _
                                                    ByVal FromDt_Value As Date, _
                                                    ByVal ToDt_Value As Date, _
                                                    ByVal Default_Filter As String, _
                                                    ByVal Prop_Multiple_Company_Code As Integer)

        Try

            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_SplitStock"

            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)


            Sql = "Select s.Split_No As Split_No, Split_Sno, split_item_code, Item_Id, Item_Name, split_qty, split_cost,"
            Sql &= "Main_Item, Main_Id, Main_Name, Main_Qty, Main_Cost,Ref_No,Split_Date,User_Id,Ctr_code"
            Sql &= " into " & TmpSqlTable
            Sql &= " from ("
            Sql &= " Select Split_No, Split_Sno, split_item_code, Item_Id, Item_Name, split_qty, split_cost "
            Sql &= " from Tran_Split_dtl"
            ' The inner join with Mast_Item leaves out lines whose item code is not in the master.
            Sql &= " inner join (Select Item_Code, Item_Id, Item_Name from Mast_Item) i on Item_Code = split_item_code"
            Sql &= " where split_sno < 100001 ) s"
            Sql &= " inner join ("
            Sql &= " Select Head.Split_No, split_item_code Main_Item, Item_Id Main_Id, Item_Name Main_Name, split_qty Main_Qty,Split_Comp,split_cost Main_Cost,Ref_No,Split_Date,User_Id,Ctr_code"
            Sql &= " from Tran_Split_dtl"
            Sql &= " inner join (Select Item_Code, Item_Id, Item_Name from Mast_Item) i on Item_Code = split_item_code"
            Sql &= " Inner join (Select Split_No,Split_Ref_No as Ref_No,Split_Date,User_Id,Ctr_code From Tran_Split_Head)Head on Head.Split_No=Tran_Split_dtl.Split_No"
            Sql &= " where split_sno = 100001"
            Sql &= " ) m on m.Split_No = s.Split_No"

            ' yyyyMMdd with the invariant culture drops the time and reads the same on any server
            ' language. The upper bound is the day after ToDt_Value, so the range covers all of
            ' that day.
            Sql &= " where Split_Date >= '" & FromDt_Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "' and Split_Date < '" & ToDt_Value.AddDays(1).ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'"


            ' The company condition applies to Split_Comp, which comes from the main line's
            ' subquery m.
            Sql &= Get_MCL_Filt("and", "Split_Comp", Prop_Multiple_Company_Code, "", 0, False)

            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function Get_Report_Stock_SpStk_ProdDtl_Query(ByVal TmpSqlTable As String, _
                                                        ByVal Drill_Down_Report_Book_Type As Integer, _
                                                        ByVal Drill_Down_Report_Query As String)

        ' Ref_No is renamed to Split_Ref_No, the name the column setup expects.
        Sql = "Select Split_No,Ref_No as Split_Ref_No,Split_Date,Split_Sno,Split_Item_code,Item_Id,Item_Name,Split_Qty,Split_Cost,Main_Id,Main_Name,Main_Qty,Main_Cost"

        Sql &= " ,User_Id,Ctr_Code"
        Sql &= " From " & TmpSqlTable

        Return Sql

    End Function
    Public Sub Set_Report_Stock_SpStk_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        ' Split_No and Split_Item_code get width 0. The reference number is the column shown under
        ' the caption "Split No".
        MyRep.Add("Split_No", "Split No", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Split_Ref_No", "Split No", 80, False, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Split_Date", "Split Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Split_Sno", "Split Sno", 80, False, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Split_Item_code", "Split_Item_code", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' Only Split_Qty and Main_Qty carry a Sum; the cost columns have none.
        MyRep.Add("Split_Qty", "Split Qty", 80, False, "#,##,##,###.00", "Sum", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Split_Cost", "Split Cost", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Main_Id", "Main Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Main_Name", "Main Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Main_Qty", "Main Qty", 80, False, "#,##,##,###.00", "Sum", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Main_Cost", "Main Cost", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' As in the sales reports, a non-empty Json asks for the columns as JSON, which replace
        ' it.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

End Module
