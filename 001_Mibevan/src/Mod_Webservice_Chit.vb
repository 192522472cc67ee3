''' <summary>
''' Builds the Chit group of a report menu and the SQL behind its four reports.
''' Generate_Report_Nodes_Chit adds the group and its report nodes to a TreeView and, when asked,
''' serialises the whole tree to JSON, with Get_TreeNode_Child walking children recursively.
''' Generate_Report_Chit must run before any report query: it drops and rebuilds a per-till table of
''' chit receipts for the chosen dates and hands its name back. Each Get_..._Query then reads that
''' table, and the matching Set_..._Columns registers columns named after that query's output
''' aliases. The first two public functions return the exception message instead of throwing.
''' </summary>
Module Mod_Webservice_Chit

    ''' <summary>
    ''' Json is both a flag and an output. When it is empty, no JSON is built and "" is returned.
    ''' Any other value is replaced by the serialised tree, which covers every root node in
    ''' Tv_RepBar, not just ChitSum.
    ''' </summary>
    Public Function Generate_Report_Nodes_Chit(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim RepGrpNode As New TreeNode  'Tree Node for grouping reports
            With RepGrpNode
                .Text = "Chit"
                .Name = "ChitSum"
                .NodeFont = New Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With

            ' The node must be in the collection before the lines below, because they find it by
            ' its key "ChitSum" to attach the report nodes.
            Tv_RepBar.Nodes.Add(RepGrpNode)

            With Tv_RepBar
                ' Each key becomes the "name" field and each caption the "text" field in the JSON
                ' output.
                .Nodes("ChitSum").Nodes.Add("ChitMonSum", "Monthly Summary")
                .Nodes("ChitSum").Nodes.Add("ChitDailySum", "Daily Summary")
                .Nodes("ChitSum").Nodes.Add("ChitLedSum", "Customer wise Summary")
                .Nodes("ChitSum").Nodes.Add("ChitDetail", "Detail")

                .ExpandAll()

                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            '--------- For Json
            Dim Jstr As String = ""
            Dim TempJstr As String
            If Json <> "" Then
                ' With only this group present the result is
                ' {"data":[{"name":"ChitSum","text":"Chit","child":[{"name":"ChitMonSum","text":"Monthly
                ' Summary"}, ...]}]}. Sibling objects are separated by ", ".
                For Each Node As TreeNode In Tv_RepBar.Nodes
                    If Jstr <> "" Then Jstr += ", "
                    Jstr += "{"
                    Jstr += """name"":""" & Node.Name & """,""text"":""" & Node.Text & """"
                    ' The "child" array is written only when a node has direct children, so leaf
                    ' nodes carry just name and text.
                    If Node.GetNodeCount(False) > 0 Then
                        Jstr += ","
                        Jstr += """child"":["
                        TempJstr = Get_TreeNode_Child(Node)
                        Jstr += TempJstr
                        Jstr += "]"
                    End If
                    Jstr += "}"
                Next

                Json = "{""data"":[" + Jstr + "]}"
            End If


            Return Json

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the comma-separated child objects without brackets, because the caller adds the
    ''' surrounding [ ]. It recurses to any depth and returns "" when a node has no children.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim Jstr As String = ""
        Dim TempJstr As String

        For Each CNode As TreeNode In ParentNode.Nodes
            If Jstr <> "" Then Jstr += ", "
            Jstr += "{"
            Jstr += """name"":""" & CNode.Name & """,""text"":""" & CNode.Text & """"
            If CNode.GetNodeCount(False) > 0 Then
                Jstr += ","
                Jstr += """child"":["
                TempJstr = Get_TreeNode_Child(CNode)
                Jstr += TempJstr
                Jstr += "]"
            End If
            Jstr += "}"
        Next

        Return Jstr
    End Function

    ''' <summary>
    ''' The function has no declared return type, so it returns Object. That value is "" on success
    ''' or the error message on failure. TmpSqlTable is ByRef so the caller receives the table name
    ''' to pass to the query builders.
    ''' </summary>
    Public Function Generate_Report_Chit(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)
        Try
            ' Including Till_Name gives each till its own table, so one till rebuilding its table
            ' does not touch another's.
            TmpSqlTable = "TmpRep_" & Till_Name & "_Chit"
            ' The drop is required because SELECT ... INTO fails when the target table already
            ' exists.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"
            Sql += " Chit_Name, Chit_No, Chit_RefNo, Chit_Date, Chit_Cust_Code"
            Sql += ", isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name, isnull(Cust_Mobile, '') as Cust_Mobile, isnull(Cust_Address_1, '') as Cust_Address_1,Cust_Status"
            Sql += ", Cash, Cheque, CreditCard, Coupon"
            Sql += ", Chit_Amount"
            Sql += ", User_Id, Ctr_Code"
            Sql += ", ChqBankName, ChqDate, ChqNo, CardNo"

            Sql += " into " & TmpSqlTable
            Sql += " from Tran_Chit_Head Head with (nolock) "
            Sql += " inner join (Select Chit_Code As ChitCode, Chit_Name from Mast_Chit with (nolock)) Mst on Mst.ChitCode = Head.Chit_Code "
            ' The inner joins keep only chits that have a master row and a matching payment row.
            ' The left join keeps chits with no customer, and isnull turns their customer text
            ' fields into ''. Cust_Status stays NULL for those chits.
            Sql += " inner join View_ChitReceipt_Payment on Bill_Paym_no = Chit_Paym_Ref_No"
            Sql += " left outer join (Select Cust_Code, Cust_Id, Cust_Name, Cust_Mobile, Cust_Address_1,Cust_Status from Mast_Customer with (nolock)) Cust on Cust_Code = Chit_Cust_Code"

            ' BETWEEN includes both ends, so a range from the 1st to the 31st keeps both of those
            ' days. When the two dates are equal, a plain equality test is used instead.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where Chit_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Chit_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If

            ' The extra filter is wrapped in parentheses so that any OR inside it cannot override
            ' the date condition.
            If Default_Filter <> "" Then
                Sql += " and  (" & Default_Filter & ")"
            End If

            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Grouping by both month and year keeps the same month of different years apart.
    ''' min(Chit_Date) supplies one real date per group for the "MMMM yyyy" column. For example,
    ''' receipts on the 3rd and 20th of one month become one row dated the 3rd, shown as month and
    ''' year.
    ''' </summary>
    Public Function Get_Report_Chit_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql += " Chit_Name, month(Chit_Date) as month_Chit_Date, year(Chit_Date) as year_Chit_Date, min(Chit_Date) Chit_Date, Sum(Chit_Amount) as Chit_Amount"
        Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"

        Sql += " from " & TmpSqlTable
        Sql += " Group by Chit_Name, month(Chit_Date), year(Chit_Date)"
        Return Sql

    End Function
    ''' <summary>
    ''' The registered column names must match the aliases in the matching query. Cash, Cheque,
    ''' CreditCard and Coupon are selected but not registered here. The Json argument follows the
    ''' same rule as in Generate_Report_Nodes_Chit: non-empty means replace it with the column list.
    ''' </summary>
    Public Sub Set_Report_Chit_MonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Chit_Name", "Chit Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Chit_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Chit_Amount", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Public Function Get_Report_Chit_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql += " Chit_Name, Chit_Date, Sum(Chit_Amount) as Chit_Amount"
        Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"

        Sql += " from " & TmpSqlTable
        ' The drill-down condition goes before Group by, so it filters individual receipts before
        ' they are summed per chit and day.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
        End If
        Sql += " Group by Chit_Name, Chit_Date"
        Return Sql
    End Function
    ''' <summary>
    ''' Same column layout as the monthly summary, except the date uses a day format in a narrower
    ''' column.
    ''' </summary>
    Public Sub Set_Report_Chit_DailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Chit_Name", "Chit Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Chit_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Chit_Amount", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Public Function Get_Report_Chit_CustSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        ' Cust_Status is not in the Group by, so Max picks one value per group. Max of 0 gives
        ' 'IN-ACTIVE', 1 gives 'ACTIVE', and NULL or any other value gives NULL. Chits with no
        ' customer have Cust_Id '', so they group together under each chit name.
        Sql += " Chit_Name, Cust_Id, Cust_Name,Case when Max(cust_Status)=0 then 'IN-ACTIVE' When Max(Cust_Status)=1 Then 'ACTIVE' End As Status, Sum(Chit_Amount) as Chit_Amount, Cust_Mobile, Cust_Address_1"
        Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"

        Sql += " from " & TmpSqlTable
        Sql += " Group by Chit_Name, Cust_Id, Cust_Name, Cust_Mobile, Cust_Address_1"
        Return Sql
    End Function
    ''' <summary>
    ''' Column names line up with the customer-summary aliases, including the computed Status
    ''' column.
    ''' </summary>
    Public Sub Set_Report_Chit_CustSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Chit_Name", "Chit Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Id", "Customer ID", 70, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Customer Name", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Status", "Active Status", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Chit_Amount", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Mobile", "Customer Mobile", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Address_1", "Customer Address", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Public Function Get_Report_Chit_Detail_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select"
        ' The same status mapping as the customer summary, applied per row without aggregation, so
        ' chits with no customer get a NULL status.
        Sql += " Chit_Name, Chit_No, Chit_RefNo, Chit_Date, Cust_Name,Case when cust_Status=0 then 'IN-ACTIVE' When Cust_Status=1 Then 'ACTIVE' End As Status, Chit_Amount"
        Sql += ", Cash, Cheque, CreditCard, Coupon"
        Sql += ", User_Id, Ctr_Code, Chit_Cust_Code"

        Sql += " from " & TmpSqlTable
        ' With no drill-down condition, every row of the per-till table is returned unsummarised.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
        End If
        Return Sql
    End Function
    ''' <summary>
    ''' Chit_No and Chit_Cust_Code are registered with width 0 and the fourth argument True, unlike
    ''' the visible columns. They match fields the detail query selects.
    ''' </summary>
    Public Sub Set_Report_Chit_Detail_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Chit_Name", "Chit Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Chit_No", "Chit Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Chit_RefNo", "ChitNo", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Chit_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Chit_Amount", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cust_Name", "Customer Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Status", "Active Status", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Chit_Cust_Code", "Cust_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

End Module
