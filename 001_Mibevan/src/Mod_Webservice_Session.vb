' Builds the session report menu tree, plus the SQL and column layouts for two session reports.
' Generate_Report_Nodes_Session fills a TreeView with a Summary node and two report children. When
' asked, it also serializes the tree to JSON through the recursive Get_TreeNode_Child.
' Generate_Report_Session must run first for a given table name, since it rebuilds the work table
' of session tender rows that the two query builders read. The matching column setters describe
' each query's result columns to a Bp_Report and can export them as JSON.
Imports ZendeNo

Module Mod_Webservice_Session

    ''' <summary>
    ''' Json is both a flag and the output. An empty string is returned unchanged, while any
    ''' non-empty value is replaced with the tree serialized as {"data":[...]}. On an exception the
    ''' message text is returned instead, so callers get a string either way.
    ''' </summary>
    Public Function Generate_Report_Nodes_Session(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim TR As TreeNode = Nothing

            '--Monthly_Session_Summary--
            TR = New TreeNode
            With TR
                .Text = "Summary"
                ' The child lookups below index Nodes by this key, so changing it breaks them.
                .Name = "SessSum"
                .NodeFont = New Drawing.Font("Verdana", 10, Drawing.FontStyle.Bold)

                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            
            Tv_RepBar.Nodes.Add(TR)
            ''--Monthly_Session_Summary--


            TR = New TreeNode
            With Tv_RepBar
                ' Both children are added by key under "SessSum". The key string becomes each
                ' child's Name, which is what the JSON "name" field carries.
                .Nodes("SessSum").Nodes.Add("SessMonSum", "Monthly Summary")
                .Nodes("SessSum").Nodes.Add("SessDetail", "Sessoin Detail")

                .ExpandAll()
                .Font = New Drawing.Font("Verdana", 9, Drawing.FontStyle.Regular)
                .FullRowSelect = True
            End With


            Dim Cd As String = ""
            Dim Td As String = ""
            ' Only top-level nodes are handled in this loop; deeper levels go through
            ' Get_TreeNode_Child. For the tree built above the result is
            ' {"data":[{"name":"SessSum","text":"Summary","child":[{"name":"SessMonSum","text":"Monthly
            ' Summary"}, {"name":"SessDetail",...}]}]}.
            If Json <> "" Then


                For Each TxRNode As TreeNode In Tv_RepBar.Nodes
                    If Cd <> "" Then Cd += ", "
                    Cd += "{"

                    Cd += """name"":""" & TxRNode.Name & """,""text"":""" & TxRNode.Text & """"

                    ' A "child" array is written only when the node has direct children, so leaf
                    ' nodes carry just name and text.
                    If TxRNode.GetNodeCount(False) > 0 Then
                        Cd += ","
                        Cd += """child"":["
                        Td = Get_TreeNode_Child(TxRNode)
                        Cd += Td
                        Cd += "]"
                    End If
                    Cd += "}"
                Next

                Json = "{""data"":[" & Cd & "]}"

            End If
            Return Json

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns comma-separated objects for the direct children of ParentNode, without surrounding
    ''' brackets. It recurses depth-first, so each nested level is wrapped in its own "child" array.
    ''' A node with no children yields an empty string.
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

#Region "Report_Session"

    ''' <summary>
    ''' Rebuilds the work table that the query builders read, returning an empty string on success
    ''' or the exception message on failure. When TmpSqlTable is empty it is set to a name derived
    ''' from Till_Name, and because it is ByRef the caller receives that name for the later queries.
    ''' </summary>
    Public Function Generate_Report_Session(ByRef TmpSqlTable As String, _
                                            ByVal FromDt_Value As Date, _
                                            ByVal ToDt_Value As Date, _
                                            ByVal Default_Filter As String, _
                                            ByVal Prop_Multiple_Company_Code As Integer, _
                                            ByVal Profit_Query As String)
        Try

            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "Session"

            ' Any existing user table of that name is dropped first, since SELECT ... INTO fails
            ' if the target table already exists.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "select Head.Sess_code,Sess_Date,Sess_Ctr_code,Sess_User_Id,Sess_Start_Time,Sess_Closing_time,"
            Sql &= "Sess_Tender_Type,Sess_Tender_Code,Description,Sess_Amount,Sess_collection_Amount,"
            Sql &= "Dtl.Sess_Dif_Amount ,"
            ' A positive difference gives 'Excess' and a negative one 'Short'; for example, a
            ' difference of -50 is labelled Short. Zero never reaches this because of the filter
            ' below.
            Sql &= "Case When Dtl.Sess_Dif_Amount > 0 then 'Excess' When Dtl.Sess_Dif_Amount<0 then 'Short' End As Short_Excess"

            Sql += " Into " & TmpSqlTable

            Sql &= "  From Tran_session_head Head "
            Sql &= " Inner Join tran_session_dtl Dtl On Dtl.Sess_Code=Head.Sess_Code"
            Sql &= " Inner Join Mast_Tender On Tid_pk=Sess_tender_code"

            ' Equal dates use a plain equality test; otherwise BETWEEN includes both end dates.
            If FromDt_Value <> ToDt_Value Then
                Sql += " Where Sess_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " Where Sess_Date='" & Sql_Date_Text(FromDt_Value) & "'"
            End If

            ' Only tender rows with a non-zero difference and tender type 1, 4 or 14 are kept.
            Sql += " And Dtl.Sess_Dif_Amount<>0 And sess_Tender_type in (1,4,14)"

            Con.Execute(Sql)

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

