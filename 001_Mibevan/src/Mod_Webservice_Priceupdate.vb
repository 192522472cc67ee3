' Builds the selling-price change report for the web service, following the same four-step pattern
' as the price-confirmation report. The first step builds the navigation tree and optional JSON.
' The second copies price-edit audit rows for a date range into a per-till temporary table. The
' third builds the read-back query, and the fourth describes the grid columns. The
' WholeSale/Wholesale argument must have the same value for the query and the column setup,
' because both add or omit the same six wholesale-rate fields.
Imports ZendeNo

Module Mod_Webservice_Priceupdate

    ''' <summary>
    ''' Returns the tree as {"data":[...]} JSON only when Json arrives non-empty. Otherwise it
    ''' returns the input unchanged, and on error it returns the exception message.
    ''' </summary>
    Public Function Generate_Report_Nodes_Stock_Pricechange(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try

            Dim Myroot As TreeNode = New TreeNode()
            With Myroot
                .Text = "Selling Price Update Detail"
                .Name = "SPUpdateDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Myroot)

            With Tv_RepBar
                ' Looks up the root by the key "SPUpdateDtl", so the key must match the Name
                ' assigned above.
                .Nodes("SPUpdateDtl").Nodes.Add("SPUpdtProdDtl", "Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim Ctxt As String = ""

            If Json <> "" Then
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
    ''' Recursive helper that returns comma-joined node objects without brackets. A node gets a
    ''' "child" array only when it has children.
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
    ''' Returns "" on success or the exception message on failure. A blank TmpSqlTable is replaced
    ''' by a till-based name and handed back through ByRef.
    ''' </summary>
    Public Function Generate_Report_Stock_Pricechange(ByRef TmpSqlTable As String, ByVal FromDt_Value As DateTime, ByVal ToDt_Value As DateTime, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)

        Try
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_SPUpdt"

            ' The existing table is dropped because SELECT ... INTO creates the table and would
            ' fail if it already existed.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"
            ' DATEDIFF counts whole days since day 0, and DATEADD adds them back to day 0. This
            ' strips the time, so a change made at 14:35 becomes 00:00 of that same day.
            Sql &= " dateadd(dd,0, DATEDIFF(dd, 0, ts) ) as SPupdt_date"
            Sql &= ", User_Id"
            Sql &= ", Ctr_Code"

            Sql &= ", RE_Item_Code as Item_Code"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"
            Sql &= ", RE_Old_Selling as Old_Selling"
            Sql &= ", RE_New_Selling as New_Selling"
            Sql &= ", RE_Old_Mrp as Old_Mrp"
            Sql &= ", RE_New_Mrp as New_Mrp"
            Sql &= ", RE_Old_Ws1 as Old_Ws1"
            Sql &= ", RE_New_Ws1 as New_Ws1"
            Sql &= ", RE_Old_Ws2 as Old_Ws2"
            Sql &= ", RE_New_Ws2 as New_Ws2"
            Sql &= ", RE_Old_Ws3 as Old_Ws3"
            Sql &= ", RE_New_Ws3 as New_Ws3"
            Sql &= ", ts"

            Sql &= " into " & TmpSqlTable
            Sql &= " from Audit_Rate_Edit Head with (nolock)"

            ' The inner join drops audit rows whose item code no longer exists in Mast_Item. The
            ' outer joins to manufacturer, brand and the three category tables bring in columns
            ' that Default_Filter can reference.
            Sql &= " inner join (Select Item_Code, Item_Id, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter from Mast_Item) Item on Item.Item_Code = RE_Item_Code"
            Sql &= " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from Mast_Mfr with (nolock)) Mfr on Mfr_Code = Item_Mfr"
            Sql &= " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from mast_Brand with (nolock)) Brand on Brand_Code = Item_Brand"
            Sql &= " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major with (nolock)) Major on Maj_Code = Item_Cat_Major"
            Sql &= " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor with (nolock)) Minor on Min_Code = Item_Cat_Minor"
            Sql &= " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter with (nolock)) Inter on Int_Code = Item_Cat_Inter"

            ' The distributor tables are joined only when the filter mentions Dist_code, compared
            ' case-insensitively. An item linked to several distributors then produces one row per
            ' linked distributor.
            If (Default_Filter.ToUpper.Contains("Dist_code".ToUpper)) Then
                Sql &= " Left outer join (select distitem_dist_code,Distitem_item_code from mast_dist_item_dtl) dist on distitem_item_code=Item.item_code"
                Sql &= " left outer join (select dist_code,Dist_id,Dist_Name from mast_distributor) Distributor on Dist_code=Distitem_dist_code"
            End If

            If FromDt_Value <> ToDt_Value Then
                ' Filtering on the day-truncated timestamp makes the range cover whole days. For
                ' example, with both dates equal, every change from midnight to midnight of that
                ' day matches.
                Sql &= " where dateadd(dd,0, DATEDIFF(dd, 0, ts) ) between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql &= " where dateadd(dd,0, DATEDIFF(dd, 0, ts) ) = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If

            ' Default_Filter is inserted as raw SQL inside parentheses, so its own OR terms cannot
            ' escape the date condition.
            If Default_Filter <> "" Then
                Sql &= " and (" & Default_Filter & ")"
            End If
            Con.Execute(Sql)

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the read-back query, which is also stored in the shared Sql variable. The six
    ''' wholesale old/new fields are selected only when WholeSale is 1, and Drill_Down_Report_Query
    ''' is appended unchanged as the WHERE condition.
    ''' </summary>
    Public Function Get_Report_Stock_Sp_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal WholeSale As Integer)

        Sql = "Select "
        Sql &= " SPUpdt_Date"
        Sql &= ", Item_Code"
        Sql &= ", Item_Id"
        Sql &= ", Item_Name"
        Sql &= ", Old_Selling"
        Sql &= ", New_Selling"
        Sql &= ", Old_MRP"
        Sql &= ", New_MRP"
        If WholeSale = 1 Then
            Sql &= ", Old_Ws1"
            Sql &= ", New_Ws1"
            Sql &= ", Old_Ws2"
            Sql &= ", New_Ws2"
            Sql &= ", Old_Ws3"
            Sql &= ", New_Ws3"
        End If
        Sql &= ", User_Id"
        Sql &= ", Ctr_Code"
        Sql &= ", Ts"

        Sql &= " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " where " & Drill_Down_Report_Query
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Columns are matched to query fields by name, so the wholesale columns here are added under
    ''' the same WholeSale = 1 test as in the query. Column JSON is produced only when Json was
    ''' passed in non-empty.
    ''' </summary>
    Public Sub Set_Report_Stock_Sp_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Wholesale As Integer)

        MyRep.Add("SPUpdt_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Product Name", 400, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Old_Selling", "Old Selling", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("New_Selling", "New Selling", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
        If Wholesale = 1 Then
            MyRep.Add("Old_Ws1", "Old Ws1", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("New_Ws1", "New Ws1", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Old_Ws2", "Old Ws2", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("New_Ws2", "New Ws2", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Old_Ws3", "Old Ws3", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("New_Ws3", "New Ws3", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Old_MRP", "Old MRP", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("New_MRP", "New MRP", 100, False, "#0.0000", "", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        ' Ts holds the full timestamp, and SPUpdt_Date holds only its day. The "hh:mm tt" format
        ' therefore shows the time of the change next to the date column.
        MyRep.Add("Ts", "Time", 80, False, "hh:mm tt", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
End Module
