' Builds and trims the list of promotion offer codes that apply to the current sale.
' Get_Promotion_List reads the promotion types in use and builds one query that joins the offer
' head to only the availability sources those types need. It returns a comma-separated list of
' head codes for which every named type found a match. Get_MonthlyRation_Offer_List appends
' monthly-ration codes to a comma list. The two Remove_ functions take a "<<code>>"-delimited
' list, find the codes that need confirmation or overlap, and let the user pick which of them
' stay. All four share the class-level SqlQry, Con and Con_DataSet, and each query fills a named
' table in that dataset.
Option Strict Off
Option Explicit On

Partial Public Class Cls_Offers

    ''' <summary>
    ''' Works in two passes over View_Offer_Promotion_Type. The first pass decides which joins and
    ''' columns the gathering query needs. The second pass, after the query runs, keeps only the
    ''' rows whose own types all matched. Returns "" when nothing qualifies or an error occurs.
    ''' </summary>
    Private Function Get_Promotion_List() As String
        Dim Bill_Flag As Boolean
        Dim All_Flag As Boolean
        Dim Direct_Flag As Boolean
        Dim ThisORthat_flag As Boolean
        Dim Category_flag As Boolean
        Dim Group_flag As Boolean
        Dim Variant_Flag As Boolean
        Dim Flag As Boolean
        Dim Offer_Type As String

        Dim Dv_Prom As New DataView
        Dim Bill_Amount As String = ""

        Try
            SqlQry = "Select * from " & View_Offer_Promotion_Type
            Con.Remove_DataTable("View_Offer_Promotion_Type", False)
            Con.Fill_DataSet(SqlQry, "View_Offer_Promotion_Type", False)
            Dv_Prom = New DataView(Con_DataSet.Tables("View_Offer_Promotion_Type"), "", "", DataViewRowState.CurrentRows)
            If Dv_Prom.Count = 0 Then
                Get_Promotion_List = ""
                Exit Function
            End If
            ' Each flag is set by a substring test, so one Offer_Type value can set several flags
            ' at once, and each flag stays set once any row turns it on.
            For i As Integer = 0 To Dv_Prom.Count - 1
                Offer_Type = Dv_Prom(i)("Offer_Type").ToString.ToUpper
                If Offer_Type.Contains("BILL") Then Bill_Flag = True
                If Offer_Type.Contains("ALL") Then All_Flag = True
                If Offer_Type.Contains("DIRECT") Then Direct_Flag = True
                If Offer_Type.Contains("THIS OR THAT") Then ThisORthat_flag = True
                If Offer_Type.Contains("GROUP") Then Group_flag = True
                If Offer_Type.Contains("CATEGORY") Then Category_flag = True
                If Offer_Type.Contains("VARIANT") Then Variant_Flag = True
            Next
            ' This is reached only with rows present, so it fires when no row names a recognised
            ' type. It stops here before a query with an empty "( )" condition could be built.
            If Dv_Prom.Count > 0 And Bill_Flag = False And All_Flag = False And Direct_Flag = False And ThisORthat_flag = False And Group_flag = False And Category_flag = False And Variant_Flag = False Then
                Bp_Confirm("Promotional Offer Created is invalid", "Offers", MessageBoxIcon.Warning)
                Return ""
            End If
            ' The returned text is spliced straight into the bill join as a SQL expression, three
            ' times on each side of the amount range test.
            Bill_Amount = Get_Query_Offer_Promotion_Exception("AMOUNT", 0)
            SqlQry = "select Distinct Off_Head_Code"
            ' Each selected source adds an aliased id column, and isnull turns an unmatched left
            ' join into 0. The second pass reads exactly these aliases, so the names must stay in
            ' step.
            If Bill_Flag Then SqlQry += ", isnull(Off_Bill_offer_Code, 0) Offer_Bill_Id"
            If Direct_Flag Then SqlQry += ", isnull(Product_direct.Off_Pro_offer_Code, 0) Offer_Product_Direct_Id"
            If All_Flag Then SqlQry += ", isnull(Product_single.Off_Pro_offer_Code, 0) Offer_Product_Id"
            If ThisORthat_flag Then SqlQry += ", isnull(Product_thisORthat.Off_Pro_offer_Code, 0) Offer_Product_thisORthat_Id"
            If Group_flag Then SqlQry += ", isnull(Product_group.Off_Pro_offer_Code, 0) Offer_Product_Group_Id"
            If Category_flag Then SqlQry += ", isnull(Product_category.Off_Pro_offer_Code, 0) Offer_Product_Category_Id"
            If Variant_Flag Then SqlQry += ", isnull(Product_variant.Off_Pro_offer_Code, 0) Offer_Product_Variant_Id"
            SqlQry += ", Offer_Type"
            SqlQry += " From " & Mast_Offer_Head
            SqlQry += " inner join " & View_Offer_Promotion_Type & " on Offer_Promotion_Type_Code = Off_Head_Code"
            SqlQry += " inner join " & Mast_Offer_Family & " on Off_Fam_Code = Off_Head_family_Code"
            ' A start or end amount of 0 or less makes that bound open, because the case
            ' expression then compares Bill_Amount with itself. For example, with start 500, end 0
            ' and a bill of 700, the test reads 700 >= 500 and 700 <= 700, so the row matches.
            ' With a bill of 400 the join fails and Offer_Bill_id becomes 0.
            If Bill_Flag Then SqlQry += " left outer join " & Mast_Offer_Bill & " on Off_Bill_offer_Code = Off_Head_Code and " & Bill_Amount & " >= case when Off_Bill_start_amount > 0 then Off_Bill_start_amount else " & Bill_Amount & " end and " & Bill_Amount & " <= case when Off_Bill_end_amount > 0 then Off_Bill_end_amount else " & Bill_Amount & " end"
            ' The product sources differ only in which availability view they read, and only the
            ' offer code is selected from each. This adds one joined subquery per active flag.
            If Direct_Flag Then SqlQry += " left outer join (select Off_Pro_offer_Code, Tran_Proc_Code, Availqty, billqty, billamount from " & View_Offer_Direct_Avail_List & ") Product_Direct on Product_Direct.Off_Pro_offer_Code = Off_Head_Code"
            If All_Flag Then SqlQry += " left outer join (select Off_Pro_offer_Code, Tran_Proc_Code, Availqty, billqty, billamount from " & View_Offer_Avail_List & ") Product_single on Product_single.Off_Pro_offer_Code = Off_Head_Code"
            If ThisORthat_flag Then SqlQry += " left outer join (select Off_Pro_offer_Code, Tran_Proc_Code, Availqty, billqty, billamount from " & View_Offer_Any_Avail_List & ") Product_thisORthat on Product_thisORthat.Off_Pro_offer_Code = Off_Head_Code"
            If Group_flag Then SqlQry += " left outer join (select Off_Pro_offer_Code, Availqty, billqty, ItemCount, billamount from " & View_Offer_Group_Avail_List & ") Product_group on Product_group.Off_Pro_offer_Code = Off_Head_Code"
            If Category_flag Then SqlQry += " left outer join (select Off_Pro_offer_Code, Availqty, billqty, ItemCount, billamount from " & View_Offer_Category_Avail_List & ") Product_category on Product_category.Off_Pro_offer_Code = Off_Head_Code"
            If Variant_Flag Then SqlQry += " left outer join (select Off_Pro_offer_Code, Availqty, billqty, ItemCount, billamount from " & View_Offer_Variant_Avail_List & ") Product_variant on Product_variant.Off_Pro_offer_Code = Off_Head_Code"
            ' The issue table is joined on the head code or on any active product source's code.
            ' Its columns are not selected, and the Distinct collapses any extra rows this join
            ' produces.
            SqlQry += " left outer join " & Mast_Offer_Issue & " on Off_Iss_offer_Code = isnull(Off_Head_Code, 0) "
            If Direct_Flag Then SqlQry += " or Off_Iss_offer_Code = isnull(Product_direct.Off_Pro_offer_Code, 0) "
            If All_Flag Then SqlQry += " or Off_Iss_offer_Code = isnull(Product_single.Off_Pro_offer_Code, 0) "
            If Group_flag Then SqlQry += " or Off_Iss_offer_Code = isnull(Product_group.Off_Pro_offer_Code, 0) "
            If Category_flag Then SqlQry += " or Off_Iss_offer_Code = isnull(Product_category.Off_Pro_offer_Code, 0) "
            If ThisORthat_flag Then SqlQry += " or Off_Iss_offer_Code = isnull(Product_thisORthat.Off_Pro_offer_Code, 0)"
            If Variant_Flag Then SqlQry += " or Off_Iss_offer_Code = isnull(Product_variant.Off_Pro_offer_Code, 0) "
            ' Keeps only heads whose status is 1 and that matched at least one active source. The
            ' parenthesised list is never empty because the check above guarantees at least one
            ' flag is set.
            SqlQry += " where Off_Head_status = 1 "
            SqlQry += " and"
            SqlQry += " ("
            ' Flag records whether a term has already been written, so " or " goes only between
            ' terms.
            If Bill_Flag Then
                Flag = True
                SqlQry += " isnull(Off_Bill_offer_Code, 0) > 0"
            End If
            If Direct_Flag Then
                If Flag Then SqlQry += " or "
                Flag = True
                SqlQry += " isnull(Product_direct.Off_Pro_offer_Code, 0) > 0"
            End If
            If All_Flag Then
                If Flag Then SqlQry += " or "
                Flag = True
                SqlQry += " isnull(Product_single.Off_Pro_offer_Code, 0) > 0"
            End If
            If ThisORthat_flag Then
                If Flag Then SqlQry += " or "
                Flag = True
                SqlQry += " isnull(Product_thisORthat.Off_Pro_offer_Code, 0) > 0"
            End If
            If Group_flag Then
                If Flag Then SqlQry += " or "
                Flag = True
                SqlQry += " isnull(Product_group.Off_Pro_offer_Code, 0) > 0"
            End If
            If Category_flag Then
                If Flag Then SqlQry += " or "
                Flag = True
                SqlQry += " isnull(Product_category.Off_Pro_offer_Code, 0) > 0"
            End If
            If Variant_Flag Then
                If Flag Then SqlQry += " or "
                Flag = True
                SqlQry += " isnull(Product_variant.Off_Pro_offer_Code, 0) > 0"
            End If
            SqlQry += " )"
            Con.Remove_DataTable("Gathering_Offer_List", True)
            Con.Fill_DataSet(SqlQry, "Gathering_Offer_List", False)
            Dv_Prom = New DataView(Con_DataSet.Tables("Gathering_Offer_List"), "", "", DataViewRowState.CurrentRows)
            ' The result is rebuilt from scratch here. A row's code is added only if every type
            ' named in its Offer_Type has a nonzero id. For example, "BILL DIRECT" with a bill id
            ' of 5 and a direct id of 0 is dropped.
            Get_Promotion_List = ""
            If Dv_Prom.Count > 0 Then
                For i As Integer = 0 To Dv_Prom.Count - 1
                    ' Flag is reused as a per-row keep marker and starts true for each row.
                    Flag = True
                    Offer_Type = Dv_Prom(i)("Offer_Type").ToString.ToUpper
                    If Offer_Type.Contains("BILL") Then
                        ' Appending "" turns a DBNull into text, so Val gives 0 for an unmatched
                        ' join. The column exists because the first pass set the same flag from
                        ' the same view.
                        If Val(Dv_Prom(i)("Offer_Bill_Id") & "") = 0 Then
                            Flag = False
                        End If
                    End If
                    If Offer_Type.Contains("ALL") Then
                        If Val(Dv_Prom(i)("Offer_Product_Id") & "") = 0 Then
                            Flag = False
                        End If
                    End If
                    If Offer_Type.Contains("DIRECT") Then
                        If Val(Dv_Prom(i)("Offer_Product_Direct_Id") & "") = 0 Then
                            Flag = False
                        End If
                    End If
                    If Offer_Type.Contains("THIS OR THAT") Then
                        If Val(Dv_Prom(i)("Offer_Product_thisORthat_Id") & "") = 0 Then
                            Flag = False
                        End If
                    End If
                    If Offer_Type.Contains("GROUP") Then
                        If Val(Dv_Prom(i)("Offer_Product_Group_Id") & "") = 0 Then
                            Flag = False
                        End If
                    End If
                    If Offer_Type.Contains("CATEGORY") Then
                        If Val(Dv_Prom(i)("Offer_Product_Category_Id") & "") = 0 Then
                            Flag = False
                        End If
                    End If
                    If Offer_Type.Contains("VARIANT") Then
                        If Val(Dv_Prom(i)("Offer_Product_Variant_Id") & "") = 0 Then
                            Flag = False
                        End If
                    End If
                    If Flag Then
                        If Get_Promotion_List <> "" Then Get_Promotion_List += ","
                        ' Val normalises the code to a number before it is appended after any
                        ' earlier entries with a comma.
                        Get_Promotion_List &= Val(Dv_Prom(i)("Off_Head_Code") & "")
                    End If
                Next
            End If
        Catch ex As Exception
            ' On any failure the message is shown and an empty list is returned, the same value a
            ' normal run gives when no offers qualify.
            Bp_Confirm(ex.Message, "Offers - Get Promotion List", MessageBoxIcon.Error)
            Return ""
        Finally
            Dv_Prom.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Declared without an As clause, so it returns an Object holding the string. Appends every
    ''' nonzero monthly-ration code to the given list. Returns the input unchanged when the view is
    ''' empty, and whatever has been built so far if an error occurs.
    ''' </summary>
    Private Function Get_MonthlyRation_Offer_List(ByVal Offer_List_Code As String)
        Dim Dv_Promotions As New DataView
        Dim S As String = Offer_List_Code
        Try
            SqlQry = "Select * from " & View_Offer_MonthlyRation
            Con.Remove_DataTable("View_Offer_MonthlyRation", False)
            Con.Fill_DataSet(SqlQry, "View_Offer_MonthlyRation", False)
            Dv_Promotions = New DataView(Con_DataSet.Tables("View_Offer_MonthlyRation"), "", "", DataViewRowState.CurrentRows)
            If Dv_Promotions.Count = 0 Then
                Return S
            End If
            For i As Integer = 0 To Dv_Promotions.Count - 1
                ' Rows whose code is blank, DBNull or 0 are skipped and never add a separator.
                If Val(Dv_Promotions(i)("Offer_MonthlyRation_Code") & "") = 0 Then Continue For
                ' Trim prevents a leading comma when the incoming list is blank. For example, ""
                ' becomes "12", while "3" becomes "3,12".
                If Trim(S) <> "" Then S += ","
                S &= Val(Dv_Promotions(i)("Offer_MonthlyRation_Code") & "")
            Next
            Return S
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Offers - Get MonthlyRation List", MessageBoxIcon.Error)
            Return S
        Finally
            Dv_Promotions.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Takes a list such as "&lt;&lt;3&gt;&gt;&lt;&lt;7&gt;&gt;&lt;&lt;9&gt;&gt;", looks up which
    ''' of those offers have Off_Head_Confirm set, and asks the user which of them to keep. The
    ''' returned list drops every such code and then appends only the chosen ones at the end.
    ''' </summary>
    Private Function Remove_Confirmation_Offer_List(ByVal Offer_List_Code As String)
        Dim Dv_Promotions As New DataView
        Dim S As String = Offer_List_Code
        Dim BC_Cls_Lov As New Cls_Lov
        Dim Confirmation_Offer_List As String = ""
        Dim Offer_Code As String = ""

        Try
            ' These three replaces turn "<<3>><<7>>" into "3,7" for the IN clause. The order
            ' matters: replacing the inner ">><<" first leaves only the outer brackets to strip.
            S = Replace(S, ">><<", ",")
            S = Replace(S, "<<", "")
            S = Replace(S, ">>", "")
            SqlQry = " select Off_Head_Code, Off_Head_Name"
            SqlQry += " From " & Mast_Offer_Head
            SqlQry += " where Off_Head_Code in (" & S & ")"
            SqlQry += " and Off_Head_Confirm <> 0"
            Con.Remove_DataTable("Confirmation_Offer_List", True)
            Con.Fill_DataSet(SqlQry, "Confirmation_Offer_List", False)
            Dv_Promotions = New DataView(Con_DataSet.Tables("Confirmation_Offer_List"), "", "", DataViewRowState.CurrentRows)
            Confirmation_Offer_List = ""
            For i As Integer = 0 To Dv_Promotions.Count - 1
                If Confirmation_Offer_List <> "" Then Confirmation_Offer_List += ","
                Confirmation_Offer_List &= Val(Dv_Promotions(i)("Off_Head_Code") & "")
            Next
            ' Offer_Code starts as every code needing confirmation, so if the dialog returns
            ' Nothing, all of them are kept.
            If Confirmation_Offer_List <> "" Then
                Offer_Code = Confirmation_Offer_List
                With BC_Cls_Lov
                    .Visible = False
                    .Sql_DataView = Dv_Promotions
                    .Column_Caption = ",Off_Head_Name"
                    .Column_Width = "0,0.8"
                    .Column_Sort = "Off_Head_Name"
                    .Column_Sort_Order = ""
                    .Column_MultiSelect = "Off_Head_Code"
                    ' The selection is written in the same "<<a>><<b>>" form as the input list,
                    ' which preselects every row in the picker.
                    .Selected_Rows = "<<" & Replace(Confirmation_Offer_List, ",", ">><<") & ">>"
                    .DataTableName = "Confirmation_Offer_List"
                    .Title = "Select offer to confirm"
                    .Skip_Selection = True
                    .Display_SearchFilter = False
                    .Allow_AlternateColour = True
                    .Height = Screen.PrimaryScreen.Bounds.Height * 0.7
                    .Width = Screen.PrimaryScreen.Bounds.Width * 0.4
                    .Search_Text = ""
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowDialog()
                    Dim Result As String = .Result
                    If Result IsNot Nothing Then
                        ' The result is treated as comma-separated, which the conversion below
                        ' depends on.
                        Offer_Code = CType(Result, String)
                    End If
                End With

            End If
            If (Offer_Code <> "") Then
                Offer_Code = Replace(Offer_Code, ",", ">><<")
                Offer_Code = "<<" & Offer_Code & ">>"
            End If
            ' Clearing the filter makes the loop below cover every row the query returned,
            ' whatever filter is left on the shared view.
            Dv_Promotions.RowFilter = ""
            For i As Integer = 0 To Dv_Promotions.Count - 1
                ' Matching the whole "<<code>>" token means removing 7 does not touch 17. For
                ' example, if 7 and 9 need confirmation and the user keeps 9, the list
                ' "<<3>><<7>><<9>>" becomes "<<3>>" and then "<<3>><<9>>".
                Offer_List_Code = Replace(Offer_List_Code, "<<" & Val(Dv_Promotions(i)("Off_Head_Code") & "") & ">>", "")
            Next
            ' Chosen codes move to the end of the list, so their original order is not kept.
            Offer_List_Code += Offer_Code
            Return Offer_List_Code
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Offers - Remove_Confirmation_Offer_List", MessageBoxIcon.Error)
            Return Offer_List_Code
        Finally
            Dv_Promotions.Dispose()
            BC_Cls_Lov.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Same flow as the confirmation filter, but it finds clashing offers among the given list. A
    ''' clash is either a product offer sharing an item with another listed offer, or bill offers
    ''' when the listed codes have more than one bill row. The user then picks which of these to
    ''' apply.
    ''' </summary>
    Private Function Remove_Duplicate_Offer_List(ByVal Offer_List_Code As String)
        Dim Dv_Promotions As New DataView
        Dim S As String = Offer_List_Code
        Dim BC_Cls_Lov As New Cls_Lov
        Dim Duplicate_Offer_List As String = ""
        Dim Offer_Code As String = ""

        Try
            S = Replace(S, ">><<", ",")
            S = Replace(S, "<<", "")
            S = Replace(S, ">>", "")
            SqlQry = "select distinct Off_Pro_offer_Code, Off_Head_name"
            SqlQry += " From " & View_Offer_Product
            SqlQry += " inner join " & Mast_Offer_Head & " on Off_Head_Code = Off_Pro_offer_Code"
            ' An item counts as shared when it appears in more than one row of the product view
            ' across the listed offers. The outer condition keeps the offers that carry such an
            ' item.
            SqlQry += " where Off_Pro_item_code in ("
            SqlQry += " select Off_Pro_item_code"
            SqlQry += " from " & View_Offer_Product & " where Off_Pro_offer_Code in (" & S & ")"
            SqlQry += " group by Off_Pro_item_code"
            SqlQry += " having count(Off_Pro_item_code) > 1)"
            SqlQry += " and Off_Pro_offer_Code in (" & S & ")"

            ' UNION removes duplicate rows, and the result columns take the first select's names.
            SqlQry += " union "

            SqlQry += " select distinct Off_Bill_offer_Code, Off_Head_name"
            SqlQry += " From " & Mast_Offer_Bill
            SqlQry += " inner join " & Mast_Offer_Head & " on Off_Head_Code = Off_Bill_offer_Code"
            SqlQry += " where Off_Bill_offer_Code in (" & S & ")"
            ' This counts bill rows rather than distinct offers, so a single offer with two bill
            ' rows also meets the "> 1" test.
            SqlQry += " and (Select count(Off_Bill_offer_Code) from " & Mast_Offer_Bill & " where Off_Bill_offer_Code in (" & S & ")) > 1"

            Con.Remove_DataTable("Duplicate_Offer_List", True)
            Con.Fill_DataSet(SqlQry, "Duplicate_Offer_List", False)
            Dv_Promotions = New DataView(Con_DataSet.Tables("Duplicate_Offer_List"), "", "", DataViewRowState.CurrentRows)
            Duplicate_Offer_List = ""
            For i As Integer = 0 To Dv_Promotions.Count - 1
                If Duplicate_Offer_List <> "" Then Duplicate_Offer_List += ","
                ' Bill rows are also read through Off_Pro_offer_Code, because the union names its
                ' columns after the first select.
                Duplicate_Offer_List &= Val(Dv_Promotions(i)("Off_Pro_offer_Code") & "")
            Next
            If Duplicate_Offer_List <> "" Then
                Offer_Code = Duplicate_Offer_List
                With BC_Cls_Lov
                    .Visible = False
                    .Sql_DataView = Dv_Promotions
                    .Column_Caption = ",Off_Head_name"
                    .Column_Width = "0,0.8"
                    .Column_Sort = "Off_Head_name"
                    .Column_Sort_Order = ""
                    .Column_MultiSelect = "Off_Pro_offer_Code"
                    .Selected_Rows = "<<" & Replace(Duplicate_Offer_List, ",", ">><<") & ">>"
                    .DataTableName = "Duplicate_Offer_List"
                    ' Every clashing offer starts selected. Whatever the user confirms replaces
                    ' the whole clashing group in the list.
                    .Title = "Duplicate Found - Select offer to apply"
                    .Skip_Selection = True
                    .Display_SearchFilter = False
                    .Allow_AlternateColour = True
                    .Height = Screen.PrimaryScreen.Bounds.Height * 0.7
                    .Width = Screen.PrimaryScreen.Bounds.Width * 0.4
                    .Search_Text = ""
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowDialog()
                    Dim Result As String = .Result
                    If Result IsNot Nothing Then
                        Offer_Code = CType(Result, String)
                    End If
                End With

            End If
            If (Offer_Code <> "") Then
                Offer_Code = Replace(Offer_Code, ",", ">><<")
                Offer_Code = "<<" & Offer_Code & ">>"
            End If
            Dv_Promotions.RowFilter = ""
            For i As Integer = 0 To Dv_Promotions.Count - 1
                ' As in the confirmation filter, every clashing code is removed token by token
                ' before the kept ones are appended at the end.
                Offer_List_Code = Replace(Offer_List_Code, "<<" & Val(Dv_Promotions(i)("Off_Pro_offer_Code") & "") & ">>", "")
            Next
            Offer_List_Code += Offer_Code
            Return Offer_List_Code
        Catch ex As Exception
            ' On error the message is shown and the list is returned unchanged.
            Bp_Confirm(ex.Message, "Offers - Remove_Duplicate_Offer_List", MessageBoxIcon.Error)
            Return Offer_List_Code
        Finally
            Dv_Promotions.Dispose()
            BC_Cls_Lov.Dispose()
        End Try
    End Function
End Class
