' Builds the expense and income report menus as TreeView nodes, which can also be written out as
' JSON, and prepares the SQL behind each report. Generate_Report_Expense and
' Generate_Report_Income first drop and rebuild a per-till work table in the database for the
' chosen date range and company. The Get_..._Query functions then return a SELECT over that table,
' except the cheque-issue and GST reports, which read base tables directly. Each matching
' Set_..._Columns sub registers the result columns on a Bp_Report and can export them as JSON.
' Every builder writes its text into the shared Sql variable and returns it, so the work table
' must exist before that SQL is run. The generator functions return an exception's message instead
' of throwing it.
Imports Newtonsoft.Json
Imports ZendeNo
Module Mod_Webservice_Expense
    ''' <summary>
    ''' Adds three bold parent groups, each with its report children, to Tv_RepBar. If Json arrives
    ''' non-empty, it is replaced with a {"data":[...]} array that describes every root node of the
    ''' tree and, through Get_TreeNode_Child, all of their descendants. An empty Json is returned
    ''' unchanged, so passing "" only fills the tree. If anything throws, the message text is
    ''' returned and Json keeps its incoming value, because it is only assigned at the very end.
    ''' </summary>
    Function Generate_Report_Nodes_Expense(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            'Expenses
            Dim ParentNode = New TreeNode() With {
                .Text = "Expense", .Name = "ExpenseSum", .NodeFont = New Font("Verdana", 10, FontStyle.Bold),
                .BackColor = UserColourGridBackSelectColor, .ForeColor = UserColourGridForeSelectColor
                }
            ' The children below are attached by looking the parent up through its Name key, and a
            ' key lookup returns the first node with that name. So the tree is expected not to
            ' already hold an ExpenseSum node, or the children go to the older one.
            Tv_RepBar.Nodes.Add(ParentNode)
            With Tv_RepBar
                ' The first argument becomes the child's Name, and that is what appears as "name"
                ' in the JSON; the second argument is the visible text.
                .Nodes("ExpenseSum").Nodes.Add("ExpenseMonSum", "Monthly Summary")
                .Nodes("ExpenseSum").Nodes.Add("ExpenseDailySum", "Daily Summary")
                .Nodes("ExpenseSum").Nodes.Add("ExpenseLedSum", "Ledger wise Summary")
                .Nodes("ExpenseSum").Nodes.Add("ExpenseDetail", "Expense Detail")
                .Nodes("ExpenseSum").Nodes.Add("ExpenseGstDtl", "Expense With GST")
                ' ExpandAll opens the whole tree, including groups added earlier. Each With block
                ' sets the same font and FullRowSelect values, so it does not matter which block
                ' runs last.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            'Payment & Expenses
            ParentNode = New TreeNode() With {
                        .Text = "Payment & Expenses      ", .Name = "ExpandPaym", .NodeFont = New Font("Verdana", 10, FontStyle.Bold),
                        .BackColor = UserColourGridBackSelectColor, .ForeColor = UserColourGridForeSelectColor
            }
            ' Like the Expense group, this group is found again by its key, so ExpandPaym must be
            ' unique among the root nodes.
            Tv_RepBar.Nodes.Add(ParentNode)
            With Tv_RepBar
                .Nodes("ExpandPaym").Nodes.Add("ExpPaymMonSum", "Monthly Summary")
                .Nodes("ExpandPaym").Nodes.Add("ExpPaymDailySum", "Daily Summary")
                .Nodes("ExpandPaym").Nodes.Add("ExpPaymLedSum", "Distributor wise Summary")
                .Nodes("ExpandPaym").Nodes.Add("ExpPaymDetail", "Payment Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            'CHEQUE ISSUED DATE
            ParentNode = New TreeNode() With {
            .Text = "Cheque Issued Date      ", .Name = "ExpenseChqIss", .NodeFont = New Font("Verdana", 10, FontStyle.Bold),
            .BackColor = UserColourGridBackSelectColor, .ForeColor = UserColourGridForeSelectColor
            }
            ' The cheque-issue group gets only two children, a summary and a detail entry.
            Tv_RepBar.Nodes.Add(ParentNode)
            With Tv_RepBar
                .Nodes("ExpenseChqIss").Nodes.Add("ExpenseChqIssSum", "Chq Issue Date Summary")
                .Nodes("ExpenseChqIss").Nodes.Add("ExpenseChqIssDetail", "Chq Issue Date Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            Dim jsondata = ""
            Dim strchild = ""
            ' Only root nodes are walked here, and deeper levels come from the recursive helper.
            ' Roots that were in Tv_RepBar before this call are serialised as well, because the
            ' loop reads the whole root collection.
            If Json <> "" Then
                For Each n As TreeNode In Tv_RepBar.Nodes
                    ' The separator is written before every item except the first, giving {...},
                    ' {...} with no trailing comma.
                    If jsondata <> "" Then jsondata &= ", "
                    jsondata &= "{"
                    jsondata &= """name"":""" & n.Name & """,""text"":""" & n.Text & """"
                    ' A "child" array is written only for nodes that have direct children; a leaf
                    ' carries just name and text.
                    If n.GetNodeCount(False) > 0 Then
                        jsondata &= ","
                        jsondata &= """child"":["
                        ' The helper returns the children's objects without brackets, so this
                        ' block adds the opening "child":[ and the closing ].
                        strchild = Get_TreeNode_Child(CType(n, TreeNode))
                        jsondata &= strchild
                        jsondata &= "]"
                    End If
                    jsondata &= "}"
                Next
                ' For the Expense group, the first element reads
                ' {"name":"ExpenseSum","text":"Expense","child":[{"name":"ExpenseMonSum","text":"Monthly
                ' Summary"}, ...]}, and the two other groups follow it inside the data array.
                Json = "{""data"":[" & jsondata & "]}"
            End If
            Return Json
        Catch ex As Exception
            ' The error text travels through the same String result as the JSON, so a caller can
            ' only tell the two apart by their content.
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as the expense version, but adds a single Income group with four
    ''' children. The JSON still covers every root in the tree, so running both generators on one
    ''' TreeView makes the second call's output include the groups added by the first.
    ''' </summary>
    Function Generate_Report_Nodes_Income(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            'Income
            Dim ParentNode = New TreeNode() With {
        .Text = "Income", .Name = "IncomeSum", .NodeFont = New Font("Verdana", 10, FontStyle.Bold),
        .BackColor = UserColourGridBackSelectColor, .ForeColor = UserColourGridForeSelectColor
        }
            ' The children below reach IncomeSum through its key, so that name must not already
            ' exist among the roots.
            Tv_RepBar.Nodes.Add(ParentNode)
            With Tv_RepBar
                .Nodes("IncomeSum").Nodes.Add("IncomeMonSum", "Monthly Summary")
                .Nodes("IncomeSum").Nodes.Add("IncomeDailySum", "Daily Summary")
                .Nodes("IncomeSum").Nodes.Add("IncomeLedSum", "Ledger wise Summary")
                .Nodes("IncomeSum").Nodes.Add("IncomeDetail", "Income Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
            Dim jsondata = ""
            Dim strchild = ""
            ' Json acts as a switch here too: "" means build the tree only, and any other value
            ' asks for the serialised menu.
            If Json <> "" Then
                For Each n As TreeNode In Tv_RepBar.Nodes
                    If jsondata <> "" Then jsondata &= ", "
                    jsondata &= "{"
                    jsondata &= """name"":""" & n.Name & """,""text"":""" & n.Text & """"
                    If n.GetNodeCount(False) > 0 Then
                        jsondata &= ","
                        jsondata &= """child"":["
                        ' Nesting below the roots is serialised by the same recursive helper that
                        ' the expense version uses.
                        strchild = Get_TreeNode_Child(CType(n, TreeNode))
                        jsondata &= strchild
                        jsondata &= "]"
                    End If
                    jsondata &= "}"
                Next
                Json = "{""data"":[" & jsondata & "]}"
            End If
            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' To get Child of particular TreeNode
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        ' Serialises ParentNode's children as comma-separated {"name","text"} objects, adding a
        ' "child" list for any child that has children of its own. The result has no surrounding
        ' brackets, because the caller wraps it. A node with no children yields "".
        Dim jsdata = ""
        Dim strchild = ""
        For Each N As TreeNode In ParentNode.Nodes
            If jsdata <> "" Then jsdata &= ", "
            jsdata &= "{"
            jsdata &= """name"":""" & N.Name & """,""text"":""" & N.Text & """"
            If N.GetNodeCount(False) > 0 Then
                jsdata &= ","
                jsdata &= """child"":["
                ' The recursion follows every level of nesting, and each level wraps its own child
                ' list in brackets. For a child with two leaf children, the output is
                ' {"name":..,"text":..,"child":[{..}, {..}]}.
                strchild = Get_TreeNode_Child(N)
                jsdata &= strchild
                jsdata &= "]"
            End If
            jsdata &= "}"
        Next
        Return jsdata
    End Function
    ''' <summary>
    ''' Rebuilds the expense work table for the current till. It drops the table if present, then
    ''' fills it with SELECT INTO from a UNION ALL of Tran_Voucher rows joined to
    ''' View_Expense_Voucher (Type 'E') and out_distributor rows joined to View_Payment_Payment
    ''' (Type 'P'). TmpSqlTable is handed back ByRef so the query builders below can read the same
    ''' table. Returns "" on success or the exception message on failure; if the failure comes after
    ''' the drop, no table is left.
    ''' </summary>
    Function Generate_Report_Expense(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)
        Try
            ' The name includes Till_Name, so each till value has its own table, and a rerun
            ' replaces the table instead of adding to it.
            TmpSqlTable = "TmpRep_" & Till_Name & "_Exp"
            ' The drop has to come first, because SELECT INTO fails when the target table already
            ' exists. The sysobjects check with Type 'U' makes the drop run only for an existing
            ' user table.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)
            ' The outer SELECT fixes the stored columns and their order. Out_Book_Type is computed
            ' in both branches but is not kept in the work table.
            Sql = "Select"
            Sql &= " Type"
            Sql &= ", Vouch_No, Vouch_Ref_No, Vouch_Date, Vouch_Ledger_Code, Ledger_ID, Ledger_Name, Dist_Area_Name, Vouch_Remarks"
            Sql &= ", Cash, Cheque, CreditCard, Coupon,RTGS,NEFT,WALLET"
            Sql &= ", Vouch_Amt"
            Sql &= ", User_Id, Ctr_Code"
            Sql &= ", ChqBankName, ChqDate, ChqNo, CardNo"
            Sql &= " into " & TmpSqlTable
            Sql &= " from ("
            Sql &= " Select"
            ' The Type letter is what later queries filter and split on: 'E' for this branch and
            ' 'P' for the payment branch.
            Sql &= " 'E' as Type"
            ' Expense rows have no distributor data, so Ledger_Id and Dist_Area_Name are filled
            ' with '' to line up with the payment branch in the UNION ALL.
            Sql &= ", Vouch_No, Vouch_Ref_No, Vouch_Date, Vouch_Ledger_Code, '' as Ledger_Id, isnull(Ledger_Name, '') as Ledger_Name, '' as Dist_Area_Name, Vouch_Remarks"
            Sql &= ", Cash, Cheque, CreditCard, Coupon,RTGS,NEFT,WALLET"
            Sql &= ", Vouch_Amt"
            Sql &= ", User_Id, Ctr_Code"
            Sql &= ", ChqBankName, ChqDate, ChqNo, CardNo"
            Sql &= ", 1 as Out_Book_Type"
            Sql &= " from Tran_Voucher with (nolock) "
            ' The inner join keeps only vouchers that have a matching View_Expense_Voucher row.
            ' The left join keeps vouchers whose ledger is missing, and isnull turns their
            ' Ledger_Name into ''.
            Sql &= " inner join View_Expense_Voucher on Bill_Paym_no = Vouch_Paym_Ref_No"
            Sql &= " left outer join (Select Ledger_Code, Ledger_Name from Mast_Acc_Ledger with (nolock)) Led on Ledger_Code = Vouch_Ledger_Code"
            ' When the two dates are equal, an equality test is used; otherwise BETWEEN includes
            ' both end dates.
            If FromDt_Value <> ToDt_Value Then
                Sql &= " where Vouch_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql &= " where Vouch_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' Only voucher rows with transaction type 18 enter this branch.
            Sql &= " and Vouch_tran_type = 18"
            ' The company condition from Get_MCL_Filt is appended right after the type test, with
            ' "and" passed as its connector.
            Sql &= Get_MCL_Filt("and", "Vouch_Comp", Prop_Multiple_Company_Code, "", 0, False)
            'Bill_Paym_no & Out_Paym_Ref_No = Vouch_Paym_Ref_No
            Sql &= " union all"
            Sql &= " Select"
            Sql &= " 'P' as Type"
            ' Payment columns are renamed to the voucher names so both branches share one column
            ' list, in the same order as the expense branch.
            Sql &= ", Out_No as Vouch_No, Out_Ref_No as Vouch_Ref_No, Out_Date as Vouch_Date, Out_Dist_Code as Vouch_Ledger_Code, isnull(Dist_Id, '') as Ledger_Id, isnull(Dist_Name, '') as Ledger_Name, isnull(Dist_Area_Name, '') as Dist_Area_Name, '' as Vouch_Remarks"
            Sql &= ", Cash, Cheque, CreditCard, Coupon,RTGS,NEFT,WALLET"
            ' Payments are negated so that sums over both types net them. For example, an expense
            ' of 1200 and a payment of 500 in the same month give a Vouch_Amt of 700. Only
            ' Vouch_Amt is negated; the Cash, Cheque and other mode columns keep the sign they
            ' have in the source.
            Sql &= ", (Out_Amt * -1) as Vouch_Amt"
            Sql &= ", User_Id, Ctr_Code"
            Sql &= ", ChqBankName, ChqDate, ChqNo, CardNo"
            ' Out_Tran_Type 10 maps to 1, and the only other type admitted below, 32, maps to 2.
            Sql &= ", Case When Out_Tran_Type = 10 then 1 else 2 end Out_Book_Type"
            Sql &= " from out_distributor with (nolock) "
            Sql &= " inner join View_Payment_Payment on Bill_Paym_no = Out_Paym_Ref_No"
            ' Two left joins bring in the distributor's ID, name and area name; isnull turns
            ' missing values into ''.
            Sql &= " left outer join (Select Dist_Code, Dist_Id, Dist_Name, Dist_Area from Mast_Distributor with (nolock)) Dist on Dist_Code = Out_Dist_Code"
            Sql &= " left outer join (Select Dist_Area_Code, Dist_Area_Name from Mast_Dist_Area) DT on Dist_Area_Code = Dist_Area"
            If FromDt_Value <> ToDt_Value Then
                Sql &= " where Out_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql &= " where Out_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' The parentheses matter here. Without them, the OR would bypass the date condition
            ' for rows of type 32.
            Sql &= " and (Out_Tran_Type = 10 or Out_Tran_Type = 32)"
            ' The company filter is applied to Out_Comp on this side, using the same connector as
            ' the expense branch.
            Sql &= Get_MCL_Filt("and", "Out_Comp", Prop_Multiple_Company_Code, "", 0, False)
            ' SQL Server requires the derived table in FROM to be aliased, here as a.
            Sql &= ") a"
            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Uses the same drop-and-rebuild pattern for TmpRep_&lt;Till_Name&gt;_Inc, taking Tran_Voucher
    ''' rows of type 19 joined to View_Income_Voucher. This table has no Type, Ledger_Id, RTGS, NEFT
    ''' or WALLET columns, so only the income query builders below fit it. It returns "" or the
    ''' exception message in the same way.
    ''' </summary>
    Function Generate_Report_Income(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer)
        Try
            TmpSqlTable = "TmpRep_" & Till_Name & "_Inc"
            ' As with the expense table, the drop must run before SELECT INTO recreates the table.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)
            Sql = "Select"
            Sql &= " Vouch_No, Vouch_Ref_No, Vouch_Date, Vouch_Ledger_Code, isnull(Ledger_Name, '') as Ledger_Name, Vouch_Remarks"
            Sql &= ", Cash, Cheque, CreditCard, Coupon"
            Sql &= ", Vouch_Amt"
            Sql &= ", User_Id, Ctr_Code"
            Sql &= ", ChqBankName, ChqDate, ChqNo, CardNo"
            Sql &= " into " & TmpSqlTable
            Sql &= " from Tran_Voucher with (nolock) "
            Sql &= " inner join View_Income_Voucher on Bill_Paym_no = Vouch_Paym_Ref_No"
            Sql &= " left outer join (Select Ledger_Code, Ledger_Name from Mast_acc_Ledger with (nolock)) Led on Ledger_Code = Vouch_Ledger_Code"
            If FromDt_Value <> ToDt_Value Then
                Sql &= " where Vouch_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql &= " where Vouch_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            Sql &= " and Vouch_tran_type = 19"
            ' The company filter is appended last, after the type test.
            Sql &= Get_MCL_Filt("and", "Vouch_Comp", Prop_Multiple_Company_Code, "", 0, False)
            'Bill_Paym_no & Out_Paym_Ref_No = Vouch_Paym_Ref_No
            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    '#Region "EXPENSE REPORT"
    Function Get_Report_ExpPaym_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer)
        ' Gives monthly totals over the whole expense work table, so payment rows, with their
        ' negative Vouch_Amt, are netted against expense rows. Grouping on both month and year
        ' keeps the same month of different years apart. min(Vouch_Date) gives each group one real
        ' date to show in the "MMMM yyyy" column.
        Sql = "Select"
        Sql &= " month(Vouch_Date) as month_Vouch_Date, year(Vouch_Date) as year_Vouch_Date, min(Vouch_Date) Vouch_Date, Sum(Vouch_Amt) as Vouch_Amt"
        Sql &= ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon,Sum(RTGS) as RTGS,Sum(NEFT) As NEFT,Sum(WALLET) As WALLET"
        Sql &= " from " & TmpSqlTable
        ' Vouch_Date cannot appear bare in the select list with this GROUP BY, which is why it is
        ' wrapped in min above.
        Sql &= " Group by month(Vouch_Date), year(Vouch_Date)"
        Return Sql
    End Function
    ''' <summary>
    ''' Registers one Bp_Report column for each field of the monthly query, keyed by the query's
    ''' aliases; month_Vouch_Date and year_Vouch_Date get no column. Json is replaced by the column
    ''' export only when it arrives non-empty, which is the same convention the node generators use.
    ''' </summary>
    Sub Set_Report_ExpPaym_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Vouch_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_ExpPaym_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Gives daily totals of both row types. Drill_Down_Report_Query is pasted verbatim after
        ' WHERE, so it must be a complete condition over work-table columns. With a condition C,
        ' the text becomes "... from T where C Group by Vouch_Date".
        Sql = "Select"
        Sql &= " Vouch_Date, Sum(Vouch_Amt) as Vouch_Amt"
        Sql &= ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql &= ", Sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) as WALLET"
        Sql &= " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " where " & Drill_Down_Report_Query
        End If
        ' GROUP BY has to come after the optional WHERE, which is why it is appended last.
        Sql &= " Group by Vouch_Date"
        Return Sql
    End Function
    ''' <summary>
    ''' The columns match the daily query's aliases, with Vouch_Date shown as dd/MM/yyyy and each
    ''' amount column given a Sum.
    ''' </summary>
    Sub Set_Report_ExpPaym_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Vouch_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_Exp_LedSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Gives per-ledger totals over both row types. Grouping on Ledger_Id as well as
        ' Ledger_Name keeps distributors with the same name apart. Every expense row has Ledger_Id
        ' '', so expense ledgers are grouped by name alone.
        Sql = "Select"
        Sql &= " Ledger_Id, Ledger_Name, Sum(Vouch_Amt) as Vouch_Amt"
        Sql &= ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon,Sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) as WALLET"
        Sql &= " from " & TmpSqlTable
        Sql &= " Group by Ledger_Id, Ledger_Name"
        Return Sql
    End Function

    ''' <summary>
    ''' Ledger_Id and Ledger_Name come first. RTGS, NEFT and WALLET are added without the number
    ''' format and Sum used for the other amounts.
    ''' </summary>
    Sub Set_Report_Exp_LedSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Ledger_Id", "Ledger ID", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ledger_Name", "Ledger Name", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_Exp_Detail_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Returns one row for each work-table record of either type. ChqDate is converted to
        ' datetime before it reaches the date-formatted column, and the optional drill condition
        ' is added after WHERE.
        Sql = "Select"
        Sql &= " Vouch_No, Vouch_Ref_No, Vouch_Date, Ledger_Id, Ledger_Name, Vouch_Amt"
        Sql &= ", Cash, Cheque, convert(datetime, chqdate) as ChqDate, ChqNo,RTGS as RTGS,NEFT as NEFT,WALLET"
        Sql &= ", Vouch_Remarks"
        Sql &= ", User_Id, Ctr_Code"
        Sql &= " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " where " & Drill_Down_Report_Query
        End If
        Return Sql
    End Function
    ''' <summary>
    ''' Vouch_No and Vouch_Ledger_Code are registered with width 0, while every other column has a
    ''' positive width.
    ''' </summary>
    Sub Set_Report_Exp_Detail_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Vouch_No", "Voucher Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Ref_No", "VouchNo", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqDate", "Chq Date", 100, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqNo", "Chq Number", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ledger_Id", "Ledger ID", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ledger_Name", "Ledger Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Remarks", "Remark", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Ledger_Code", "Ledger_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_Exp_ChqIssue_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        ' Lists cheque rows by cheque date straight from the base tables instead of the work
        ' table, so TmpSqlTable plays no part here. The date range applies to ChqDate, not to the
        ' voucher or payment date. Each branch keeps only rows with Cheque <> 0.
        Sql = "Select"
        Sql &= " ChqDate, ChqNo, Cheque"
        Sql &= ", Ledger_Name, Dist_Area_Name"
        ' For example, a 'P' row with Cheque 300 gives Pay_Cheque 300 and Exp_Cheque 0, and an 'E'
        ' row gives the reverse. Summing each column therefore gives a total per type, while
        ' Cheque holds both.
        Sql &= ", case when Type = 'P' then Cheque else 0 end as Pay_Cheque"
        Sql &= ", case when Type = 'E' then Cheque else 0 end as Exp_Cheque"
        Sql &= ", Vouch_No, Vouch_Ref_No, Vouch_Date"
        Sql &= ", Vouch_Remarks"
        Sql &= ", User_Id, Ctr_Code"
        Sql &= " from ("
        Sql &= " Select 'P' as Type"
        ' Distributor payment columns are renamed to the voucher names so the UNION ALL lines up
        ' with the expense branch below.
        Sql &= ", Out_No as Vouch_No, Out_Ref_No as Vouch_Ref_No, Out_Date as Vouch_Date, isnull(Dist_Name, '') as Ledger_Name, isnull(Dist_Area_Name, '') as Dist_Area_Name, Out_Amt as Vouch_Amt"
        Sql &= ", Cash, Cheque, convert(datetime, chqdate) as ChqDate, ChqNo"
        Sql &= ", '' as Vouch_Remarks"
        Sql &= ", User_Id, Ctr_Code"
        Sql &= " from out_distributor with (nolock) "
        Sql &= " inner join View_Payment_Payment on Bill_Paym_no = Out_Paym_Ref_No"
        Sql &= " left outer join (Select Dist_Code, Dist_Id, Dist_Name, Dist_Area from Mast_Distributor with (nolock)) Dist on Dist_Code = Out_Dist_Code"
        Sql &= " left outer join (Select Dist_Area_Code, Dist_Area_Name from Mast_Dist_Area) DT on Dist_Area_Code = Dist_Area"
        If FromDt_Value <> ToDt_Value Then
            ' ChqDate is cast to datetime so the range compares date values. A value that cannot
            ' be cast makes the whole query fail at run time.
            Sql &= " where cast(ChqDate as datetime) between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql &= " where cast(ChqDate as datetime) = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        ' The drill condition is added to both branches, so it may only use column names that are
        ' valid in both FROM clauses.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " and " & Drill_Down_Report_Query
        End If
        ' Unlike Generate_Report_Expense, this branch keeps Out_Amt positive, since only Cheque
        ' feeds the report's amount columns.
        Sql &= " and (out_tran_type = 10 or out_tran_type = 32) and Cheque <> 0"
        Sql &= " union all"
        Sql &= " Select 'E' as Type"
        Sql &= ", Vouch_No, Vouch_Ref_No, Vouch_Date, Ledger_Name, '' as Dist_Area_Name, Vouch_Amt"
        Sql &= ", Cash, Cheque, convert(datetime, chqdate) as ChqDate, ChqNo"
        Sql &= ", Vouch_Remarks"
        Sql &= ", User_Id, Ctr_Code"
        Sql &= " from Tran_Voucher with (nolock) "
        Sql &= " inner join View_Expense_Voucher on Bill_Paym_no = Vouch_Paym_Ref_No"
        Sql &= " left outer join (Select Ledger_Code, Ledger_Name from Acc_Ledger with (nolock)) Led on Ledger_Code = Vouch_Ledger_Code"
        If FromDt_Value <> ToDt_Value Then
            Sql &= " where cast(ChqDate as datetime) between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql &= " where cast(ChqDate as datetime) = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " and " & Drill_Down_Report_Query
        End If
        ' Expense rows are limited to transaction type 18, and only those with a non-zero cheque
        ' amount are kept.
        Sql &= " and Vouch_Tran_Type = 18 and Cheque <> 0"
        Sql &= ") a"
        Return Sql
    End Function
    ''' <summary>
    ''' The cheque fields come first and carry the Sum columns; the voucher fields follow for
    ''' reference. Vouch_No and Vouch_Ledger_Code have width 0.
    ''' </summary>
    Sub Set_Report_Exp_ChqIssue_Dtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("ChqDate", "Chq Date", 100, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqNo", "Chq Number", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ledger_Name", "Ledger Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Area_Name", "Area", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Pay_Cheque", "Dist Payment", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Exp_Cheque", "Expenses", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Vouch_No", "Voucher Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Ref_No", "VouchNo", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Remarks", "Remark", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Ledger_Code", "Ledger_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_Exppaym_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Returns detail rows from the expense work table limited to Type 'E', so payment rows are
        ' excluded. The drill condition follows with "and" because the WHERE already exists.
        Sql = "Select"
        Sql &= " Vouch_No  , Vouch_Ref_No, Vouch_Date, Ledger_Name, Vouch_Amt"
        Sql &= ", Cash, Cheque,convert(datetime, chqdate) as ChqDate, ChqNo,RTGS,NEFT,WALLET"
        Sql &= ", Vouch_Remarks"
        Sql &= ", User_Id, Ctr_Code"
        Sql &= " from " & TmpSqlTable
        Sql &= " where Type = 'E'"
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " and " & Drill_Down_Report_Query
        End If
        Return Sql
    End Function
    ''' <summary>
    ''' Unlike the combined detail columns, RTGS, NEFT and WALLET here get the number format and a
    ''' Sum.
    ''' </summary>
    Sub Set_Report_Exppaym_Dtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Vouch_No", "Voucher Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Ref_No", "VouchNo", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqDate", "Chq Date", 100, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqNo", "Chq Number", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ledger_Name", "Ledger Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Remarks", "Remark", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Ledger_Code", "Ledger_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    Function Get_Report_Exp_Gst_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        ' Builds expense detail with GST amounts from the base tables and ignores the work table.
        ' The inner joins drop any voucher that lacks a matching ledger or GST detail row. isnull
        ' turns a missing GST number into '' and missing tax amounts into 0.
        Sql = "Select"
        Sql &= " Vouch_No  , Vouch_Ref_No, Vouch_Date, Ledger_Name, Vouch_Amt,Isnull(Ledger_Gst_Number,'') Gst_Number"
        Sql &= ",Isnull(Ledger_Sgst_Amt,0) As SGST_Amt,Isnull(Ledger_Cgst_Amt,0) As CGST_Amt"
        Sql &= ", Isnull(Ledger_Igst_Amt,0) As IGST_Amt"
        Sql &= ", Cash, Cheque,convert(datetime, chqdate) as ChqDate, ChqNo,RTGS,NEFT"
        Sql &= ", Vouch_Remarks"
        Sql &= ", User_Id, Ctr_Code"
        Sql &= " from view_expense_voucher"
        Sql &= " inner join tran_voucher on Bill_Paym_no = Vouch_Paym_Ref_No"
        Sql &= " inner join masT_acc_ledger on ledger_code=vouch_ledger_code"
        ' A voucher with several rows in tran_voucher_gst_dtl appears once per row, and its
        ' Vouch_Amt repeats on each.
        Sql &= " inner join tran_voucher_gst_dtl on vouch_no=voucher_no"

        ' The range is applied to Voucher_Date; equal dates give an equality test, otherwise
        ' BETWEEN includes both ends.
        If FromDt_Value <> ToDt_Value Then
            Sql &= " where Voucher_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql &= " where Voucher_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        Return Sql
    End Function
    ''' <summary>
    ''' The GST number and the SGST, CGST and IGST amounts sit between the amount and the
    ''' payment-mode columns. Each tax column is summed.
    ''' </summary>
    Sub Set_Report_Exp_Gst_Dtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Vouch_No", "Voucher Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Ref_No", "VouchNo", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Gst_Number", "Gst Number", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST_Amt", "SGST Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST_Amt", "CGST Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST_Amt", "IGST Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqDate", "Chq Date", 100, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqNo", "Chq Number", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ledger_Name", "Ledger Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Remarks", "Remark", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Ledger_Code", "Ledger_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_Exp_ChqIssue_Sum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        ' Gives cheque totals per cheque date, read directly from the two views. Each view is
        ' filtered on its cast ChqDate before the union, so both the date range and the grouping
        ' work on date values.
        Sql = "Select"
        Sql &= " cast(ChqDate as datetime) as Cheque_Date"
        ' This swaps the first two 3-character fields of the text. For a ChqDate laid out as
        ' AA/BB/CCCC, the result is BB/AA/CCCC.
        Sql &= ", substring(ChqDate,4,3) + substring(ChqDate,1,3) + substring(ChqDate,7,4) as ChqDate"
        Sql &= ", Sum(Cheque) as Cheque"
        ' Each row adds its cheque to Exp_Cheque or Pay_Cheque according to Type, so Exp_Cheque
        ' plus Pay_Cheque always equals the Cheque total of the group.
        Sql &= ", Sum(case when Type = 'E' then Cheque else 0 end) as Exp_Cheque"
        Sql &= ", Sum(case when Type = 'P' then Cheque else 0 end) as Pay_Cheque"
        Sql &= " from ("
        Sql &= " Select 'P' as Type, ChqDate, Cheque from View_Payment_Payment"
        If FromDt_Value <> ToDt_Value Then
            Sql &= " where cast(ChqDate as datetime) between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql &= " where cast(ChqDate as datetime) = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        Sql &= " union all"
        Sql &= " Select 'E' as Type, ChqDate, Cheque from View_Expense_Voucher"
        If FromDt_Value <> ToDt_Value Then
            Sql &= " where cast(ChqDate as datetime) between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql &= " where cast(ChqDate as datetime) = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        Sql &= ") a"
        ' GROUP BY repeats the expressions because SQL Server does not accept select-list aliases
        ' there.
        Sql &= " Group by cast(ChqDate as datetime), substring(ChqDate,4,3) + substring(ChqDate,1,3) + substring(ChqDate,7,4)"
        Return Sql
    End Function
    ''' <summary>
    ''' Cheque_Date, the datetime form, is kept at width 0 next to the text ChqDate that is
    ''' displayed.
    ''' </summary>
    Sub Set_Report_Exp_ChqIssue_Sum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Cheque_Date", "ChqDate", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqDate", "Chq Date", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Total", 120, False, "#,##,##,###.00", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Exp_Cheque", "Expenses", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Pay_Cheque", "Dist Payment", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub


    Function Get_Report_Exppaym_LedSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Gives per-ledger totals of Type 'E' rows only, grouped by name alone, so payment rows
        ' and their negative amounts are left out.
        Sql = "Select"
        Sql &= " Ledger_Name, Sum(Vouch_Amt) as Vouch_Amt"
        Sql &= ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql &= ", Sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) As WALLET"
        Sql &= " from " & TmpSqlTable
        Sql &= " where Type = 'E'"
        Sql &= " Group by Ledger_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' The columns start with Ledger_Name, and each summed amount follows under its query alias.
    ''' </summary>
    Sub Set_Report_Exppaym_LedSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Ledger_Name", "Ledger Name", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqDate", "Chq Date", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqNo", "Chq Number", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_Exp_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer)
        ' Uses the same monthly grouping as Get_Report_ExpPaym_MonSum_Query but is limited to Type
        ' 'E', so payments are not netted in. For the same month, this Vouch_Amt is the sum of the
        ' expense amounts alone.
        Sql = "Select"
        Sql &= " month(Vouch_Date) as month_Vouch_Date, year(Vouch_Date) as year_Vouch_Date, min(Vouch_Date) Vouch_Date, Sum(Vouch_Amt) as Vouch_Amt"
        Sql &= ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql &= ", Sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) as WALLET"
        Sql &= " from " & TmpSqlTable
        Sql &= " where Type = 'E'"
        Sql &= " Group by month(Vouch_Date), year(Vouch_Date)"
        Return Sql
    End Function
    ''' <summary>
    ''' The first column shows min(Vouch_Date) as "MMMM yyyy", so each row is labelled by its month.
    ''' </summary>
    Sub Set_Report_Exp_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Vouch_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_Exp_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Gives daily totals of expense rows only. Because WHERE Type = 'E' is always present, the
        ' drill condition is joined with "and" instead of starting its own WHERE.
        Sql = "Select"
        Sql &= " Vouch_Date, Sum(Vouch_Amt) as Vouch_Amt"
        Sql &= ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql &= ", sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) As WALLET"
        Sql &= " from " & TmpSqlTable
        Sql &= " where Type = 'E'"
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " and " & Drill_Down_Report_Query
        End If
        Sql &= " Group by Vouch_Date"
        Return Sql
    End Function
    ''' <summary>
    ''' The column set matches the daily query: the date first, then Vouch_Amt and the seven
    ''' payment-mode sums.
    ''' </summary>
    Sub Set_Report_Exp_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Vouch_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 120, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    '#End Region

    '#Region "INCOME REPORT"
    Function Get_Report_Income_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer)
        ' Reads the income work table, which has no Type column. Every row is therefore counted,
        ' and only the four payment modes that table holds are summed.
        Sql = "Select"
        Sql &= " month(Vouch_Date) as month_Vouch_Date, year(Vouch_Date) as year_Vouch_Date, min(Vouch_Date) Vouch_Date, Sum(Vouch_Amt) as Vouch_Amt"
        Sql &= ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql &= " from " & TmpSqlTable
        Sql &= " Group by month(Vouch_Date), year(Vouch_Date)"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the monthly income columns, and Json is replaced by the export only when it
    ''' arrives non-empty.
    ''' </summary>
    Sub Set_Report_Income_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Vouch_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_Income_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Gives daily income totals; the optional drill condition is pasted after WHERE and must
        ' use income work-table columns.
        Sql = "Select"
        Sql &= " Vouch_Date, Sum(Vouch_Amt) as Vouch_Amt"
        Sql &= ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql &= " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " where " & Drill_Down_Report_Query
        End If
        Sql &= " Group by Vouch_Date"
        Return Sql
    End Function
    ''' <summary>
    ''' The date column is followed by Vouch_Amt and the four payment-mode sums.
    ''' </summary>
    Sub Set_Report_Income_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Vouch_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_Income_LedSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Gives per-ledger income totals grouped by Ledger_Name. The work table turned a missing
        ' ledger name into '', so those vouchers fall into one blank-named group.
        Sql = "Select"
        Sql &= " Ledger_Name, Sum(Vouch_Amt) as Vouch_Amt"
        Sql &= ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql &= " from " & TmpSqlTable
        Sql &= " Group by Ledger_Name"
        Return Sql
    End Function
    ''' <summary>
    ''' The ledger name column comes first, then the amounts.
    ''' </summary>
    Sub Set_Report_Income_LedSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Ledger_Name", "Ledger Name", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    Function Get_Report_Income_Detail_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Returns one row per income work-table record; the optional drill condition is added
        ' after WHERE.
        Sql = "Select"
        Sql &= " Vouch_No, Vouch_Ref_No, Vouch_Date, Ledger_Name, Vouch_Amt"
        Sql &= ", Cash, Cheque, CreditCard, Coupon"
        Sql &= ", Vouch_Remarks"
        Sql &= ", User_Id, Ctr_Code"
        Sql &= " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql &= " where " & Drill_Down_Report_Query
        End If
        Return Sql
    End Function
    ''' <summary>
    ''' As in the expense detail, Vouch_No and Vouch_Ledger_Code are registered with width 0, and
    ''' Json is overwritten only when it arrives non-empty.
    ''' </summary>
    Sub Set_Report_Income_Detail_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Vouch_No", "Voucher Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Ref_No", "VouchNo", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Amt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ledger_Name", "Ledger Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Remarks", "Remark", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Vouch_Ledger_Code", "Ledger_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    '#End Region


End Module
