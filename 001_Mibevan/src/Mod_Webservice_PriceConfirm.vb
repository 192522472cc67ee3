' Builds the price-confirmation detail report for the web service.
' Generate_Report_Nodes_Stock_Priceconfirm adds the report's navigation nodes to a TreeView and
' can return that tree as JSON. Generate_Report_Stock_priceconfirm fills a per-till temporary SQL
' table for a date range. Get_Report_Stock_pricecnfm_ProdDtl_Query reads that table back, and
' Set_Report_Stock_pricecnfm_ProdDtl_Columns describes the grid columns for those rows. The table
' must be generated before the query runs, and the query's field names must match the names
' registered as columns.
Imports ZendeNo

Module Mod_Webservice_PriceConfirm

    ''' <summary>
    ''' Json works both as a flag and as the output. A caller passing an empty string gets the empty
    ''' string back and only the tree is built. A caller passing any non-empty text gets it replaced
    ''' by the serialised tree. Any exception returns its message instead, so callers cannot tell
    ''' success from failure by type alone.
    ''' </summary>
    Public Function Generate_Report_Nodes_Stock_Priceconfirm(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try

            Dim Myroot As TreeNode = New TreeNode()
            With Myroot
                .Text = "Price Confirm Detail"
                .Name = "PriceConfDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Myroot)

            With Tv_RepBar
                ' The root is looked up by the Name key "PriceConfDtl" set above, so the key and
                ' the Name must stay identical.
                .Nodes("PriceConfDtl").Nodes.Add("PriceConfirmDtl", "Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim Ctxt As String = ""

            If Json <> "" Then
                ' Every top-level node in the TreeView is serialised, including nodes a caller
                ' added earlier. With only this report's nodes the result is
                ' {"data":[{"name":"PriceConfDtl","text":"Price Confirm
                ' Detail","child":[{"name":"PriceConfirmDtl","text":"Detail"}]}]}.
                For Each Pnode As TreeNode In Tv_RepBar.Nodes
                    If Ctxt <> "" Then Ctxt &= ", "
                    Ctxt &= "{"
                    Ctxt &= """name"":""" & Pnode.Name & """,""text"":""" & Pnode.Text & """"

                    If Pnode.GetNodeCount(False) > 0 Then
                        Ctxt &= ","
                        Ctxt &= """child"":["
                        Dim GetChild As String = Get_TreeNode_Child(Pnode)
                        Ctxt &= GetChild
                        Ctxt &= "]"
                    End If
                    Ctxt &= "}"
                Next

                Json = "{""data"":[" & Ctxt & "]}"
            End If

            Return Json

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Recursively serialises each child node as {"name","text"} and adds a "child" array only when
    ''' that node has its own children. It returns the comma-separated objects without surrounding
    ''' brackets, and the caller wraps them in [ ].
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim Ctxt As String = ""
        For Each xNode As TreeNode In ParentNode.Nodes
            If Ctxt <> "" Then Ctxt &= ", "
            Ctxt &= "{"
            Ctxt &= """name"":""" & xNode.Name & """,""text"":""" & xNode.Text & """"
            If xNode.GetNodeCount(False) > 0 Then
                Ctxt &= ","
                Ctxt &= """child"":["
                Dim GetChild As String = Get_TreeNode_Child(xNode)
                Ctxt &= GetChild
                Ctxt &= "]"
            End If
            Ctxt &= "}"
        Next

        Return Ctxt
    End Function


    ''' <summary>
    ''' Returns "" on success or the exception message on failure. When the caller passes an empty
    ''' TmpSqlTable, the generated table name is written back through ByRef so later queries use the
    ''' same table.
    ''' </summary>
    Public Function Generate_Report_Stock_priceconfirm(ByRef TmpSqlTable As String, FromDt_Value As DateTime, ToDt_Value As DateTime, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)

        Try
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_SplitStock"

            ' SELECT ... INTO below fails if the table already exists, so any earlier copy is
            ' dropped first.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"
            Sql &= " Pc_No, Pc_date"
            Sql &= ", User_Id"
            Sql &= ", Ctr_Code"

            ' The 1/0 confirmation flags become the display text 'Yes' or an empty string. Any
            ' value other than 1, including NULL, shows as blank.
            Sql &= ", Case when Pc_Stock_Conf = 1 then 'Yes' else '' end Price_Confirmed"
            Sql &= ", Case when Pc_Out_Conf = 1 then 'Yes' else '' end Out_Confirmed"
            Sql &= ", Purc_Dist_Code, Dist_Id, Dist_Name"

            Sql &= ", Purc_No, Purc_Ref_No, Purc_Date"
            Sql &= ", Purc_Inv_Dt, Purc_Inv_no, Purc_Inv_Amt"
            Sql &= ", ts"

            Sql &= " into " & TmpSqlTable
            Sql &= " from Audit_Price_Confirm Head with (nolock)"

            ' The inner join keeps only confirmations whose Pc_Tran_No matches a purchase number.
            ' The distributor join is outer, so a purchase with no distributor record still
            ' appears with null Dist_Id and Dist_Name.
            Sql &= " Inner join ("
            Sql &= " Select Purc_No, Purc_Ref_No, Purc_Date"
            Sql &= ", Purc_Dist_Code, Purc_Inv_Dt, Purc_Inv_no, Purc_Inv_Amt"
            Sql &= " from tran_purc_head with (nolock)"
            Sql &= " ) Pur on Purc_No = Pc_Tran_No"

            Sql &= " left outer join ("
            Sql &= " Select Dist_Code, Dist_Id, Dist_Name from Mast_Distributor"
            Sql &= " ) Dist on Dist_Code = Purc_Dist_Code"

            ' Equal dates use an equality test. Different dates use BETWEEN, which includes both
            ' ends.
            If FromDt_Value <> ToDt_Value Then
                Sql &= " where Pc_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql &= " where Pc_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If

            Con.Execute(Sql)


            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds and returns the read-back query, which is also left in the shared Sql variable.
    ''' Drill_Down_Report_Query is appended verbatim as the WHERE condition, so it must use the
    ''' temporary table's column names.
    ''' </summary>
    Public Function Get_Report_Stock_pricecnfm_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)

        Sql = "Select"
        Sql &= " Pc_No, Pc_Date"
        Sql &= ", Price_Confirmed"
        Sql &= ", Out_Confirmed"
        Sql &= ", Purc_Dist_Code, Dist_Id, Dist_Name"

        Sql &= ", Purc_No, Purc_Ref_No, Purc_Date"
        Sql &= ", Purc_Inv_Dt, Purc_Inv_no, Purc_Inv_Amt"

        Sql &= ", User_Id, Ctr_Code"

        Sql &= " from " & TmpSqlTable

        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " where " & Drill_Down_Report_Query
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Registers one column per field returned by the query above, matched by field name. The
    ''' column JSON replaces Json only when a non-empty Json was passed in, following the same flag
    ''' convention as the tree builder.
    ''' </summary>
    Public Sub Set_Report_Stock_pricecnfm_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Pc_No", "PC No", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Pc_Date", "Approved Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Price_Confirmed", "Price Approved", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Confirmed", "Payment Approved", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Dist_Code", "Dist_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Id", "Dist Id", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Purc_No", "Purchase Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Ref_No", "Purc No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Date", "Purc Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_Dt", "Inv Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_no", "Inv No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_Amt", "Inv Amount", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

End Module