#Region "Report_Session_MonthlySummary"
    ''' <summary>
    ''' Produces one row per user per calendar month, with Min(Sess_Date) giving a single date per
    ''' group for display as month and year. If one user has differences of -50 and +20 in the same
    ''' month, Diff_Amt is -30 and the label is Short. A net of exactly zero leaves Short_Excess
    ''' NULL.
    ''' </summary>
    Public Function Get_Report_Session_MonSum_Query(ByVal TmpSqlTable As String, _
                                                    ByVal Drill_Down_Report_Book_Type As Integer, _
                                                    ByVal Report_Profit_query As String)

        Sql = "Select Month(Sess_Date) Month_Sess_Date,Year(Sess_Date) Year_Sess_Date,Min(Sess_Date) As Sess_Date,Sess_User_Id,"
        Sql &= " Sum(Sess_Amount) AS Actual_Amt,"
        Sql &= "Sum(Sess_Collection_Amount) As Collection_Amt,Sum(Sess_Dif_Amount) As Diff_Amt, CAse When Sum(Sess_Dif_Amount) >0 then 'Excess' When Sum(Sess_Dif_Amount) <0 then 'Short' End As Short_Excess"
        Sql &= " From " & TmpSqlTable
        Sql &= " Group by Sess_User_Id,Month(Sess_Date),Year(Sess_Date)"
        Return Sql

    End Function
    ''' <summary>
    ''' Column names must match the aliases in the monthly query. As with the tree, Json is exported
    ''' only when the caller passes a non-empty string.
    ''' </summary>
    Public Sub Set_Report_Session_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Month_Sess_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Year_Sess_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Sess_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sess_User_Id", "User", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Actual_Amt", "Actual Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Collection_Amt", "Collected Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Diff_Amt", "Diff Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Short_Excess", "Short/Excess", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

#Region "Report_Session_DailySummary"
    ''' <summary>
    ''' Returns the individual rows of the work table. A non-empty Drill_Down_Report_Query is
    ''' appended as the whole WHERE condition, so it must be valid SQL against the work table's
    ''' columns.
    ''' </summary>
    Public Function Get_Report_Session_DailySum_Query(ByVal TmpSqlTable As String, _
                                                       ByVal Drill_Down_Report_Book_Type As Integer, _
                                                       ByVal Report_Profit_query As String, _
                                                    ByVal Drill_Down_Report_Query As String)

        Sql = "Select Sess_Date,Sess_Start_time,Sess_Closing_Time,Sess_Ctr_Code,Sess_User_Id,"
        Sql &= "Description,Sess_Amount AS Actual_Amt,"
        Sql &= "Sess_Collection_Amount As Collection_Amt,Sess_Dif_Amount As Diff_Amt,Short_Excess"
        Sql &= " From " & TmpSqlTable

        If Drill_Down_Report_Query <> String.Empty Then

            Sql &= " where " & Drill_Down_Report_Query

        End If

        Return Sql

    End Function
    ''' <summary>
    ''' Column names match the aliases in the detail query. Short_Excess comes straight from the
    ''' label stored when the work table was built.
    ''' </summary>
    Public Sub Set_Report_Session_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Sess_Date", "Date", 110, False, "dd/MM/yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sess_Start_time", "Start Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sess_Closing_Time", "Closing Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L", False, False, "", 0, False, 0, False, "", False)

        MyRep.Add("Sess_Ctr_Code", "Counter", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Sess_User_Id", "User", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Description", "Tender", 120, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Actual_Amt", "Actual Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Collection_Amt", "Collected Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Diff_Amt", "Diff Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Short_Excess", "Short/Excess", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
#End Region

#End Region

End Module
