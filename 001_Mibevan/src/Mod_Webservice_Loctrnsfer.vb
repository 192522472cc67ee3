' Builds the location-transfer report: it adds a two-level menu of report choices to a TreeView
' and can serialise that tree as JSON, runs the Sp_Loca_Transfer_Dtl procedure for a date range,
' and then composes SELECT text and column layouts for a bill-wise summary and an item-detail
' view. The query builders write their text into the shared Sql variable and read from
' tmp_Loca_tranfer_hdr and tmp_Loca_tranfer_dtl. Each column routine adds its columns in the same
' order as its matching query's select list. The item-detail query and its column routine must get
' the same seven flags so that their column sets agree.
Imports ZendeNo

Module Mod_Webservice_Loctrnsfer

    Public Function Generate_Report_Nodes_Stock_Location_Transfer(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String

        Try
            Dim Var_Node As New TreeNode
            With Var_Node
                .Text = "Location Transfer"
                .Name = "LocationTransferdtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With

            Tv_RepBar.Nodes.Add(Var_Node)

            With Tv_RepBar
                ' The lookup by key depends on the Name given to Var_Node above; renaming one
                ' without the other breaks the lookup.
                .Nodes("LocationTransferdtl").Nodes.Add("LocaTransSum", "Location Transfer Bill wise")
                .Nodes("LocationTransferdtl").Nodes.Add("LocaTransDetail", "Location Transfer Detail")

                .ExpandAll()

                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim Str_Json As String = ""

            ' Json works only as a flag here: its incoming text is tested for emptiness and never
            ' parsed.
            If Json <> "" Then
                ' Walks every top-level node of Tv_RepBar, including any added before this call.
                ' On a tree that starts empty, the result is
                ' {"data":[{"name":"LocationTransferdtl","text":"Location
                ' Transfer","child":[{"name":"LocaTransSum","text":"Location Transfer Bill
                ' wise"},{"name":"LocaTransDetail","text":"Location Transfer Detail"}]}]}.
                For Each Parent_Node As TreeNode In Tv_RepBar.Nodes
                    If Str_Json <> "" Then Str_Json += ", "
                    Str_Json += "{"
                    Str_Json += """name"":""" & Parent_Node.Name & """,""text"":""" & Parent_Node.Text & """"
                    ' A "child" array is emitted only for nodes with direct children, so leaf
                    ' objects carry just name and text.
                    If Parent_Node.GetNodeCount(False) > 0 Then
                        Str_Json += ","
                        Str_Json += """child"":["
                        Dim var_JSON As String = Get_TreeNode_Child(Parent_Node)
                        Str_Json += var_JSON
                        Str_Json += "]"
                    End If
                    Str_Json += "}"
                Next

                Json = "{""data"":[" & Str_Json & "]}"
            End If

            Generate_Report_Nodes_Stock_Location_Transfer = Json

        Catch ex As Exception
            Generate_Report_Nodes_Stock_Location_Transfer = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Recursively returns the children of ParentNode as comma-separated objects without the
    ''' enclosing brackets, which the caller adds. It returns "" when there are no children.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String

        Dim Json As String = ""

        For Each Child_Node As TreeNode In ParentNode.Nodes

            If Json <> "" Then Json += ", "
            Json += "{"
            Json += """name"":""" & Child_Node.Name & """,""text"":""" & Child_Node.Text & """"
            ' GetNodeCount(False) counts only direct children; deeper levels are reached by the
            ' recursive call.
            If Child_Node.GetNodeCount(False) > 0 Then
                Json += ","
                Json += """child"":["
                Dim Var_JSON As String = Get_TreeNode_Child(Child_Node)
                Json += Var_JSON
                Json += "]"
            End If

            Json += "}"

        Next

        Get_TreeNode_Child = Json

    End Function

    ''' <summary>
    ''' Declared without an As clause, so it returns Object: "" on success or the exception message
    ''' on failure. TmpSqlTable, when empty, gets a name built from Till_Name and is passed back to
    ''' the caller through ByRef.
    ''' </summary>
    Public Function Generate_Report_Stock_Location_Transfer(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)

        Try


            If TmpSqlTable = "" Then
                TmpSqlTable = "TmpRep_" & Till_Name & "_SplitStock"
            End If

            ' Both dates go through Sql_Date_Text and are wrapped in single quotes inside the Exec
            ' text.
            Sql = "Exec Sp_Loca_Transfer_Dtl '" & Sql_Date_Text(FromDt_Value) & "','" & Sql_Date_Text(ToDt_Value) & "'"
            Con.Execute(Sql)

            Generate_Report_Stock_Location_Transfer = ""

        Catch ex As Exception
            Generate_Report_Stock_Location_Transfer = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' A non-empty Drill_Down_Report_Query replaces the company filter entirely and is appended
    ''' verbatim after " where ", so it must be a complete condition. For company code 2 and no
    ''' drill-down, the text ends "from tmp_Loca_tranfer_hdr where Loca_Comp=2".
    ''' </summary>
    Public Function Get_Report_Stock_LocTrnsfer_Sum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Prop_Multiple_Company_Code As Integer)

        Sql = "Select"
        Sql += " Loca_No, Loca_Ref_No"
        Sql += ", Loca_Date"
        Sql += ", Source_Location"
        Sql += ", Destination_Location"
        Sql += ", User_Id, Ctr_Code"

        Sql += " from tmp_Loca_tranfer_hdr"

        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query

        Else
            Sql += " where Loca_Comp=" & Prop_Multiple_Company_Code

        End If


        Get_Report_Stock_LocTrnsfer_Sum_Query = Sql

    End Function

    ''' <summary>
    ''' Loca_No is added with width 0 as its first column. If Json is non-empty on entry, it is
    ''' replaced by the exported column definitions.
    ''' </summary>
    Public Sub Set_Report_Stock_LocTrnsfer_Sum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Loca_No", "Loca_No", 0, True)
        MyRep.Add("Loca_Ref_No", "Transfer No", 100, , , , "L")
        MyRep.Add("Loca_Date", "Transfer Date", 100, , "dd/MM/yyyy", , "L")
        MyRep.Add("Source_Location", "Source Location", 250, , , , "L", True)
        MyRep.Add("Destination_Location", "Destination Location", 250, , , , "L")
        MyRep.Add("User_Id", "User", 100, , , , "L")
        MyRep.Add("Ctr_Code", "Ctr Code", 100, , , , "L")

        If Json <> "" Then

            Json = MyRep.Export_Columns_2_Json

        End If

    End Sub

    ''' <summary>
    ''' Variant columns are added only for HyperMarket or Apparel installs, in the fixed order
    ''' Brand, Style, Design, Colour, Size, Gender, Material, whatever the parameter order. For
    ''' Apparel with only Var_Brand and Var_Size set, the list runs "Item_id, Item_Name,
    ''' Var_Brand_Name, Var_Size_Name, Batch_Selling, ...".
    ''' </summary>
    Public Function Get_Report_Stock_LocTransfer_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Prop_Multiple_Company_Code As Integer, _
                                                               ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)

        Sql = "Select"
        Sql += " Loca_No,Loca_Ref_No"
        Sql += ", From_Location,Destination_Location"

        Sql += ", Item_id, Item_Name"

        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand = True Then
                Sql += ", Var_Brand_Name"
            End If
            If Var_Style = True Then
                Sql += ", Var_Style_Name"
            End If
            If Var_Design = True Then
                Sql += ", Var_Design_Code"
            End If
            If Var_Colour = True Then
                Sql += ", Var_Colour_Name"
            End If
            If Var_Size = True Then
                Sql += ", Var_Size_Name"
            End If
            If Var_Gender = True Then
                Sql += ", Var_Gender_Name"
            End If
            If Var_Material = True Then
                Sql += ", Var_Material_Name"
            End If
        End If

        Sql += ", Batch_Selling,Batch_Mrp,Loca_Qty,Loca_Net_Amt"

        Sql += " From tmp_Loca_tranfer_dtl"

        ' The filter rule matches the summary query: a drill-down condition replaces the Loca_Comp
        ' filter rather than being combined with it.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query

        Else
            Sql += " where Loca_Comp=" & Prop_Multiple_Company_Code

        End If


        Get_Report_Stock_LocTransfer_ProdDtl_Query = Sql

    End Function

    ''' <summary>
    ''' Repeats the query's business-type test and flag order, so each shown column lines up with a
    ''' selected field.
    ''' </summary>
    Public Sub Set_Report_Stock_LocTransfer_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, _
                                                     ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)

        MyRep.Add("Loca_No", "Loca_No", 0, True)
        MyRep.Add("Loca_Ref_No", "Transfer No", 80, , , , "L")
        MyRep.Add("From_Location", "Source Location", 150, , , , "L", True)
        MyRep.Add("Destination_Location", "Destination Location", 150, , , , "L")
        MyRep.Add("Item_id", "Item Id", 80, , , , "L")
        MyRep.Add("Item_Name", "Item Name", 200, , , , "L")

        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Var_Brand = True Then
                MyRep.Add("Var_Brand_Name", "Brand", 100, , , , "L")
            End If
            If Var_Style = True Then
                MyRep.Add("Var_Style_Name", "Style", 100, , , , "L")
            End If
            If Var_Design = True Then
                MyRep.Add("Var_Design_Code", "Design", 100, , , , "L")
            End If
            If Var_Colour = True Then
                MyRep.Add("Var_Colour_Name", "Colour", 100, , , , "L")
            End If
            If Var_Size = True Then
                MyRep.Add("Var_Size_Name", "Size", 100, , , , "L")
            End If
            If Var_Gender = True Then
                MyRep.Add("Var_Gender_Name", "Gender", 100, , , , "L")
            End If
            If Var_Material = True Then
                MyRep.Add("Var_Material_Name", "Material", 100, , , , "L")
            End If
        End If

        MyRep.Add("Batch_Selling", "Selling", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Batch_Mrp", "Mrp", 80, , "#,##,##,###.00", , "R")
        ' Only Loca_Qty and Loca_Net_Amt receive the "Sum" argument; Selling and Mrp are formatted
        ' the same way but carry no aggregate.
        MyRep.Add("Loca_Qty", "Transfer Qty", 80, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Loca_Net_Amt", "Net Amt", 100, , "#,##,##,###.00", "Sum", "R")

        ' Like the summary layout, the export happens only when the caller passes a non-empty
        ' Json.
        If Json <> "" Then

            Json = MyRep.Export_Columns_2_Json

        End If

    End Sub

End Module
