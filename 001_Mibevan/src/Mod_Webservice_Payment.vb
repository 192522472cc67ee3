''' <summary>
''' Supplies the payment, payment-and-expense, cheque, electronic-payment, approval and day-end
''' reports. Two methods fill a TreeView with report menu nodes and can render that tree as JSON;
''' the rest are pairs of a query builder and a column setup for each report.
''' Generate_Report_Payment must run before the reports that read TmpSqlTable, because it drops and
''' rebuilds that per-till table from a UNION ALL of distributor payments (Type 'P') and expense
''' vouchers (Type 'E') and hands the table name back through its ByRef argument. The cheque,
''' electronic, adjustment, approval and outstanding queries read base tables and views directly.
''' The query builders write into the shared Sql variable and return it, and the Set_..._Columns
''' routines register the returned aliases on a Bp_Report and replace a non-empty Json argument with
''' the exported column description.
''' </summary>
Module Mod_Webservice_Payment
#Region "Reports"
    ''' <summary>
    ''' Builds five root groups (Payment, Payment &amp; Expenses, Cheque Issued Date, Electronic
    ''' Payments, Payment Approval) under Tv_RepBar, each with its report children, then optionally
    ''' serialises every root node of the view into JSON. Json works as a switch: an empty string
    ''' comes back unchanged, and any non-empty value is overwritten with the generated text. Any
    ''' exception is caught and its message is returned instead, so the result is a string on every
    ''' path.
    ''' </summary>
    Public Function Generate_Report_Nodes_Payment(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim MyNode As New TreeNode
            With MyNode
                .Text = "Payment"
                ' The Name doubles as the lookup key for the Nodes.Item calls below; if the two
                ' ever differ, Item returns Nothing, the following Add throws, and the Catch
                ' returns that message.
                .Name = "PaymSum"
                ' Root nodes get their own bold 10pt font and the shared selection colours, while
                ' the view-wide font set further down is regular 9pt, so children render in the
                ' view font and roots keep this override.
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' The root must be in the view's root collection before the With block, because the
            ' Nodes.Item lookups there search that collection by key.
            Tv_RepBar.Nodes.Add(MyNode)
            With Tv_RepBar
                ' Each child is added as key then display text; the key becomes the child's Name,
                ' which is what the JSON "name" field carries.
                .Nodes.Item("PaymSum").Nodes.Add("PaymMonSum", "Monthly Summary")
                .Nodes.Item("PaymSum").Nodes.Add("PaymDailySum", "Daily Summary")
                .Nodes.Item("PaymSum").Nodes.Add("PaymDistSum", "Distributor wise Summary")
                .Nodes.Item("PaymSum").Nodes.Add("PaymDetail", "Payment Detail")
                .Nodes.Item("PaymSum").Nodes.Add("PaymAdjustDetail", "Payment - Bill wise Detail")
                .Nodes.Item("PaymSum").Nodes.Add("PaymOutstanding", "Outstanding As on Distributor Wise")
                .Nodes.Item("PaymSum").Nodes.Add("PaymOutUncleared", "Outstanding with Uncleared Cheque")
                ' ExpandAll, Font and FullRowSelect are set on the whole view after every group,
                ' so later groups re-apply the same values; ExpandAll also expands the groups
                ' added since the previous call.
                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            ' A new TreeNode is needed for each group, because adding an instance that already
            ' belongs to a tree makes the collection throw.
            MyNode = New TreeNode
            With MyNode
                ' The trailing spaces are part of the node text and are copied verbatim into the
                ' JSON "text" value.
                .Text = "Payment & Expenses      "
                .Name = "PaymandExp"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)
            With Tv_RepBar
                .Nodes.Item("PaymandExp").Nodes.Add("PaymExpMonSum", "Monthly Summary")
                .Nodes.Item("PaymandExp").Nodes.Add("PaymExpDailySum", "Daily Summary")
                .Nodes.Item("PaymandExp").Nodes.Add("PaymExpDistSum", "Distributor wise Summary")
                .Nodes.Item("PaymandExp").Nodes.Add("PaymExpDetail", "Payment Detail")
                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            MyNode = New TreeNode
            With MyNode
                .Text = "Cheque Issued Date      "
                .Name = "PaymChqIss"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)
            With Tv_RepBar
                .Nodes.Item("PaymChqIss").Nodes.Add("PaymChqIssSum", "Chq Issue Date Summary")
                .Nodes.Item("PaymChqIss").Nodes.Add("PaymChqIssDetail", "Chq Issue Date Detail")
                .Nodes.Item("PaymChqIss").Nodes.Add("PaymChqPending", "UnCleared Cheque Detail")
                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            '--->Electronic Payments
            MyNode = New TreeNode
            With MyNode
                .Text = "Electronic Payments      "
                .Name = "PaymEP"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)
            With Tv_RepBar
                .Nodes.Item("PaymEP").Nodes.Add("PaymEPDetail", "Electronic Payment Detail")
                .Nodes.Item("PaymEP").Nodes.Add("PaymEPPostDated", "Transfer Pending Detail")
                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            '------->Payment Approval
            MyNode = New TreeNode
            With MyNode
                .Text = "Payment Approval"
                .Name = "PaymAppv"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)
            With Tv_RepBar
                .Nodes.Item("PaymAppv").Nodes.Add("PaymApprovDtl", "Payment Approved Detail")
                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            'Json
            Dim Data As String = ""
            Dim ChildData As String = ""
            ' Json's content is never read on entry, only tested for being non-empty.
            If Json <> "" Then
                For Each MyParentNode As TreeNode In Tv_RepBar.Nodes
                    ' A separator goes before every object except the first, so the list has no
                    ' leading or trailing comma.
                    If Data <> "" Then Data += ", "
                    Data += "{"
                    ' Name and Text are placed between quotes exactly as they are. A root with no
                    ' children gets only these two keys; one with children also gets a "child"
                    ' array, e.g. {"name":"PaymAppv","text":"Payment
                    ' Approval","child":[{"name":"PaymApprovDtl","text":"Payment Approved
                    ' Detail"}]}.
                    Data += """name"":""" + MyParentNode.Name + """,""text"":""" + MyParentNode.Text + """"
                    ' GetNodeCount(False) counts direct children only; deeper levels are reached
                    ' through Get_TreeNode_Child's recursion.
                    If MyParentNode.GetNodeCount(False) > 0 Then
                        Data += ","
                        Data += """child"":["
                        ChildData = Get_TreeNode_Child(MyParentNode)
                        Data += ChildData
                        Data += "]"
                    End If
                    Data += "}"
                Next

                ' The collected objects are wrapped as {"data":[...]}; after the groups above were
                ' added, the list holds at least those five roots.
                Json = "{""data"":[" + Data + "]}"
            End If
            Return Json
        Catch ex As Exception
            ' On failure the message is returned in place of JSON, and the view keeps whichever
            ' groups were added before the error.
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Adds a single DayEnd root with one detail child and, when Json is non-empty, serialises all
    ''' root nodes of the view in the same format as the payment menu. The serialisation block
    ''' repeats the one in Generate_Report_Nodes_Payment, so a format change has to be made in both.
    ''' </summary>
    Public Function Generate_Report_Nodes_DayEnd(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            'DayEnd Report
            Dim MyNode As New TreeNode
            With MyNode
                .Text = "DayEnd Report"
                .Name = "DayEndSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(MyNode)
            With Tv_RepBar
                .Nodes.Item("DayEndSum").Nodes.Add("DayEndDetail", "DayEnd Detail")
                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            'Json
            Dim Data As String = ""
            Dim ChildData As String = ""
            ' As in the payment menu, an empty Json is returned as "" even though the node was
            ' added.
            If Json <> "" Then
                For Each MyParentNode As TreeNode In Tv_RepBar.Nodes
                    If Data <> "" Then Data += ", "
                    Data += "{"
                    Data += """name"":""" + MyParentNode.Name + """,""text"":""" + MyParentNode.Text + """"
                    If MyParentNode.GetNodeCount(False) > 0 Then
                        Data += ","
                        Data += """child"":["
                        ChildData = Get_TreeNode_Child(MyParentNode)
                        Data += ChildData
                        Data += "]"
                    End If
                    Data += "}"
                Next

                Json = "{""data"":[" + Data + "]}"
            End If

            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the comma-separated JSON objects for ParentNode's direct children without
    ''' surrounding brackets, which the caller adds. A child that has children of its own triggers a
    ''' recursive call, so nesting follows the tree's depth; a parent with no children yields "".
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim Data As String = ""
        Dim ChildData As String = ""
        For Each MyChildNode As TreeNode In ParentNode.Nodes
            If Data <> "" Then Data += ", "
            Data += "{"
            Data += """name"":""" + MyChildNode.Name + """,""text"":""" + MyChildNode.Text + """"
            If MyChildNode.GetNodeCount(False) > 0 Then
                Data += ","
                Data += """child"":["
                ' The grandchild objects come back unbracketed and are wrapped in a "child" array
                ' exactly as at the top level.
                ChildData = Get_TreeNode_Child(MyChildNode)
                Data += ChildData
                Data += "]"
            End If
            Data += "}"
        Next
        Return Data
    End Function
    ''' <summary>
    ''' Rebuilds the per-till work table read by the payment monthly, daily, distributor-wise and
    ''' detail reports and by all four PayExp reports. The table name is written back through
    ''' TmpSqlTable, so the caller passes that same string to those query builders afterwards.
    ''' Returns "" on success or the exception message on failure; with no As clause the declared
    ''' return type is Object.
    ''' </summary>
    Public Function Generate_Report_Payment(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Int32)
        Try
            ' Till_Name makes the name per till: a till named T1 gives TmpRep_T1_Pay, so repeated
            ' runs from one till reuse and replace the same table.
            TmpSqlTable = "TmpRep_" & Till_Name & "_Pay"
            ' SELECT ... INTO below creates the table and fails if it already exists, so any
            ' earlier copy is dropped first; the sysobjects test with Type 'U' restricts the drop
            ' to a user table of exactly that name.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            ' The outer select fixes the work table's columns; Vouch_Remarks, which both inner
            ' branches produce, is not listed and so is not stored.
            Sql = "Select"
            Sql += " Type"
            Sql += ", Out_No, Out_Ref_No, Out_Date, Out_Dist_Code, Dist_Id, Dist_Name, Dist_Area_Name"
            Sql += ", Cash, Cheque, CreditCard, Coupon,RTGS,NEFT,WAllet"
            Sql += ", Out_Amt"
            Sql += ", Disc_Amt"
            Sql += ", User_Id, Ctr_Code"
            Sql += ", ChqBankName, ChqDate, ChqNo, CardNo"
            Sql += ", Out_Book_Type"
            ' With INTO, the column types of the new table follow the union's result types, so
            ' changing an expression in either branch changes the stored column.
            Sql += " into " & TmpSqlTable
            Sql += " from ("

            ' First branch: distributor payments joined to their record in View_Payment_Payment
            ' through Out_Paym_Ref_No, tagged Type 'P'. UNION ALL takes column names from its
            ' first branch, so these names (Out_No, Out_Date and so on) are the ones the outer
            ' select and the work table see.
            Sql += " Select"
            Sql += " 'P' as Type"
            Sql += ", Out_No, Out_Ref_No, Out_Date, Out_Dist_Code, isnull(Dist_Id, '') as Dist_Id, isnull(Dist_Name, '') as Dist_Name, isnull(Dist_Area_Name, '') as Dist_Area_Name, '' as Vouch_Remarks"
            Sql += ", Cash, Cheque, CreditCard, Coupon,RTGS,NEFT,WALLET"
            ' Payment amounts are negated, so a stored Out_Amt of -500 is kept as 500; the expense
            ' branch keeps Vouch_Amt unchanged.
            Sql += ", (Out_Amt * -1) as Out_Amt"
            Sql += ", Out_Dis_Amt As Disc_Amt"
            Sql += ", User_Id, Ctr_Code"
            Sql += ", ChqBankName, ChqDate, ChqNo, CardNo"
            ' Book type comes from the transaction type: 10 maps to 1, and 32, the only other type
            ' admitted below, maps to 2. The report queries filter on this value when they are
            ' given a book type above 0.
            Sql += ", Case When Out_Tran_Type = 10 then 1 else 2 end Out_Book_Type"
            Sql += " from out_distributor with (nolock) "
            Sql += " inner join View_Payment_Payment on Bill_Paym_no = Out_Paym_Ref_No"
            ' Left joins keep payments whose distributor or area record is missing; the isnull
            ' calls above turn those gaps into empty strings.
            Sql += " left outer join (Select Dist_Code, Dist_Id, Dist_Name, Dist_Area from Mast_Distributor with (nolock)) Dist on Dist_Code = Out_Dist_Code"
            Sql += " left outer join (Select Dist_Area_Code, Dist_Area_Name from Mast_Dist_Area) DT on Dist_Area_Code = Dist_Area"
            ' Two different dates give an inclusive BETWEEN range; equal dates give an exact match
            ' on that date value. Sql_Date_Text supplies the literal text in both cases.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where Out_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Out_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            Sql += " and (Out_Tran_Type = 10 or Out_Tran_Type = 32)"
            ' Get_MCL_Filt is passed "and" and the Out_Comp column, and whatever it returns is
            ' appended directly after the existing conditions.
            Sql += Get_MCL_Filt("and", "Out_Comp", Prop_Multiple_Company_Code, "", 0, False)
            ' Default_Filter is parenthesised so an OR inside it cannot escape the AND chain. The
            ' same text is applied to the expense branch, so it may only name columns that exist
            ' in both branches' sources.
            If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ")"

            ' UNION ALL keeps duplicates, so identical payment and expense rows are both stored.
            Sql += " union all "

            Sql += " Select"
            Sql += " 'E' as Type"
            ' Expense vouchers are mapped onto the payment columns: the voucher ledger code stands
            ' in for the distributor code, Ledger_Name fills Dist_Name, and Dist_Id and
            ' Dist_Area_Name are empty.
            Sql += ", Vouch_No as Out_No, Vouch_Ref_No as Out_Ref_No, Vouch_Date, Vouch_Ledger_Code as Out_Dist_Code, '' as Dist_Id, isnull(Ledger_Name, '') as Dist_Name, '' as Dist_Area_Name, Vouch_Remarks"
            Sql += ", Cash, Cheque, CreditCard, Coupon,RTGS, NEFT,WALLET"
            Sql += ", Vouch_Amt as Out_Amt"
            Sql += ", 0 As Disc_Amt"
            Sql += ", User_Id, Ctr_Code"
            Sql += ", ChqBankName, ChqDate, ChqNo, CardNo"
            ' Every expense row gets book type 1, so a book-type filter of 2 in the reports keeps
            ' only payment rows from transaction type 32.
            Sql += ", 1 Out_Book_Type"
            Sql += " from Tran_Voucher with (nolock) "
            Sql += " inner join View_Expense_Voucher on Bill_Paym_no = Vouch_Paym_Ref_No"
            Sql += "  Left outer join (Select Dist_code ,Dist_Area from Mast_distributor)Distibut  on Dist_code=Vouch_Ledger_Code"
            ' Left join keeps vouchers whose ledger code has no ledger row; their Dist_Name
            ' becomes ''.
            Sql += " left outer join (Select Ledger_Code, Ledger_Name from Mast_Acc_Ledger with (nolock)) Led on Ledger_Code = Vouch_Ledger_Code"
            If FromDt_Value <> ToDt_Value Then
                Sql += " where Vouch_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Vouch_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' Only voucher transaction type 18 is copied into the work table.
            Sql += " and Vouch_tran_type = 18"
            Sql += Get_MCL_Filt("and", "Vouch_Comp", Prop_Multiple_Company_Code, "", 0, False)
            If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ")"
            ' SQL Server requires a derived table to carry an alias, hence "a" for the outer
            ' select.
            Sql += ") a"

            ' The drop and the create run as two separate statements, so if this one fails the old
            ' table is already gone and the message is returned.
            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    '--->Payment - Monthlywise Summary---#
    Public Function Get_Report_Payment_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer)
        ' Monthly totals of the work table's payment rows: rows are grouped by month and year of
        ' Out_Date, and min(Out_Date) gives each group a real date for the "MMMM yyyy" column.
        ' Payments on the 3rd and the 20th of one month yield one row whose Out_Date is the 3rd.
        ' Type = 'P' keeps expense rows out.
        Sql = "Select"
        Sql += " month(Out_Date) as Month_Out_Date, year(Out_Date) as Year_Out_Date, min(Out_Date) Out_Date, Sum(Out_Amt) as Out_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql += ", Sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) as WALLET"
        Sql += ", Sum(Disc_amt) As Disc_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " where Type = 'P'"
        ' A book type of 0 or less adds no filter, so both book types are summed together.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Out_Book_Type = " & Drill_Down_Report_Book_Type
        ' Grouping on month and year together keeps the same month of different years apart.
        Sql += " Group by month(Out_Date), year(Out_Date)"
        Return Sql
    End Function
    ''' <summary>
    ''' Registers the monthly summary columns on MyRep under the aliases produced by
    ''' Get_Report_Payment_MonSum_Query, so a renamed alias there needs the same rename here.
    ''' </summary>
    Public Sub Set_Report_Payment_MonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Month_Out_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Out_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        ' The "MMMM yyyy" pattern shows each group's min(Out_Date) as month name and year, so the
        ' day that min picks does not appear.
        MyRep.Add("Out_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Amt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Disc_Amt", "Discount Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)

        ' As in the node builders, Json acts as a request flag: a non-empty value is replaced by
        ' MyRep.Export_Columns_2_Json(), and an empty one is left as is.
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    '--->Payment - DailySummary
    Public Function Get_Report_Payment_Dailysum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Daily totals of payment rows, one per distinct Out_Date value. The drill-down text is
        ' inserted raw after "and", so it must be a complete SQL condition on work-table columns,
        ' such as Dist_Id = 'X'.
        Sql = "Select"
        Sql += " Out_Date, Sum(Out_Amt) as Out_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon,Sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) as WALLET"
        Sql += ", Sum(Disc_amt) As Disc_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " where Type = 'P'"
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " + Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Out_Book_Type = " & Drill_Down_Report_Book_Type & ""
        Sql += " Group by Out_Date"
        Return Sql
    End Function
    Public Sub Set_Report_Payment_DailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' Out_Date here is the grouping key itself, one day per row, shown with a day-first
        ' pattern.
        MyRep.Add("Out_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Amt", "Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Disc_Amt", "Discount Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    '--->Payment - Distributor wise Summary
    Public Function Get_Report_Payment_Distsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Distributor-wise totals of payment rows, grouped on Id, name and area together, so one
        ' distributor recorded under two names or areas forms two rows.
        Sql = "Select"
        Sql += " Dist_Id, Dist_Name, Dist_Area_Name, Sum(Out_Amt) as Out_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql += ", Sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) as WALLET"
        Sql += ", Sum(Disc_amt) As Disc_Amt"
        Sql += " from " & TmpSqlTable
        Sql += " where Type = 'P'"
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Out_Book_Type = " & Drill_Down_Report_Book_Type
        ' Payments whose distributor lookup failed carry empty Id, name and area from the
        ' work-table build and fall into one blank group.
        Sql += " Group by Dist_Id, Dist_Name, Dist_Area_Name"
        Return Sql
    End Function
    Public Sub Set_Report_Payment_DistSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Area_Name", "Area", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Amt", "Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Disc_Amt", "Discount Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    '--->Chq Issued -Day wise Summary
    Public Function Get_Report_Payment_ChqIssue_Sum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date)
        ' Cheque totals per cheque date, read straight from View_Payment_Payment and
        ' View_Expense_Voucher. Each side is tagged P or E and the conditional sums split the
        ' total: a date with a 1000 payment cheque and a 250 expense cheque gives Cheque 1250,
        ' Pay_Cheque 1000 and Exp_Cheque 250.
        Sql = "Select"
        Sql += " ChqDate"
        Sql += ", Sum(Cheque) as Cheque"
        Sql += ", Sum(case when Type = 'P' then Cheque else 0 end) as Pay_Cheque"
        Sql += ", Sum(case when Type = 'E' then Cheque else 0 end) as Exp_Cheque"
        Sql += " from ("
        ' ChqDate is cast to datetime both in the output and in the filter, so grouping and the
        ' range test work on datetime values; a value that cannot be converted makes the whole
        ' query fail.
        Sql += " Select 'P' as Type, Cast(chqdate as datetime) As ChqDate, Cheque from View_Payment_Payment"
        If FromDt_Value <> ToDt_Value Then
            Sql += " where cast(ChqDate as datetime) between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " where cast(ChqDate as datetime) = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        ' The expense view gets the same range test, so both sides cover the same cheque dates.
        Sql += " union all"
        Sql += " Select 'E' as Type, Cast(chqdate as datetime) As chqDate, Cheque from View_Expense_Voucher"
        If FromDt_Value <> ToDt_Value Then
            Sql += " where cast(ChqDate as datetime) between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " where cast(ChqDate as datetime) = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        Sql += ") a"
        ' Grouping and ordering use the cast value, giving one row per cheque date in ascending
        ' order.
        Sql += " Group by ChqDate"
        Sql += " Order by ChqDate"
        Return Sql
    End Function
    Public Sub Set_Report_Payment_ChqIssue_Sum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("ChqDate", "Chq Date", 200, False, "dd/MM/yyyy", "", "L", True, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Total", 120, False, "#,##,##,###.00", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Pay_Cheque", "Dist Payment", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Exp_Cheque", "Expenses", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    '--->Chq Issued -Day wise Detail
    Public Function Get_Report_Payment_ChqIssue_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        ' Lists individual cheques dated in the range from payments (Type 'P') and expense
        ' vouchers (Type 'E') read from the base tables. The outer select turns the type into two
        ' amount columns, so each row puts its Cheque amount in Pay_Cheque or Exp_Cheque and 0 in
        ' the other.
        Sql = "Select "
        Sql += "  ChqDate, ChqNo, Cheque"
        Sql += ", Ledger_Name, Dist_Area_Name"
        Sql += ", case when Type = 'P' then Cheque else 0 end as Pay_Cheque"
        Sql += ", case when Type = 'E' then Cheque else 0 end as Exp_Cheque"
        Sql += ", Vouch_No, Vouch_Ref_No, Vouch_Date"
        Sql += ", Vouch_Remarks"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from ("
        Sql += " Select 'P' as Type"
        ' First-branch aliases name the union's columns, so payment fields are renamed to the
        ' voucher names (Out_No as Vouch_No and so on) that the expense branch uses directly.
        Sql += ", Out_No as Vouch_No, Out_Ref_No as Vouch_Ref_No, Out_Date as Vouch_Date, isnull(Dist_Name, '') as Ledger_Name, isnull(Dist_Area_Name, '') as Dist_Area_Name, Out_Amt as Vouch_Amt"
        Sql += ", Cash, Cheque, convert(datetime, chqdate) as ChqDate, ChqNo"
        Sql += ", '' as Vouch_Remarks"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from out_distributor with (nolock) "
        Sql += " inner join View_Payment_Payment on Bill_Paym_no = Out_Paym_Ref_No"
        Sql += " left outer join (Select Dist_Code, Dist_Id, Dist_Name, Dist_Area from Mast_Distributor with (nolock)) Dist on Dist_Code = Out_Dist_Code"
        Sql += " left outer join (Select Dist_Area_Code, Dist_Area_Name from Mast_Dist_Area) DT on Dist_Area_Code = Dist_Area"
        If FromDt_Value <> ToDt_Value Then
            Sql += " where cast(ChqDate as datetime) between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " where cast(ChqDate as datetime) = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        ' The drill-down condition is added to both branches, so it must refer to columns present
        ' in both sources.
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " + Drill_Down_Report_Query
        ' Only transaction types 10 and 32 are kept, and Cheque <> 0 drops rows without a cheque
        ' amount.
        Sql += " and (out_tran_type = 10 or out_tran_type = 32) and Cheque <> 0"
        Sql += Get_MCL_Filt("and", "Out_Comp", Prop_Multiple_Company_Code, "", 0, False)
        If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ")"
        Sql += " union all"
        Sql += " Select 'E' as Type"
        Sql += ", Vouch_No, Vouch_Ref_No, Vouch_Date, Ledger_Name, '' as Dist_Area_Name, Vouch_Amt"
        Sql += ", Cash, Cheque, convert(datetime, chqdate) as ChqDate, ChqNo"
        Sql += ", Vouch_Remarks"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from Tran_Voucher with (nolock) "
        Sql += " inner join View_Expense_Voucher on Bill_Paym_no = Vouch_Paym_Ref_No"
        Sql += " Left outer join (select Dist_code,Dist_Area From Mast_Distributor ) Dist on Dist_code=Bill_Paym_Ledger "
        Sql += " left outer join (Select Ledger_Code, Ledger_Name from Acc_Ledger with (nolock)) Led on Ledger_Code = Vouch_Ledger_Code"
        If FromDt_Value <> ToDt_Value Then
            Sql += " where cast(ChqDate as datetime) between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " where cast(ChqDate as datetime) = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " + Drill_Down_Report_Query
        Sql += " and Vouch_Tran_Type = 18 and Cheque <> 0"
        ' Default_Filter and the company filter are both ANDed, so their order here, reversed from
        ' the payment branch, does not change the result.
        If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ")"
        Sql += Get_MCL_Filt("and", "Vouch_Comp", Prop_Multiple_Company_Code, "", 0, False)
        Sql += ") a"
        ' The ORDER BY sorts the combined result of both branches.
        Sql += " Order by chqdate"
        Return Sql
    End Function
    Public Sub Set_Report_Payment_ChqIssue_Dtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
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
    'UnCleared'
    Public Function Get_Report_Payment_ChqIssue_NotCleared_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        ' Uncleared-cheque list in two parts. The payment part joins each payment to its
        ' cheque-book entry (matched on cheque number and ledger) and to its accounting voucher,
        ' keeping cheques dated up to ToDt_Value with Chq_Status 1, vouch_defaultentry 0 and
        ' Chq_Book_No below 999999; FromDt_Value does not limit this part. The expense part takes
        ' expense vouchers with a non-zero cheque in the date range.
        Sql = "Select Bill_Paym_No,Bill_Paym_Ledger,ChqBankName,Ledger_Name,Cheque,ChqNo,cast(chqdate as datetime) as ChqDate from View_payment_payment"
        ' These are inner joins, so a payment missing any of the outstanding row, cheque-book
        ' entry, voucher or ledger is left out.
        Sql += "   inner join ( Select out_paym_ref_no ,Out_No,Out_dist_code,Out_AccVouc_No From out_distributor With (Nolock)) Out on bill_paym_no=out_paym_ref_no"
        ' Chq_Book_No values below 999999 stay in this report; entries equal to 999999 are listed
        ' by Get_Report_PaymEp_NotTransferred_Query instead.
        Sql += " inner join (select Chq_No,Chq_Ledger,Chq_Status,Chq_Date,Chq_Book_no From Tran_chqbook_dtl With (nolock)) chq on Chq_No=Chqno And Chq_Ledger=Bill_Paym_Ledger"
        Sql += " Inner join  Acc_Voucher With (nolock) on Vouch_No=Out_AccVouc_no"
        Sql += " Inner join (Select Ledger_code,ledger_NAme From Mast_Acc_Ledger With (Nolock) ) Ledger on Vouch_Ledger_code=Ledger_code"
        Sql += " where Chq_date<= '" & Sql_Date_Text(ToDt_Value) & "'and vouch_defaultentry=0 And Chq_Status=1 and Chq_Book_No<999999"

        ' UNION ALL takes names from the first part, so an expense Vouch_No appears under
        ' Bill_Paym_No.
        Sql += " union all "
        Sql += " Select "
        Sql += " Vouch_No, Bill_Paym_Ledger, ChqBankName,Ledger_Name,Cheque,ChqNo,"
        Sql += " cast(chqdate as datetime) as ChqDate"
        Sql += " from Tran_Voucher with (nolock) "
        Sql += " inner join View_Expense_Voucher on Bill_Paym_no = Vouch_Paym_Ref_No"
        Sql += " left outer join (Select Ledger_Code, Ledger_Name from MAst_Acc_Ledger with (nolock)) Led on Ledger_Code = Vouch_Ledger_Code"
        If FromDt_Value <> ToDt_Value Then
            Sql += " where cast(ChqDate as datetime) between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " where cast(ChqDate as datetime) = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        ' The drill-down condition and the Cheque <> 0 test apply only to the expense part.
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " + Drill_Down_Report_Query
        Sql += " and Vouch_Tran_Type = 18 and Cheque <> 0 "
        ' ORDER BY sorts the combined result of both parts.
        Sql += " Order by ChqDate"
        Return Sql
    End Function
    Public Sub Set_Report_Payment_ChqIssue_NotCleared_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_Paym_No", "Bill_Paym_No", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Paym_Ledger", "Bill_Paym_Ledger", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqBankName", "Bank Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ledger_Name", "Party Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqNo", "Cheque No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqDate", "Chq Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub


    '!--->Distributor Uncleared out standings
    Public Function Get_Report_Payment_DistOut_Uncleared_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Per-distributor sum of Out_Amt less Out_Dis_Amt over outstanding rows with no date
        ' limit; a row of 1000 with a 50 discount adds 950. A row is excluded when its
        ' Out_AccVouc_No belongs to a voucher whose cheque-book entry has Chq_Book_No above 0 and
        ' an empty Chq_Clear_Date.
        Sql = " select Dist_Code,Dist_Id,Dist_Name,Sum(Out_Amt-Out_Dis_Amt) As Out_amt from out_distributor"
        Sql += "    Inner join mast_distributor on dist_code=out_dist_code"
        ' The exclusion sits in the inner join's ON clause, which filters rows the same way a
        ' WHERE would; the book-type test below is appended to that same clause.
        Sql += " and Out_AccVouc_No not in ("
        Sql += " select distinct Out_AccVouc_No  from acc_voucher with (nolock)"
        Sql += " inner join Out_Distributor Head on Out_AccVouc_No=Vouch_No"
        Sql += " inner join Tran_ChqBook_Dtl on Chq_No=Vouch_Chq_No and Vouch_No=Chq_Vouch_No and Chq_Book_No>0 and Chq_Clear_Date='')"
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Out_Book_Type = " & Drill_Down_Report_Book_Type
        ' Grouping on code, Id and name gives one row per distributor record.
        Sql += " Group by Dist_Code,Dist_Id,Dist_Name"
        Return Sql
    End Function
    Public Sub Set_Report_Payment_DistOut_Uncleared_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_Code", "Dist_Code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Id", "Dist Id", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Distributor Name", 280, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_amt", "Amount", 150, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub


    Public Function Get_Report_Payment_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Payment rows of the work table listed one per row. The drill-down and book-type
        ' conditions follow the fixed Type = 'P' test, so both are joined with "and".
        Sql = "Select"
        Sql += " Out_No, Out_Ref_No, Out_Date, Dist_Id, Dist_Name, Dist_Area_Name, Out_Amt"
        ' For cheque dates whose year is above 2000, the first two two-character pieces are
        ' swapped as text, so a value shaped aa/bb/cccc becomes bb/aa/cccc; any other value shows
        ' ''. The result is text, not a date.
        Sql += ", Cash, Cheque, case when year(chqdate)>2000 then substring(chqDate,4,2)+'/'+substring(chqDate,1,2)+'/'+substring(chqDate,7,4) else '' end as ChqDate, ChqNo,RTGS,NEFT,WALLET"
        Sql += ", Disc_Amt"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from " & TmpSqlTable
        Sql += " where Type = 'P'"
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " + Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Out_Book_Type = " & Drill_Down_Report_Book_Type
        Return Sql
    End Function
    Public Sub Set_Report_Payment_Dtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Out_No", "Payment Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Ref_No", "PaymNo", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Amt", "Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' ChqDate arrives as pre-built text from the query and is registered with an empty format
        ' string.
        MyRep.Add("ChqDate", "Chq Date", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqNo", "Chq Number", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amt", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amt", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Disc_Amt", "Discount Amt", 120, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Area_Name", "Area", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Dist_Code", "Dist_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    '--->Payment - Adjusted Bill Detail
    Public Function Get_Report_Payment_AdjDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Fromdt_Value As Date, ByVal ToDt_Value As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        ' Bill-wise adjustment detail for payments of transaction types 10 and 32 in the date
        ' range. Each payment head h is joined to its detail rows d that point at another
        ' document, each of those to the referenced outstanding row r, the purchase head, any
        ' purchase acknowledgement and the payment's bank details. A payment adjusted against
        ' three bills therefore yields three rows, each repeating the head's date, number,
        ' discount and amount.
        Sql = "select Dist_Name, Dist_Area_Name"
        Sql += ", isnull(r.out_Date, '') as  Purc_Date"
        Sql += ", isnull(purc_ref_no, 0) as  Purc_No"
        Sql += ", isnull(r.out_ref_date, '') as  Invoice_Date"
        ' With no matching detail or referenced row, Invoice_No reads 'On Account' and the other
        ' bill fields fall back to '' or 0.
        Sql += ", isnull(r.out_ref_no, 'On Account') as  Invoice_No"
        Sql += ", isnull(r.out_amt, 0) as  Purc_Amount"
        ' Detail amounts are negated, so a stored out_ref_amt of -400 shows 400 as adjusted.
        Sql += ", isnull((d.out_ref_amt * -1), 0) as Adjusted_Amt"
        Sql += ", h.out_date as Payment_Date"
        Sql += ", h.out_no as Payment_No"
        Sql += ", Isnull(PurAck_Ref_No,'') As AckRefNo"
        Sql += ", h.out_dis_amt as Payment_Discount_Amount"
        ' abs gives a positive payment amount whichever sign the head stores.
        Sql += ", abs(h.out_amt) as Payment_Amount"
        Sql += ", isnull(Bill_Paym_Ref_Date,'') as Bill_Paym_Ref_Date"
        Sql += ", isnull(Bill_Paym_Ref_Number,'') as Bill_Paym_Ref_Number"
        Sql += ", isnull(Bill_Paym_Ref_Name,'') as Bill_Paym_Ref_Name"
        Sql += " from out_distributor h with (nolock)"
        ' These two joins are inner, so payments whose distributor or area cannot be found are
        ' left out here, unlike the work-table build, which keeps them.
        Sql += " inner join (Select Dist_Code, Dist_Name, Dist_Area from Mast_Distributor with (nolock)) Dist on Dist_Code = h.Out_Dist_Code"
        Sql += " inner join (Select Dist_Area_Code, Dist_Area_Name from Mast_Dist_Area) DT on Dist_Area_Code = Dist_Area"
        ' The filter inside d skips a detail row whose reference is the payment itself (same type
        ' and number), leaving only rows that point elsewhere.
        Sql += " left outer join (Select out_tran_type, out_tran_no, out_ref_type, out_ref_no, out_ref_amt from out_distributor_dtl with (nolock) where (Out_tran_type <> Out_Ref_Type or Out_tran_no <> Out_Ref_No)) d on d.out_tran_type = h.out_tran_type and h.out_no = d.out_tran_no"
        Sql += " left outer join (Select out_tran_type, out_ref_date, out_ref_no, out_date, out_no, out_amt from out_distributor with (nolock)) r on r.out_tran_type = d.out_ref_type and r.out_no = d.out_ref_no"
        Sql += " left outer join (Select Purc_no, Purc_Ref_No from Tran_Purc_Head with (nolock)) P on Purc_No = d.out_ref_no"
        ' The cheque date string is rearranged in three-character pieces: aa/bb/cccc becomes
        ' bb/aa/cccc, as pieces 4-6 and 1-3 swap and the year follows.
        Sql += " left outer join (select Bill_Paym_No,Bill_Paym_Ledger as Bill_Paym_ledger, Bill_Paym_Ref_Name, substring(Bill_Paym_Ref_Date, 4, 3) + substring(Bill_Paym_Ref_Date, 1, 3) + substring(Bill_Paym_Ref_Date, 7, 4) as Bill_Paym_Ref_Date, Bill_Paym_Ref_Number from Tran_Paym_Dtl with (nolock)) paym on Bill_Paym_No = h.out_paym_ref_no"
        ' More than one acknowledgement row for the same purchase repeats the adjustment line once
        ' per row.
        Sql += " left outer join (select purack_no,purack_ref_No,purack_purc_No From Tran_PurAck_dtl)Ackdtl on PurAck_Purc_No=d.Out_Ref_No"
        Sql += " where (h.out_tran_type = 10 or h.out_tran_type = 32)"
        If Fromdt_Value <> ToDt_Value Then
            Sql += " and h.out_date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " and h.out_date = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " + Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Out_Book_Type = " & Drill_Down_Report_Book_Type
        Sql += Get_MCL_Filt("and", "h.Out_Comp", Prop_Multiple_Company_Code, "", 0, False)
        If Default_Filter <> "" Then Sql += " And (" & Default_Filter & ")"
        Return Sql
    End Function
    Public Sub Set_Report_Payment_AdjDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Area_Name", "Area", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Date", "Purc Date", 100, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_No", "Purc No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Invoice_Date", "Inv Date", 100, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Invoice_No", "Inv No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Amount", "Purc Amt", 0, True, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Adjusted_Amt", "Adjusted Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Payment_Date", "Paym Date", 100, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Payment_No", "Paym No", 70, False, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("AckRefNo", "Memo No", 70, False, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Payment_Discount_Amount", "Paym Discount", 100, False, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Payment_Amount", "Paym Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Paym_Ref_Date", "Chq Date", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Paym_Ref_Number", "Chq No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Paym_Ref_Name", "Bank", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

#Region "Electronic Payments"
    'Cleared
    Public Function Get_Report_PaymEp_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Fromdt_Value As Date, ByVal ToDt_Value As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        ' Electronic-transfer list on the pattern of the cheque detail query, keeping rows with
        ' NEFT or RTGS non-zero in the cheque-date range. Pay_Cheque or Exp_Cheque carries
        ' NEFT+RTGS by source, so a payment with NEFT 300 and RTGS 0 shows Pay_Cheque 300 and
        ' Exp_Cheque 0; WALLET is listed but not counted in those columns or used to select rows.
        Sql = "Select"
        ' ChqDate and ChqNo are renamed REFDT and UTRNO here, and the column setup registers those
        ' names.
        Sql += " ChqDate As REFDT, ChqNo As UTRNO, NEFT,RTGS,WALLET"
        Sql += ", Ledger_Name, Dist_Area_Name"
        Sql += ", case when Type = 'P' then (NEFT+RTGS) else 0 end as Pay_Cheque"
        Sql += ", case when Type = 'E' then (NEFT+RTGS) else 0 end as Exp_Cheque"
        Sql += ", Vouch_No, Vouch_Ref_No, Vouch_Date"
        Sql += ", Vouch_Remarks"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from ("
        Sql += " Select 'P' as Type"
        Sql += ", Out_No as Vouch_No, Out_Ref_No as Vouch_Ref_No, Out_Date as Vouch_Date, isnull(Dist_Name, '') as Ledger_Name, isnull(Dist_Area_Name, '') as Dist_Area_Name, Out_Amt as Vouch_Amt"
        Sql += ", Cash, NEFT,RTGS,WALLET, convert(datetime, chqdate) as ChqDate, ChqNo"
        Sql += ", '' as Vouch_Remarks"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from out_distributor with (nolock) "
        Sql += " inner join View_Payment_Payment on Bill_Paym_no = Out_Paym_Ref_No"
        Sql += " left outer join (Select Dist_Code, Dist_Id, Dist_Name, Dist_Area from Mast_Distributor with (nolock)) Dist on Dist_Code = Out_Dist_Code"
        Sql += " left outer join (Select Dist_Area_Code, Dist_Area_Name from Mast_Dist_Area) DT on Dist_Area_Code = Dist_Area"
        If Fromdt_Value <> ToDt_Value Then
            Sql += " where cast(ChqDate as datetime) between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " where cast(ChqDate as datetime) = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        ' Both branches carry the drill-down text, so it must name columns present in both
        ' sources.
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " + Drill_Down_Report_Query
        Sql += " and (out_tran_type = 10 or out_tran_type = 32) and (NEFT <> 0 or RTGS<>0)"
        Sql += Get_MCL_Filt("and", "Out_Comp", Prop_Multiple_Company_Code, "", 0, False)
        If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ")"
        Sql += " union all"
        Sql += " Select 'E' as Type"
        Sql += ", Vouch_No, Vouch_Ref_No, Vouch_Date, Ledger_Name, '' as Dist_Area_Name, Vouch_Amt"
        Sql += ", Cash, NEFT,RTGS,WALLET, convert(datetime, chqdate) as ChqDate, ChqNo"
        Sql += ", Vouch_Remarks"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from Tran_Voucher with (nolock) "
        Sql += " inner join View_Expense_Voucher on Bill_Paym_no = Vouch_Paym_Ref_No"
        Sql += " Left outer join (select Dist_code,Dist_Area From Mast_Distributor ) Dist on Dist_code=Bill_Paym_Ledger "
        Sql += " left outer join (Select Ledger_Code, Ledger_Name from MAst_Acc_Ledger with (nolock)) Led on Ledger_Code = Vouch_Ledger_Code"
        If Fromdt_Value <> ToDt_Value Then
            Sql += " where cast(ChqDate as datetime) between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " where cast(ChqDate as datetime) = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " + Drill_Down_Report_Query
        Sql += " and Vouch_Tran_Type = 18 and (NEFT <> 0 or RTGS<>0)"
        If Default_Filter <> "" Then Sql += " and (" & Default_Filter & ")"
        Sql += Get_MCL_Filt("and", "Vouch_Comp", Prop_Multiple_Company_Code, "", 0, False)
        ' No ORDER BY is added, so row order is whatever the server returns.
        Sql += ") a"
        Return Sql
    End Function
    Public Sub Set_Report_PayEp_Dtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("REFDT", "Ref Date", 100, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("UTRNO", "UTR NO", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "#,##,##,###.00", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "#,##,##,###.00", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLEt", "Wallet Amount", 100, False, "#,##,##,###.00", "Sum", "R", True, False, "", 0, False, 0, False, "", False)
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
    'UnCleared'
    Public Function Get_Report_PaymEp_NotTransferred_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Fromdt_Value As Date, ByVal ToDt_Value As Date, ByVal Prop_Multiple_Company_Code As Integer, ByVal Default_Filter As String)
        ' Pending electronic transfers, built like the uncleared-cheque query, but the payment
        ' part keeps cheque-book entries whose Chq_Book_No equals 999999 and aliases the columns
        ' Bank_Name, UTRNO and REFDT. The expense part takes expense vouchers in the date range
        ' with NEFT or RTGS non-zero, and its columns take the first part's names.
        Sql = "Select Bill_Paym_No,Bill_Paym_Ledger,ChqBankName as Bank_Name,Ledger_Name,NEFT,RTGS,WALLET,ChqNo as UTRNO,convert(datetime, chqdate) as  REFDT from View_payment_payment"
        Sql += "   inner join ( Select out_paym_ref_no ,Out_No,Out_dist_code,Out_AccVouc_No From out_distributor With (Nolock)) Out on bill_paym_no=out_paym_ref_no"
        Sql += " inner join (select Chq_No,Chq_Ledger,Chq_Status,Chq_Date,Chq_Book_No From Tran_chqbook_dtl With (nolock)) chq on Chq_No=Chqno And Chq_Ledger=Bill_Paym_Ledger"
        Sql += " Inner join  Acc_Voucher With (nolock) on Vouch_No=Out_AccVouc_no"
        Sql += " Inner join (Select Ledger_code,ledger_NAme From Mast_Acc_Ledger With (Nolock) ) Ledger on Vouch_Ledger_code=Ledger_code"
        Sql += " where Chq_date<= '" & Sql_Date_Text(ToDt_Value) & "'and vouch_defaultentry=0 And Chq_Status=1 And Chq_Book_No=999999"

        Sql += " union all "
        Sql += " Select "
        Sql += " Vouch_No, Bill_Paym_Ledger, ChqBankName,Ledger_Name,NEFT,RTGS,WALLET,ChqNo,"
        Sql += " convert(datetime, chqdate) as ChqDate"
        Sql += " from Tran_Voucher with (nolock) "
        Sql += " inner join View_Expense_Voucher on Bill_Paym_no = Vouch_Paym_Ref_No"
        Sql += " left outer join (Select Ledger_Code, Ledger_Name from MAst_Acc_Ledger with (nolock)) Led on Ledger_Code = Vouch_Ledger_Code"
        If Fromdt_Value <> ToDt_Value Then
            Sql += " where cast(ChqDate as datetime) between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " where cast(ChqDate as datetime) = '" & Sql_Date_Text(Fromdt_Value) & "'"
        End If
        ' The drill-down condition applies only to the expense part, and the result has no ORDER
        ' BY.
        If Drill_Down_Report_Query <> String.Empty Then Sql += " and " + Drill_Down_Report_Query
        Sql += " and Vouch_Tran_Type = 18 and (NEFT<>0 Or RTGS<>0) "


        Return Sql
    End Function
    Public Sub Set_Report_PayEp_NotTransferred_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_Paym_No", "Bill_Paym_No", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bill_Paym_Ledger", "Bill_Paym_Ledger", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Bank_Name", "Bank Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ledger_Name", "Party Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("UTRNO", "UTR NO", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("REFDT", "REF Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
#End Region


#End Region

#Region "Reports"
    '--->PayExp - Monthlywise Summary---#
    Public Function Get_Report_PayExp_Monsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Monthly totals over the whole work table: unlike the Payment monthly summary there is no
        ' Type filter, so payment and expense rows are summed together.
        Sql = "Select"
        Sql += " month(Out_Date) as Month_Out_Date, year(Out_Date) as Year_Out_Date, min(Out_Date) Out_Date, Sum(Out_Amt) as Out_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql += ", Sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) as WALLET"
        Sql += " from " & TmpSqlTable
        ' A book type of 0 or less leaves the query without any WHERE clause.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where Out_Book_Type = " & Drill_Down_Report_Book_Type
        Sql += " Group by month(Out_Date), year(Out_Date)"
        Return Sql
    End Function
    Public Sub Set_Report_PayExp_MonSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Month_Out_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Out_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Amt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    '--->PayExp - DailySummary
    Public Function Get_Report_PayExp_Dailysum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Daily totals of payment and expense rows together. The first condition present opens the
        ' WHERE: with drill-down "Dist_Id = 'X'" and book type 2 the text becomes " where Dist_Id
        ' = 'X' and  Out_Book_Type = 2", and with only the book type it becomes " where
        ' Out_Book_Type = 2".
        Sql = "Select"
        Sql += " Out_Date, Sum(Out_Amt) as Out_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql += ", Sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) as WALLET"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " + Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then
            ' The drill-down text is checked again so "and" is used only when that text has
            ' already opened the WHERE.
            If Drill_Down_Report_Query = String.Empty Then
                Sql += " where "
            Else
                Sql += " and "
            End If
            Sql += " Out_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql += " Group by Out_Date"
        Return Sql
    End Function
    Public Sub Set_Report_PayExp_DailySum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Out_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Amt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    '--->PayExp - Distributor wise Summary
    Public Function Get_Report_PayExp_Distsum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Distributor-wise totals over payment and expense rows. Expense rows carry an empty
        ' Dist_Id and area with the ledger name as Dist_Name, so expenses group per ledger name
        ' alongside the distributors.
        Sql = "Select"
        Sql += " Dist_Id, Dist_Name, Dist_Area_Name, Sum(Out_Amt) as Out_Amt"
        Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon"
        Sql += ", Sum(RTGS) as RTGS,Sum(NEFT) as NEFT,Sum(WALLET) as WALLET"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Book_Type > 0 Then Sql += " where Out_Book_Type = " & Drill_Down_Report_Book_Type
        Sql += " Group by Dist_Id, Dist_Name, Dist_Area_Name"
        Return Sql
    End Function
    Public Sub Set_Report_PayExp_DistSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Distributor", 200, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Area_Name", "Area", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Amt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Coupon", "Coupon Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
    '--->PayExp - Detail
    Public Function Get_Report_PayExp_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        ' Row-level listing of the whole work table, payments and expenses alike, with the same
        ' where/and placement as the PayExp daily query.
        Sql = "Select"
        Sql += " Out_No, Out_Ref_No, Out_Date, Dist_Id, Dist_Name, Dist_Area_Name, Out_Amt"
        ' Rows whose cheque-date year is 2000 or less show an empty ChqDate; others go through
        ' CONVERT with style 103.
        Sql += ", Cash, Cheque,NEFT,RTGS,WALLET, case when year(chqdate)>2000 then convert(varchar(10), chqdate, 103) else '' end as ChqDate, ChqNo"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then Sql += " where " + Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql += " where "
            Else
                Sql += " and "
            End If
            Sql += " Out_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Return Sql
    End Function
    Public Sub Set_Report_PayExp_Detail_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Out_No", "Payment Number", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Ref_No", "PaymNo", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Amt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cash", "Cash Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Cheque", "Cheque Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("NEFT", "NEFT Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("RTGS", "RTGS Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("WALLET", "Wallet Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqDate", "Chq Date", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("ChqNo", "Chq Number", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Id", "Dist Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Distributor Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Area_Name", "Area", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_Dist_Code", "Dist_Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

#End Region

#Region "Payment Audit"
    Public Function Get_Report_Paym_approval_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date)
        ' Approval records from Tran_Out_Distributor_Approval in the approval-date range, with
        ' distributor name and type name. Both joins are inner, so an approval whose distributor
        ' or distributor type is missing is not listed. The drill-down condition is ANDed after
        ' the date test.
        Sql = "Select Out_App_no,Out_App_Ref_No,Out_App_Date ,Dist_Name,Dist_Type_Name,Out_App_Refdate,Out_App_Refno ,Out_App_RefAmt,"
        Sql += "  User_Id  From Tran_Out_Distributor_Approval"
        Sql += " Inner Join Mast_distributor on Dist_code=Out_App_Distcode"
        Sql += " Inner join Mast_Dist_Type on Dist_Type=Dist_Type_Code"
        If FromDt_Value <> ToDt_Value Then
            Sql += " Where Out_App_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql += " Where Out_App_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        If Drill_Down_Report_Query <> String.Empty Then Sql += " And " + Drill_Down_Report_Query
        Return Sql
    End Function
    Public Sub Set_Report_Paym_Approval_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Out_App_no", "Out_App_no", 0, True, "", "", "", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_App_Ref_No", "Approval No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_App_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Distributor Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Type_Name", "Dist Type", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_App_Refdate", "Invoice Date", 80, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_App_Refno", "Invoice No", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_App_RefAmt", "Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "Approved By", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub

    'Payment Outstanding Ledger
    Public Function Get_Report_Paym_Out_Ledger_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal FromDt_Value As Date)
        ' Per-distributor balance as on FromDt_Value: sums Out_Amt less Out_Dis_Amt over every
        ' outstanding row dated on or before that date, whatever its transaction type; a row of
        ' 1000 with a 50 discount adds 950.
        Sql = " select Dist_Code,Dist_Id,Dist_Name,Sum(Out_Amt-Out_Dis_Amt) As Out_amt from out_distributor"
        Sql += "    Inner join mast_distributor on dist_code=out_dist_code"
        ' The date and book-type conditions sit in the inner join's ON clause and filter rows as a
        ' WHERE would.
        Sql += " and out_date<='" & Sql_Date_Text(FromDt_Value) & "' "
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Out_Book_Type = " & Drill_Down_Report_Book_Type
        Sql += " Group by Dist_Code,Dist_Id,Dist_Name"
        Return Sql
    End Function
    Public Sub Set_Report_Paym_Out_Led_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Dist_Code", "Dist_Code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Id", "Dist Id", 100, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Distributor Name", 280, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Out_amt", "Amount", 150, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json()
        End If
    End Sub
#End Region
End Module
