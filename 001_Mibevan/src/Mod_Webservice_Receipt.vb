' Builds the Receipt and Due Receipt report menus in a TreeView and the SQL and column layouts
' behind each report. Generate_Report_Receipt and Generate_Report_DueReceipt run Sp_Bill_Payment
' and then rebuild a per-till temp table. That table holds receipts joined with the
' Tmp_Bill_Payment tender rows. The Get_*_Query builders select from that table by the name handed
' back in TmpSqlTable, so a Generate call must come first. Each Set_*_Columns registers Bp_Report
' columns whose names must match the aliases of its paired query. All builders write into the
' shared Sql variable, so each call overwrites the text the previous one left there.
Imports ZendeNo

Module Mod_Webservice_Receipt

    ''' <summary>
    ''' Adds a bold "Receipt" root with five child report nodes to the tree. Json acts both as a
    ''' flag and as the result: an empty string skips serialisation and comes back as "". A
    ''' non-empty string is replaced by {"data":[...]} describing every root node in the tree,
    ''' including roots added earlier, not only this one. On any exception the message text is
    ''' returned in place of the JSON.
    ''' </summary>
    Public Function Generate_Report_Nodes_Receipt(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim nodeSub As New TreeNode
            With nodeSub
                .Text = "Receipt"
                .Name = "RecptSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' The root is added before its children so the lookups by key below can find it;
            ' Nodes("RecptSum") resolves to the first root whose Name is that key.
            Tv_RepBar.Nodes.Add(nodeSub)

            With Tv_RepBar
                ' The first argument is each child's Name, which later appears as "name" in the
                ' JSON; the second is the displayed text.
                .Nodes("RecptSum").Nodes.Add("RecptMonSum", "Monthly Summary")
                .Nodes("RecptSum").Nodes.Add("RecptDailySum", "Daily Summary")
                .Nodes("RecptSum").Nodes.Add("RecptCustSum", "Customer wise Summary")
                .Nodes("RecptSum").Nodes.Add("RecptDetail", "Receipt Detail")
                .Nodes("RecptSum").Nodes.Add("RecptAdjustDetail", "Receipt - Bill wise Detail")
                .ExpandAll()

                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim Json_Node As String = ""
            Dim Treenode_Child As String
            If Json <> "" Then
                ' Top-level pass of the serialiser; Get_TreeNode_Child repeats the same object
                ' format for every deeper level.
                For Each tn As TreeNode In Tv_RepBar.Nodes
                    ' The ", " separator goes before every element except the first, so the list
                    ' never has a leading or trailing comma.
                    If Json_Node <> "" Then
                        Json_Node &= ", "
                    End If
                    Json_Node &= "{"
                    ' For the tree built above this yields
                    ' {"data":[{"name":"RecptSum","text":"Receipt","child":[{"name":"RecptMonSum","text":"Monthly
                    ' Summary"}, …]}]}; the "child" key appears only when a node has children.
                    Json_Node &= """name"":""" & tn.Name & """,""text"":""" & tn.Text & """"
                    If tn.GetNodeCount(False) > 0 Then
                        Json_Node &= ","
                        Json_Node &= """child"":["
                        Treenode_Child = Get_TreeNode_Child(tn)
                        Json_Node &= Treenode_Child
                        Json_Node &= "]"
                    End If
                    Json_Node &= "}"
                Next

                Json = "{""data"":["
                Json &= Json_Node
                Json &= "]}"
            End If
            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Same construction as the Receipt menu, under a "Due Receipt" root with six children,
    ''' including a counter-wise summary that the Receipt menu lacks. Json follows the same rule:
    ''' empty means no serialisation, and non-empty is replaced by JSON for every root in the tree.
    ''' Errors come back as the exception message.
    ''' </summary>
    Public Function Generate_Report_Nodes_DueReceipt(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim nodeSub As New TreeNode
            With nodeSub
                .Text = "Due Receipt"
                .Name = "DueRecptSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(nodeSub)

            With Tv_RepBar
                .Nodes("DueRecptSum").Nodes.Add("DueRecptMonSum", "Monthly Summary")
                .Nodes("DueRecptSum").Nodes.Add("DueRecptDailySum", "Daily Summary")
                .Nodes("DueRecptSum").Nodes.Add("DueRecptCtrSum", "Counter wise Summary")
                .Nodes("DueRecptSum").Nodes.Add("DueRecptCustSum", "Customer wise Summary")
                .Nodes("DueRecptSum").Nodes.Add("DueRecptDetail", "Due Receipt Detail")
                .Nodes("DueRecptSum").Nodes.Add("DueRecptAdjustDetail", "DueReceipt - Bill wise Detail")
                .ExpandAll()

                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With

            Dim Json_Node As String = ""
            Dim Treenode_Child As String
            If Json <> "" Then
                ' Iterates all roots, so a tree that already holds the Receipt root serialises
                ' both menus in the order they were added.
                For Each tn As TreeNode In Tv_RepBar.Nodes
                    If Json_Node <> "" Then
                        Json_Node &= ", "
                    End If
                    Json_Node &= "{"
                    Json_Node &= """name"":""" & tn.Name & """,""text"":""" & tn.Text & """"
                    If tn.GetNodeCount(False) > 0 Then
                        Json_Node &= ","
                        Json_Node &= """child"":["
                        Treenode_Child = Get_TreeNode_Child(tn)
                        Json_Node &= Treenode_Child
                        Json_Node &= "]"
                    End If
                    Json_Node &= "}"
                Next

                Json = "{""data"":["
                Json &= Json_Node
                Json &= "]}"
            End If
            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Recursively serialises the children of ParentNode as comma-separated JSON objects without
    ''' the surrounding brackets, which the caller adds. A node with no children returns "", and
    ''' each nesting level adds one recursive call.
    ''' </summary>
    Private Function Get_TreeNode_Child(ParentNode As TreeNode) As String
        Dim Json_Node As String = ""
        Dim Treenode_Child As String
        For Each tn As TreeNode In ParentNode.Nodes
            If Json_Node <> "" Then
                Json_Node &= ", "
            End If
            Json_Node &= "{"
            Json_Node &= """name"":""" & tn.Name & """,""text"":""" & tn.Text & """"

            ' GetNodeCount(False) counts only direct children; deeper levels are reached by the
            ' recursive call instead.
            If tn.GetNodeCount(False) > 0 Then
                Json_Node &= ","
                Json_Node &= """child"":["
                Treenode_Child = Get_TreeNode_Child(tn)
                Json_Node &= Treenode_Child
                Json_Node &= "]"
            End If
            Json_Node &= "}"

        Next
        Return Json_Node
    End Function

#Region "Receipt: Payments for the day and Receipt against sales or old credit"

    ''' <summary>
    ''' Rebuilds the receipt temp table for the till and returns "" on success or the exception
    ''' message on failure. The function has no return type, so it returns Object. TmpSqlTable is
    ''' first set to the _Pay name and then overwritten, so the caller receives the _Rec table name.
    ''' </summary>
    Public Function Generate_Report_Receipt(ByRef TmpSqlTable As String, FromDt_Value As Date, ToDt_Value As Date, Default_Filter As String, Prop_Multiple_Company_Code As Integer)
        Try
            TmpSqlTable = "TmpRep_" & Till_Name & "_Pay"
            ' The SELECT below inner-joins Tmp_Bill_Payment, so this procedure call has to run
            ' before it.
            Sql = "Exec Sp_Bill_Payment 21"
            Con.Execute(Sql)

            TmpSqlTable = "TmpRep_" & Till_Name & "_Rec"
            ' SELECT … INTO fails when the target table already exists, so any previous copy for
            ' this till is dropped first.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"
            Sql &= " Out_No, Out_Ref_No, Out_Date, Out_Cust_Code, isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name"
            ' Amounts are negated here so the reports show them with the opposite sign, for
            ' example a stored -500 becomes 500; Out_Dis_Amt is copied as stored.
            Sql &= ", (Out_Amt * -1) as Out_Amt,Isnull(Out_Paym_Ref_Name,'') As Remarks,Out_Dis_Amt"
            ' tndr.* brings every Tmp_Bill_Payment column into the temp table; the tender columns
            ' in Tend_List and Coupon_Excess used by the summary queries are not selected anywhere
            ' else.
            Sql &= ", tndr.*"
            Sql &= ", User_Id, Ctr_Code"
            ' Out_Book_Type becomes 1 for tran type 9 and 2 for anything else, which after the
            ' filter below means type 31. Drill_Down_Report_Book_Type filters on these values.
            Sql &= ", Case When Out_Tran_Type = 9 then 1 else 2 end Out_Book_Type"
            Sql &= " into " & TmpSqlTable
            Sql &= " from out_customer with (nolock) "
            ' The inner join keeps only receipts that have tender rows. The left join on customer
            ' keeps receipts without a master record, and isnull turns their Id and Name into ''.
            Sql &= " inner join Tmp_Bill_Payment tndr on tndr.Bill_Paym_Tran_no = Out_no"
            Sql &= " left outer join (Select Cust_Code, Cust_Id, Cust_Name from Mast_Customer with (nolock)) Cust on Cust_Code = Out_Cust_Code"
            ' Equal dates use a plain equality test; otherwise BETWEEN includes both end dates.
            If FromDt_Value <> ToDt_Value Then
                Sql &= " where Out_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql &= " where Out_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            Sql &= " and (Out_Tran_Type = 9 or Out_Tran_Type = 31)"
            Sql &= Get_MCL_Filt("and", "Out_Comp", Prop_Multiple_Company_Code, "", 0, False)
            ' Default_Filter is raw SQL appended in parentheses so that an OR inside it cannot
            ' escape the preceding AND conditions.
            If Default_Filter <> "" Then
                Sql = Sql & " and (" & Default_Filter & ")"
            End If
            Con.Execute(Sql)

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the due-receipt temp table under the _Due name and returns "" or the exception
    ''' message. With Cfg_Collection_Management 0 it selects due receipts directly. With 1 it unions
    ''' due receipts (Type 'Receipt') and sales bills (Type 'Sales') inside a derived table, then
    ''' attaches the tender columns outside it.
    ''' </summary>
    Public Function Generate_Report_DueReceipt(ByRef TmpSqlTable As String, FromDt_Value As Date, ToDt_Value As Date, Default_Filter As String, Prop_Multiple_Company_Code As Integer, Cfg_Collection_Management As Integer)
        Try

            ' Runs before the temp-table rebuild because both the direct select and the union join
            ' Tmp_Bill_Payment.
            Sql = "Exec Sp_Bill_Payment 23"
            Con.Execute(Sql)

            TmpSqlTable = "TmpRep_" & Till_Name & "_Due"
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = ""
            Sql &= "Select"
            ' The derived-table form is opened in the Else branch for any nonzero value but closed
            ' only in the value-1 block further down, so both checks must be changed together.
            If Val(Cfg_Collection_Management) = 0 Then
                Sql &= " Due_No, Due_Ref_No, Due_Date, Due_Cust_Code, isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name"
                Sql &= ", tndr.*"
                Sql &= ", (Due_Amt * -1) as Due_Amt"
                Sql &= ", User_Id, Ctr_Code"
                Sql &= ", Case When Due_Tran_Type = 11 then 1 else 2 end Due_Book_Type"
                Sql &= " into " & TmpSqlTable
            Else
                ' Outer column list for the union form. Here tndr.* comes from the join appended
                ' after ") a", not from the joins inside the union branches.
                Sql &= " Type,"
                Sql &= " Due_No, Due_Ref_No, Due_Date, Due_Cust_Code, Cust_Id, Cust_Name"
                Sql &= ", tndr.*"
                Sql &= ", Due_Amt"
                Sql &= ", User_Id, Ctr_Code"
                Sql &= ", Due_Book_Type"
                Sql &= " into " & TmpSqlTable
                Sql &= " from ("
                ' First union branch; it lists eleven columns so that it lines up one-for-one with
                ' the sales branch below.
                Sql &= " Select"
                Sql &= " 'Receipt' as Type, Due_No, Due_Ref_No, Due_Date, Due_Cust_Code, isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name"
                Sql &= ", (Due_Amt * -1) as Due_Amt"
                Sql &= ", User_Id, Ctr_Code"
                Sql &= ", Case When Due_Tran_Type = 11 then 1 else 2 end Due_Book_Type"
            End If
            Sql &= " from Due_customer with (nolock) "
            Sql &= " inner join Tmp_Bill_Payment tndr on tndr.Bill_Paym_Tran_no = Due_no"
            Sql &= " left outer join (Select Cust_Code, Cust_Id, Cust_Name from Mast_Customer with (nolock)) Cust on Cust_Code = Due_Cust_Code"
            If FromDt_Value <> ToDt_Value Then
                Sql &= " where Due_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql &= " where Due_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' Due receipts are tran types 11 and 33. Due_Book_Type maps 11 to 1 and any other
            ' value to 2.
            Sql &= " and (due_tran_type = 11 or due_tran_type = 33)"
            ' In the union form this filter and Default_Filter apply only to the receipt branch;
            ' the sales branch appends its own copies below.
            Sql &= Get_MCL_Filt("and", "Due_Comp", Prop_Multiple_Company_Code, "", 0, False)
            If Default_Filter <> "" Then
                Sql = Sql & " and (" & Default_Filter & ")"
            End If
            ' UNION ALL takes column names from the first branch, so sales rows land under Due_No,
            ' Due_Date, Due_Amt and so on. Their Bill_Net_Amt is not negated, unlike receipt
            ' amounts, and no tran-type filter is applied to the sales.
            If Val(Cfg_Collection_Management) = 1 Then
                Sql &= " union all "
                Sql &= " Select"
                Sql &= " 'Sales' as Type, Bill_No, Bill_Ref_No, Bill_Date, Bill_Cust_Code, isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name"
                Sql &= ", Bill_Net_Amt"
                Sql &= ", User_Id, Ctr_Code"
                Sql &= ", Bill_Book_Type"
                Sql &= " from tran_sales_head with (nolock) "
                Sql &= " inner join Tmp_Bill_Payment tndr on tndr.Bill_Paym_Tran_no = Bill_no"
                Sql &= " left outer join (Select Cust_Code, Cust_Id, Cust_Name from Mast_Customer with (nolock)) Cust on Cust_Code = Bill_Cust_Code"
                If FromDt_Value <> ToDt_Value Then
                    Sql &= " where bill_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
                Else
                    Sql &= " where bill_date = '" & Sql_Date_Text(FromDt_Value) & "'"
                End If
                Sql &= Get_MCL_Filt("and", "Bill_Comp", Prop_Multiple_Company_Code, "", 0, False)
                If Default_Filter <> "" Then
                    Sql = Sql & " and (" & Default_Filter & ")"
                End If
                ' Closes the derived table as "a" and joins Tmp_Bill_Payment on due_no, which
                ' holds either a receipt or a bill number, so each union row picks up its tender
                ' columns here.
                Sql &= ") a inner join Tmp_Bill_Payment tndr on tndr.Bill_Paym_Tran_no = due_no "
            End If
            Con.Execute(Sql)

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Monthly receipt summary over the temp table, grouped by month and year. min(Out_Date) gives
    ''' each group a date to display with the "MMMM yyyy" format. For example, receipts on the 5th
    ''' and the 20th of one month form a single row dated the 5th. Every item in Tend_List must be
    ''' an aggregate for this grouped SELECT to run.
    ''' </summary>
    Public Function Get_Report_Receipt_MonSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Tend_List As String)
        Sql = "Select"
        Sql &= " month(Out_Date) as Month_Out_Date, year(Out_Date) as Year_Out_Date, min(Out_Date) Out_Date, Sum(Out_Amt) as Out_Amt"
        ' Coupon_Excess is summed only in this receipt monthly summary; it must exist among the
        ' tndr.* columns copied into the temp table.
        Sql = Sql & "," & Tend_List & ",Sum(Coupon_Excess) As Coupon_Excess"

        Sql = Sql & " from " & TmpSqlTable
        ' A book type of 0 or less applies no filter; 1 or 2 restricts the rows to the value set
        ' by the CASE in Generate_Report_Receipt.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " where Out_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql &= " Group by month(Out_Date), year(Out_Date)"

        Return Sql
    End Function

    ''' <summary>
    ''' Registers columns matching Get_Report_Receipt_MonSum_Query. Month and year are hidden key
    ''' columns, and the visible date is the min date of each group. Each tender header drops its
    ''' "Tend_" prefix, so "Tend_Card" shows as "Card". Json is replaced by the exported column
    ''' layout only when it comes in non-empty.
    ''' </summary>
    Public Sub Set_Report_Receipt_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Tender_Columns() As String)
        MyRep.Add("Month_Out_Date", "Month", align:="L", IsKey:=True, IsHidden:=True)
        MyRep.Add("Year_Out_Date", "Year", align:="L", IsKey:=True, IsHidden:=True)
        MyRep.Add("Out_Date", "Date", 110, format:="MMMM yyyy", align:="L", IsKey:=True)
        MyRep.Add("Out_Amt", "Amount", 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R", IsLast:=True)
        For u = 0 To Tender_Columns.Length - 1
            Dim tname As String = ""
            tname = Tender_Columns(u).Replace("Tend_", "")
            MyRep.Add(Tender_Columns(u), tname, 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        Next
        MyRep.Add("Coupon_Excess", "Coupon Excess", 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Daily receipt summary, one row per Out_Date. The drill-down condition and the book type are
    ''' joined with one WHERE. For example, condition X with book type 2 gives " where X and
    ''' Out_Book_Type = 2", and book type 2 alone gives " where  Out_Book_Type = 2".
    ''' </summary>
    Public Function Get_Report_Receipt_DailySum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Tend_List As String, Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql &= " Out_Date, Sum(Out_Amt) as Out_Amt"
        Sql = Sql & "," & Tend_List

        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            ' Chooses WHERE or AND depending on whether the drill-down condition already opened
            ' the clause.
            If Drill_Down_Report_Query = String.Empty Then
                Sql = Sql & " where "
            Else
                Sql = Sql & " and "
            End If
            Sql = Sql & " Out_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql &= " Group by Out_Date"

        Return Sql
    End Function

    ''' <summary>
    ''' Columns for the daily receipt summary; Out_Date is the key, and the tender columns follow
    ''' the amount with their "Tend_" prefix removed.
    ''' </summary>
    Public Sub Set_Report_Receipt_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Tender_Columns() As String)
        MyRep.Add("Out_Date", "Date", 80, format:="dd/MM/yyyy", align:="L", IsKey:=True)
        MyRep.Add("Out_Amt", "Amount", 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R", IsLast:=True)
        For u = 0 To Tender_Columns.Length - 1
            Dim tname As String = ""
            tname = Tender_Columns(u).Replace("Tend_", "")
            MyRep.Add(Tender_Columns(u), tname, 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        Next

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Receipt totals per customer. Grouping by both Id and Name means receipts whose customer had
    ''' no master record, with Id and Name '', merge into a single row. Only the book type narrows
    ''' the rows here.
    ''' </summary>
    Public Function Get_Report_Receipt_CustSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Tend_List As String, Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql &= " Cust_Id, Cust_Name, Sum(Out_Amt) as Out_Amt"
        Sql = Sql & "," & Tend_List

        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " where Out_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql &= " Group by Cust_Id, Cust_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Cust_Name is the only key shown; Cust_Id is selected by the query but not registered as a
    ''' column.
    ''' </summary>
    Public Sub Set_Report_Receipt_CustSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Tender_Columns() As String)
        MyRep.Add("Cust_Name", "Customer", 200, align:="L", IsKey:=True)
        MyRep.Add("Out_Amt", "Amount", 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R", IsLast:=True)
        For u = 0 To Tender_Columns.Length - 1
            Dim tname As String = ""
            tname = Tender_Columns(u).Replace("Tend_", "")
            MyRep.Add(Tender_Columns(u), tname, 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        Next

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Detail listing with one row per temp-table row, without grouping. Report_String is inserted
    ''' as-is between Out_Amt and User_Id, so it must be a valid column list over the temp table.
    ''' Filtering follows the same WHERE/AND joining as the daily summary.
    ''' </summary>
    Public Function Get_Report_Receipt_Detail_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Report_String As String, Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql &= " Out_No, Out_Ref_No, Out_Date, Cust_Id, Cust_Name, Out_Amt"
        Sql = Sql & "," & Report_String
        Sql &= ", User_Id, Ctr_Code,Remarks,Out_Dis_Amt, Out_Cust_Code"

        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql = Sql & " where "
            Else
                Sql = Sql & " and "
            End If
            Sql = Sql & " Out_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Out_No and Out_Cust_Code are registered as hidden columns, so they are kept with each row
    ''' without being displayed. Tender columns sit between the amount and the customer columns.
    ''' </summary>
    Public Sub Set_Report_Receipt_Detail_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Tender_Columns() As String)
        MyRep.Add("Out_No", "Receipt Number", align:="", IsHidden:=True)
        MyRep.Add("Out_Ref_No", "RecptNo", 70, align:="L")
        MyRep.Add("Out_Date", "Date", 80, format:="dd/MM/yyyy", align:="L", IsKey:=True)
        MyRep.Add("Out_Amt", "Amount", 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        For u = 0 To Tender_Columns.Length - 1
            Dim tname As String = ""
            tname = Tender_Columns(u).Replace("Tend_", "")
            MyRep.Add(Tender_Columns(u), tname, 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        Next
        MyRep.Add("Cust_Id", "Cust Id", 80, align:="L")
        MyRep.Add("Cust_Name", "Customer Name", 200, align:="L")
        MyRep.Add("User_Id", "User", 70, align:="L")
        MyRep.Add("Ctr_Code", "Ctr Code", 70, align:="L")
        MyRep.Add("Remarks", "Remark", 200, align:="L")
        MyRep.Add("Out_Dis_Amt", "Discount", 80, align:="L")
        MyRep.Add("Out_Cust_Code", "Cust_Code", align:="L", IsHidden:=True)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Bill-wise adjustment detail. It reads the base receipt tables directly rather than the temp
    ''' table, so it does not depend on Generate_Report_Receipt. Each receipt row is expanded by its
    ''' adjustment detail rows to show the bill each part was set against. DISTINCT removes
    ''' identical rows produced by the joins.
    ''' </summary>
    Public Function Get_Report_Receipt_AdjDtl_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Fromdt_Value As Date, ToDt_Value As Date, Prop_Multiple_Company_Code As Integer, Default_Filter As String, Prop_Multiple_Location_Code As Integer)

        Sql = "select Distinct Cust_Name"
        Sql &= ", isnull(r.out_ref_date, '') as  Bill_Date"
        ' A reference of type 9 or 31 is labelled "OnAccount/" plus its number; any other is the
        ' sales counter code plus its number, for example "C1/120". When there is no detail row,
        ' or no matching bill counter, the concatenation is NULL and isnull turns it into "On
        ' Account".
        Sql &= ", isnull(Case when d.Out_Ref_Type = 9 or d.Out_Ref_Type = 31 then 'OnAccount' else p.ctr_code end + '/' + cast(r.out_ref_no as varchar(max)), 'On Account') as  Bill_No"
        Sql &= ", isnull(r.out_amt, 0) as  Bill_Amount"
        ' The adjusted amount is negated for display and becomes 0 when the receipt has no
        ' adjustment rows.
        Sql &= ", isnull((d.out_ref_amt * -1), 0) as Adjusted_Amt"
        Sql &= ", h.out_date as Receipt_Date"
        Sql &= ", h.out_no as Receipt_No"
        ' abs() shows the receipt amount as positive whatever sign it was stored with.
        Sql &= ", abs(h.out_amt) as Receipt_Amount"
        Sql &= ", isnull(Bill_Paym_Ref_Date,'') as Bill_Paym_Ref_Date"
        Sql &= ", isnull(Bill_Paym_Ref_Number,'') as Bill_Paym_Ref_Number"
        Sql &= ", isnull(Bill_Paym_Ref_Name,'') as Bill_Paym_Ref_Name"
        Sql &= ", Isnull(Out_Dis_Amt,'') As Discount"
        Sql &= ", Isnull(Out_Dis_Amt,0) As Receipt_Discount_Amount"
        Sql &= ", Isnull(Out_Paym_Ref_Name,'') As Remarks"
        Sql &= ", H.User_Id As User_Id"
        Sql &= ", H.Ctr_code as Ctr_code"

        Sql &= " from out_customer h with (nolock)"
        ' This is an inner join, so receipts whose customer code has no Mast_Customer row are left
        ' out of this report.
        Sql &= " inner join (Select Cust_Code, Cust_Name from Mast_Customer with (nolock)) Dist on Cust_Code = h.Out_Cust_Code"
        ' Detail rows that point back to the receipt itself are excluded. The left join keeps
        ' receipts with no adjustments as a single row.
        Sql &= " left outer join (Select out_tran_type, out_tran_no, out_ref_type, out_ref_no, out_ref_amt from out_customer_dtl with (nolock) where (Out_tran_type <> Out_Ref_Type or Out_tran_no <> Out_Ref_No)) d on d.out_tran_type = h.out_tran_type and h.out_no = d.out_tran_no"
        ' r is the referenced document itself, matched by its tran type and number, and supplies
        ' the bill date, number and amount.
        Sql &= " left outer join (Select out_tran_type, out_ref_date, out_ref_no, out_date, out_no, out_amt from out_customer with (nolock)) r on r.out_tran_type = d.out_ref_type and r.out_no = d.out_ref_no"
        Sql &= " left outer join (Select Bill_no, Bill_Ref_No, ctr_code from Tran_Sales_Head with (nolock)) P on Bill_No = d.out_ref_no"
        ' The payment reference date is rearranged by swapping its first two three-character
        ' segments, so a ten-character value "ab/cd/efgh" becomes "cd/ab/efgh".
        Sql &= " left outer join (select Bill_Paym_No, Bill_Paym_Ref_Name, substring(Bill_Paym_Ref_Date, 4, 3) + substring(Bill_Paym_Ref_Date, 1, 3) + substring(Bill_Paym_Ref_Date, 7, 4) as Bill_Paym_Ref_Date, Bill_Paym_Ref_Number from Tran_Paym_Dtl with (nolock)) paym on Bill_Paym_No = h.out_paym_ref_no"

        Sql = Sql & " where (h.out_tran_type = 9 or h.out_tran_type = 31)"

        If Fromdt_Value <> ToDt_Value Then
            Sql = Sql & " and h.Out_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql = Sql & " And h.Out_Date='" & Sql_Date_Text(Fromdt_Value) & "'"
        End If

        If Drill_Down_Report_Query <> String.Empty Then
            ' AND is always used here because the WHERE clause is already open from the tran-type
            ' test.
            Sql = Sql & " and " & Drill_Down_Report_Query
        End If

        If Default_Filter <> "" Then
            Sql = Sql & " and (" & Default_Filter & ")"
        End If

        ' Unlike the temp-table builders, this filter also passes the location column and code.
        Sql &= Get_MCL_Filt(" and ", "Out_Comp", Prop_Multiple_Company_Code, "Out_Loca", Prop_Multiple_Location_Code, False)
        Return Sql
    End Function

    ''' <summary>
    ''' Columns for the receipt adjustment detail. Bill_Amount is hidden with width 0 but still
    ''' summed. Both a text-formatted "Discount" column and a numeric "Recp Discount" column are
    ''' registered.
    ''' </summary>
    Public Sub Set_Report_Receipt_AdjDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Cust_Name", "Customer Name", 200, IsKey:=True, align:="L")
        MyRep.Add("Bill_Date", "Bill Date", 100, align:="L", format:="dd/MM/yyyy")
        MyRep.Add("Bill_No", "Bill No", 120, align:="L")
        MyRep.Add("Bill_Amount", "Purc Amt", 0, align:="R", format:="#,##,##,###.00", aggregate:="Sum", IsHidden:=True)
        MyRep.Add("Adjusted_Amt", "Adjusted Amt", 100, align:="R", format:="#,##,##,###.00", aggregate:="Sum")
        MyRep.Add("Receipt_Date", "Recp Date", 100, align:="L", format:="dd/MM/yyyy")
        MyRep.Add("Receipt_No", "Recp No", 70)
        MyRep.Add("Receipt_Discount_Amount", "Recp Discount", 100)
        MyRep.Add("Receipt_Amount", "Recp Amt", 100, align:="R", format:="#,##,##,###.00")
        MyRep.Add("Bill_Paym_Ref_Date", "Chq Date", 100, align:="L")
        MyRep.Add("Bill_Paym_Ref_Number", "Chq/UTR No", 80, align:="L")
        MyRep.Add("Discount", "Discount", 80, align:="L")
        MyRep.Add("Bill_Paym_Ref_Name", "Bank", 200, align:="L")
        MyRep.Add("Remarks", "Remark", 200, align:="L")
        MyRep.Add("User_Id", "User Id", 80, align:="L")
        MyRep.Add("Ctr_code", "Counter", 80, align:="L")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
#End Region

#Region "Due Receipt"
    ''' <summary>
    ''' Monthly due-receipt summary, grouped by month and year with min(Due_Date) as the displayed
    ''' date. It has no Coupon_Excess column, unlike the receipt version.
    ''' </summary>
    Public Function Get_Report_DueReceipt_MonSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Tend_List As String)
        Sql = "Select"
        Sql &= " month(Due_Date) as Month_Due_Date, year(Due_Date) as Year_Due_Date, min(Due_Date) Due_Date, Sum(Due_Amt) as Due_Amt"
        Sql = Sql & "," & Tend_List

        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " where Due_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql &= " Group by month(Due_Date), year(Due_Date)"

        Return Sql
    End Function

    ''' <summary>
    ''' Columns for the monthly due-receipt summary, with hidden month and year keys and tender
    ''' headers stripped of "Tend_".
    ''' </summary>
    Public Sub Set_Report_DueReceipt_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Tender_Columns() As String)
        MyRep.Add("Month_Due_Date", "Month", align:="L", IsKey:=True, IsHidden:=True)
        MyRep.Add("Year_Due_Date", "Year", align:="L", IsKey:=True, IsHidden:=True)
        MyRep.Add("Due_Date", "Date", 110, format:="MMMM yyyy", align:="L", IsKey:=True)
        MyRep.Add("Due_Amt", "Amount", 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R", IsLast:=True)
        For u = 0 To Tender_Columns.Length - 1
            Dim tname As String = ""
            tname = Tender_Columns(u).Replace("Tend_", "")
            MyRep.Add(Tender_Columns(u), tname, 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        Next

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Daily due-receipt summary. It applies the same WHERE/AND joining of the drill-down condition
    ''' and Due_Book_Type as the receipt version.
    ''' </summary>
    Public Function Get_Report_DueReceipt_DailySum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Tend_List As String, Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql &= " Due_Date, Sum(Due_Amt) as Due_Amt"
        Sql = Sql & "," & Tend_List

        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql = Sql & " where "
            Else
                Sql = Sql & " and "
            End If
            Sql = Sql & " Due_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql &= " Group by Due_Date"

        Return Sql
    End Function

    ''' <summary>
    ''' Columns for the daily due-receipt summary, keyed by Due_Date.
    ''' </summary>
    Public Sub Set_Report_DueReceipt_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Tender_Columns() As String)
        MyRep.Add("Due_Date", "Date", 80, format:="dd/MM/yyyy", align:="L", IsKey:=True)
        MyRep.Add("Due_Amt", "Amount", 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R", IsLast:=True)
        For u = 0 To Tender_Columns.Length - 1
            Dim tname As String = ""
            tname = Tender_Columns(u).Replace("Tend_", "")
            MyRep.Add(Tender_Columns(u), tname, 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        Next

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Due-receipt totals per counter with a row count. With collection management 1, Type is added
    ''' to both the column list and the GROUP BY, because only that mode's temp table has a Type
    ''' column. For example, three receipts and two sales on counter C1 give two rows: Receipt with
    ''' a count of 3 and Sales with a count of 2.
    ''' </summary>
    Public Function Get_Report_DueReceipt_CtrSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Tend_List As String, Drill_Down_Report_Query As String, Cfg_Collection_Management As Integer)
        Sql = "Select"
        If Val(Cfg_Collection_Management) = 1 Then
            Sql &= " Type,"
        End If
        Sql &= " Ctr_Code, Count(due_no) as Count_Due, Sum(Due_Amt) as Due_Amt"
        Sql = Sql & "," & Tend_List

        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql = Sql & " where "
            Else
                Sql = Sql & " and "
            End If
            Sql = Sql & " Due_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        ' The GROUP BY must repeat Type exactly when the SELECT includes it, otherwise the grouped
        ' query would reject the ungrouped column.
        Sql &= " Group by "
        If Val(Cfg_Collection_Management) = 1 Then
            Sql &= " Type,"
        End If
        Sql &= " Ctr_Code"

        Return Sql
    End Function

    ''' <summary>
    ''' The Type key column is registered only in the same mode that makes the query return it, and
    ''' the flag passed here must match the one given to the query.
    ''' </summary>
    Public Sub Set_Report_DueReceipt_CtrSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Tender_Columns() As String, Cfg_Collection_Management As Integer)
        If Val(Cfg_Collection_Management) = 1 Then
            MyRep.Add("Type", "Type", 80, align:="L", IsKey:=True)
        End If
        MyRep.Add("Ctr_Code", "Counter", 80, align:="L", IsKey:=True)
        MyRep.Add("Count_Due", "Count", 80, align:="R", aggregate:="Sum")
        MyRep.Add("Due_Amt", "Amount", 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R", IsLast:=True)
        For u = 0 To Tender_Columns.Length - 1
            Dim tname As String = ""
            tname = Tender_Columns(u).Replace("Tend_", "")
            MyRep.Add(Tender_Columns(u), tname, 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        Next

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Due-receipt totals per customer. Rows with an empty Id and Name collapse into one group;
    ''' only the book type narrows the rows.
    ''' </summary>
    Public Function Get_Report_DueReceipt_CustSum_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Tend_List As String, Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql &= " Cust_Id, Cust_Name, Sum(Due_Amt) as Due_Amt"
        Sql = Sql & "," & Tend_List

        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " where Due_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Sql &= " Group by Cust_Id, Cust_Name"

        Return Sql
    End Function

    ''' <summary>
    ''' Columns for the due-receipt customer summary; Cust_Name is the key column.
    ''' </summary>
    Public Sub Set_Report_DueReceipt_CustSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Tender_Columns() As String)
        MyRep.Add("Cust_Name", "Customer", 200, align:="L", IsKey:=True)
        MyRep.Add("Due_Amt", "Amount", 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R", IsLast:=True)
        For u = 0 To Tender_Columns.Length - 1
            Dim tname As String = ""
            tname = Tender_Columns(u).Replace("Tend_", "")
            MyRep.Add(Tender_Columns(u), tname, 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        Next

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Due-receipt detail listing with no grouping. Report_String is spliced in between Due_Amt and
    ''' User_Id, and the filters are joined as in the daily summary.
    ''' </summary>
    Public Function Get_Report_DueReceipt_Detail_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Report_String As String, Drill_Down_Report_Query As String)
        Sql = "Select"
        Sql &= " Due_No, Due_Ref_No, Due_Date, Cust_Id, Cust_Name, Due_Amt"
        Sql = Sql & "," & Report_String
        Sql &= ", User_Id, Ctr_Code, Due_Cust_Code"

        Sql = Sql & " from " & TmpSqlTable
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            If Drill_Down_Report_Query = String.Empty Then
                Sql = Sql & " where "
            Else
                Sql = Sql & " and "
            End If
            Sql = Sql & " Due_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Due_No and Due_Cust_Code are registered as hidden columns, so they are kept with each row
    ''' without being displayed. Unlike the receipt detail there are no remarks or discount columns.
    ''' </summary>
    Public Sub Set_Report_DueReceipt_Detail_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, Tender_Columns() As String)
        MyRep.Add("Due_No", "Receipt Number", align:="", IsHidden:=True)
        MyRep.Add("Due_Ref_No", "RecptNo", 70, align:="L")
        MyRep.Add("Due_Date", "Date", 80, format:="dd/MM/yyyy", align:="L", IsKey:=True)
        MyRep.Add("Due_Amt", "Amount", 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        For u = 0 To Tender_Columns.Length - 1
            Dim tname As String = ""
            tname = Tender_Columns(u).Replace("Tend_", "")
            MyRep.Add(Tender_Columns(u), tname, 100, format:="#,##,##,###.00", aggregate:="Sum", align:="R")
        Next
        MyRep.Add("Cust_Id", "Cust Id", 80, align:="L")
        MyRep.Add("Cust_Name", "Customer Name", 200, align:="L")
        MyRep.Add("User_Id", "User", 70, align:="L")
        MyRep.Add("Ctr_Code", "Ctr Code", 70, align:="L")
        MyRep.Add("Due_Cust_Code", "Cust_Code", align:="L", IsHidden:=True)

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub

    ''' <summary>
    ''' Bill-wise adjustment detail for due receipts, read from the base due tables. It has no
    ''' DISTINCT, unlike the receipt version.
    ''' </summary>
    Public Function Get_Report_DueReceipt_AdjDtl_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer, Drill_Down_Report_Query As String, Fromdt_Value As Date, ToDt_Value As Date, Prop_Multiple_Company_Code As Integer, Default_Filter As String, Prop_Multiple_Location_Code As Integer)
        Sql = "select Cust_Name"
        ' Bill_Date falls back to the receipt's own date, not '' as in the receipt version, when
        ' there is no referenced document.
        Sql &= ", isnull(r.Due_ref_date, h.Due_date) as  Bill_Date"
        ' References of type 11 or 33 are labelled "OnAccount/" plus their number. A missing
        ' detail row or bill counter makes the concatenation NULL, which becomes "On Account".
        Sql &= ", isnull(Case when d.Due_Ref_Type = 11 or d.Due_Ref_Type = 33 then 'OnAccount' else p.ctr_code end + '/' + cast(r.Due_ref_no as varchar(max)), 'On Account') as  Bill_No"
        Sql &= ", isnull(r.Due_amt, 0) as  Bill_Amount"
        Sql &= ", isnull((d.Due_ref_amt * -1), 0) as Adjusted_Amt"
        Sql &= ", h.Due_date as Receipt_Date"
        Sql &= ", h.Due_no as Receipt_No"
        Sql &= ", abs(h.Due_amt) as Receipt_Amount"
        Sql &= ", isnull(Bill_Paym_Ref_Date,'') as Bill_Paym_Ref_Date"
        Sql &= ", isnull(Bill_Paym_Ref_Number,'') as Bill_Paym_Ref_Number"
        Sql &= ", isnull(Bill_Paym_Ref_Name,'') as Bill_Paym_Ref_Name"
        Sql &= ", Isnull(Due_Paym_Ref_Name,'') As Remarks"
        Sql &= ", H.User_Id As User_Id"
        Sql &= ", H.Ctr_code as Ctr_code"

        Sql &= " from Due_customer h with (nolock)"
        Sql &= " inner join (Select Cust_Code, Cust_Name from Mast_Customer with (nolock)) Dist on Cust_Code = h.Due_Cust_Code"
        ' Excludes detail rows that reference the receipt itself; the left join keeps unadjusted
        ' receipts as a single row.
        Sql &= " left outer join (Select Due_tran_type, Due_tran_no, Due_ref_type, Due_ref_no, Due_ref_amt from Due_customer_dtl with (nolock) where (Due_tran_type <> Due_Ref_Type or Due_tran_no <> Due_Ref_No)) d on d.Due_tran_type = h.Due_tran_type and h.Due_no = d.Due_tran_no"
        Sql &= " left outer join (Select Due_tran_type, Due_ref_date, Due_ref_no, Due_date, Due_no, Due_amt from Due_customer with (nolock)) r on r.Due_tran_type = d.Due_ref_type and r.Due_no = d.Due_ref_no"
        Sql &= " left outer join (Select Bill_no, Bill_Ref_No, ctr_code from Tran_Sales_Head with (nolock)) P on Bill_No = d.Due_ref_no"
        Sql &= " left outer join (select Bill_Paym_No, Bill_Paym_Ref_Name, substring(Bill_Paym_Ref_Date, 4, 3) + substring(Bill_Paym_Ref_Date, 1, 3) + substring(Bill_Paym_Ref_Date, 7, 4) as Bill_Paym_Ref_Date, Bill_Paym_Ref_Number from Tran_Paym_Dtl with (nolock)) paym on Bill_Paym_No = h.Due_paym_ref_no"

        ' The trailing space lets the date condition appended next start cleanly.
        Sql &= " where (h.Due_tran_type = 11 or h.Due_tran_type = 33) "

        If Fromdt_Value <> ToDt_Value Then
            Sql = Sql & " and h.Due_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql = Sql & " And h.due_Date='" & Sql_Date_Text(Fromdt_Value) & "'"
        End If

        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " and " & Drill_Down_Report_Query
        End If

        If Default_Filter <> "" Then
            Sql = Sql & " and (" & Default_Filter & ")"
        End If

        ' Adds the company and location filters after the drill-down condition and the default
        ' filter.
        Sql &= Get_MCL_Filt(" and ", "Due_Comp", Prop_Multiple_Company_Code, "Due_Loca", Prop_Multiple_Location_Code, False)
        Return Sql
    End Function

    ''' <summary>
    ''' Columns for the due-receipt adjustment detail. They mirror the receipt version but have no
    ''' separate "Discount" column; Bill_Amount stays hidden with width 0.
    ''' </summary>
    Public Sub Set_Report_DueReceipt_AdjDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Cust_Name", "Customer Name", 200, IsKey:=True, align:="L")
        MyRep.Add("Bill_Date", "Bill Date", 100, align:="L", format:="dd/MM/yyyy")
        MyRep.Add("Bill_No", "Bill No", 120, align:="L")
        MyRep.Add("Bill_Amount", "Purc Amt", 0, align:="R", format:="#,##,##,###.00", aggregate:="Sum", IsHidden:=True)
        MyRep.Add("Adjusted_Amt", "Adjusted Amt", 100, align:="R", format:="#,##,##,###.00", aggregate:="Sum")
        MyRep.Add("Receipt_Date", "Recp Date", 100, align:="L", format:="dd/MM/yyyy")
        MyRep.Add("Receipt_No", "Recp No", 70)
        MyRep.Add("Receipt_Discount_Amount", "Recp Discount", 100)
        MyRep.Add("Receipt_Amount", "Recp Amt", 100, align:="R", format:="#,##,##,###.00")
        MyRep.Add("Bill_Paym_Ref_Date", "Chq Date", 100, align:="L")
        MyRep.Add("Bill_Paym_Ref_Number", "Chq/UTR No", 80, align:="L")
        MyRep.Add("Bill_Paym_Ref_Name", "Bank", 200, align:="L")
        MyRep.Add("Remarks", "Remark", 200, align:="L")
        MyRep.Add("User_Id", "User Id", 80, align:="L")
        MyRep.Add("Ctr_code", "Counter", 80, align:="L")

        If Json <> "" Then
            Json = MyRep.Export_Columns_2_Json
        End If
    End Sub
#End Region

End Module
