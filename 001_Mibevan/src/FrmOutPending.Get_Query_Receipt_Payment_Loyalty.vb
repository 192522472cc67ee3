' Builds the SQL text that lists open outstanding entries, one builder each for customer receipts,
' customer dues, distributor payments, agent payments and loyalty points, and narrows the
' Bp_OutDtl grid to one party. Each builder reads its filters from the form's controls when
' called. Cmb_Loyalty and, for distributors, Cmb_PaymDays and Cmb_DistType must already have a
' selection, because Items(SelectedIndex) is read directly. A Code of zero drops every party
' filter and lists all parties. Grid_Visible_False_True matches grid rows by the Code column,
' which is the alias each query gives the party code.
Partial Public Class FrmOutPending
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copied from Multiple_Company_Code when the form is created, so every query in this form uses
    ''' the company value in force at that moment.
    ''' </summary>
    Dim Prop_Multiple_Company_Code As Integer = Multiple_Company_Code
    ''' <summary>
    ''' Compared with Cmb_Duetype.SelectedIndex in Get_Query_Payment to pick an exact match on the
    ''' payment reference date.
    ''' </summary>
    Dim DueType_DueDate As Integer
    ''' <summary>
    ''' Compared with Cmb_Duetype.SelectedIndex in Get_Query_Payment to pick the minimum age in days
    ''' from TxtDueDays.
    ''' </summary>
    Dim DueType_DueDays As Integer
#Region "Query"
    ''' <summary>
    ''' Returns customer bills whose detail lines do not net to zero. The result has the columns
    ''' Code, Tran_Type, Tran_No, Space1, Date, Ref, No, Days, Amount and Space2, the same set the
    ''' due, agent and ordinary payment queries return.
    ''' </summary>
    Private Function Get_Query_Receipt(ByVal Code As Long) As String
        Dim Str1 As String
        Str1 = "select " & _
        " Head.Out_Cust_Code Code, " & _
        " Head.Out_Tran_Type Tran_Type, Head.Out_No Tran_No," & _
        " '' Space1," & _
        " Head.Out_Ref_Date Date, Tran_Ref_Desc Ref, Head.Out_Ref_No No,Datediff(Day,Out_Ref_Date,Getdate()) Days, Dtl.Out_Ref_Amt Amount" & _
        ", '' Space2" & _
        " from out_Customer head" & _
        " inner join Tran_Ref_Master on Tran_Ref_Tran_Id = Head.Out_Tran_Type" & _
        " inner join (" & _
        " select out_cust_code, out_ref_type, out_ref_no, sum(out_ref_amt) out_ref_amt " & _
        " from out_Customer_dtl" & _
        " where 1=1"
        ' Val(Code) <> Nothing is true for any non-zero code, because Nothing for a Double is 0.
        ' Narrowing the detail subquery here keeps the aggregation to one customer.
        If Val(Code) <> Nothing Then Str1 &= " and out_cust_code = " & Val(Code)
        Str1 &= Get_MCL_Filt("and", "out_comp", Prop_Multiple_Company_Code, "", 0, False)
        ' The detail sum is grouped per customer, reference type and reference number. A bill of
        ' 1000 with a settlement of -1000 nets to 0 and drops out, while 1000 and -400 shows 600
        ' as Amount.
        Str1 &= " group by out_cust_code, out_ref_type, out_ref_no" & _
        " having sum(out_ref_amt) <> 0" & _
        " ) dtl on dtl.out_ref_type = head.out_tran_type and dtl.out_ref_no = head.out_no and Head.Out_Cust_Code = Dtl.Out_Cust_Code"
        ' A negative id in the selected Cmb_Loyalty item skips this join. Any other value keeps
        ' only customers whose Cust_Area_Code equals that id.
        If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Then
            Str1 &= " inner join (" & _
            " select cust_code, cust_name from mast_customer" & _
            " inner join (Select Area_Code from mast_area where Area_code = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) & ") Area on Area_Code = Cust_Area_Code"
            If Val(Code) <> Nothing Then Str1 &= " where cust_code = " & Val(Code)
            Str1 &= " ) mast on cust_code = Head.Out_Cust_Code and cust_code = Dtl.Out_Cust_Code"
        End If
        Str1 &= " where 1=1"
        ' A non-zero Double converts to True here, so this test matches the Val(Code) <> Nothing
        ' tests above.
        If Val(Code) Then Str1 &= " and head.out_cust_code = " & Val(Code)
        Str1 &= Get_MCL_Filt("and", "head.out_comp", Prop_Multiple_Company_Code, "", 0, False)
        Str1 &= " and head.out_book_type = " & Val(Prop_BookTypeCode)
        ' Index 1 keeps entries whose Out_Paym_Ref_Dt is at least TxtDueDays days old, so "30"
        ' keeps dates 30 or more days before today. Index 2 keeps Out_Date between the two
        ' pickers. Any other index adds no due filter.
        If Cmb_Duetype.SelectedIndex = 1 Then
            Str1 &= " And Datediff(day,Out_Paym_Ref_Dt,getdate()) >=" & Val(TxtDueDays.Text) & ""
        ElseIf Cmb_Duetype.SelectedIndex = 2 Then
            Str1 &= " And Out_Date >='" & DtpDueDate.Value.ToString("yyyyMMdd") & "' and  out_date<='" & DtpDueToDate.Value.ToString("yyyyMMdd") & "' "
        End If

        Str1 &= " Order by Head.Out_Ref_Date, Head.Out_Tran_Type, Head.Out_Ref_No"

        Return Str1
    End Function
    ''' <summary>
    ''' Mirrors Get_Query_Receipt on the Due_Customer tables, with the same column aliases, area
    ''' join and due-type filters.
    ''' </summary>
    Private Function Get_Query_DueReceipt(ByVal Code As Long) As String
        Dim Str1 As String
        Str1 = "select " & _
        " Head.Due_cust_code Code, " & _
        " Head.Due_Tran_Type Tran_Type, Head.Due_No Tran_No," & _
        " '' Space1," & _
        " Head.Due_Ref_Date Date, Tran_Ref_Desc Ref, Head.Due_Ref_No No,Datediff(Day,Due_Ref_Date,Getdate()) Days, Dtl.Due_Ref_Amt Amount" & _
        ", '' Space2" & _
        " from Due_Customer head" & _
        " inner join Tran_Ref_Master on Tran_Ref_Tran_Id = Head.Due_Tran_Type" & _
        " inner join (" & _
        " select Due_cust_code, Due_ref_type, Due_ref_no, sum(Due_ref_amt) Due_ref_amt" & _
        " from Due_Customer_dtl" & _
        " where 1=1"
        ' The detail sum for each due reference must be non-zero to survive the HAVING clause,
        ' just as in the receipt query.
        If Val(Code) <> Nothing Then Str1 &= " and Due_cust_code = " & Val(Code)
        Str1 &= Get_MCL_Filt("and", "due_comp", Prop_Multiple_Company_Code, "", 0, False)
        Str1 &= " group by Due_cust_code, Due_ref_type, Due_ref_no" & _
        " having sum(Due_ref_amt) <> 0" & _
        " ) dtl on dtl.Due_ref_type = head.Due_tran_type and dtl.Due_ref_no = head.Due_no and Head.Due_cust_code = Dtl.Due_cust_code"
        If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Then
            Str1 &= " inner join (" & _
            " select cust_code, cust_name from mast_customer" & _
            " inner join (Select Area_Code from mast_area where Area_code = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) & ") Area on Area_Code = Cust_Area_Code"
            If Val(Code) <> Nothing Then Str1 &= " where cust_code = " & Val(Code)
            Str1 &= " ) mast on cust_code = Head.Due_cust_code and cust_code = Dtl.Due_cust_code"
        End If
        Str1 &= " where 1=1"
        If Val(Code) Then Str1 &= " and head.Due_cust_code = " & Val(Code)
        Str1 &= Get_MCL_Filt("and", "head.due_comp", Prop_Multiple_Company_Code, "", 0, False)
        Str1 &= " and head.due_book_type = " & Val(Prop_BookTypeCode)
        If Cmb_Duetype.SelectedIndex = 1 Then
            Str1 &= " And Datediff(day,Due_Paym_Ref_Dt,getdate()) >=" & Val(TxtDueDays.Text) & ""
        ElseIf Cmb_Duetype.SelectedIndex = 2 Then
            Str1 &= " And Due_Date >='" & DtpDueDate.Value.ToString("yyyyMMdd") & "' and  Due_Date<='" & DtpDueToDate.Value.ToString("yyyyMMdd") & "' "
        End If

        Str1 &= " Order by Head.Due_Ref_Date, Head.Due_Tran_Type, Head.Due_Ref_No"

        Return Str1
    End Function
    ''' <summary>
    ''' Lists distributor bills with a non-zero or negative net balance. In approval mode it also
    ''' adds Dist_Id, Dist_Name and the GRN number, and keeps only bills without a matching approval
    ''' row.
    ''' </summary>
    Private Function Get_Query_Payment(ByVal Code As Long) As String
        Dim Str1 As String
        Str1 = "select " & _
        " Head.out_dist_code Code, " & _
        " Head.Out_Tran_Type Tran_Type, Head.Out_No Tran_No," & _
        " '' Space1"
        ' In approval mode the select list adds Dist_Id, Dist_Name and [GRN No] and reorders No,
        ' Date and Ref. These columns come from the mast join built further down, so that join
        ' must stay inside the same branch.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
            Str1 &= ", Dist_Id,Dist_Name,Head.Out_Ref_No No,Head.Out_Ref_Date Date,Tran_Ref_Desc Ref" &
             ",Out_No [GRN No]"
        Else
            Str1 &= ", Head.Out_Ref_Date Date, Tran_Ref_Desc Ref, Head.Out_Ref_No No "
        End If
        Str1 &= ", Datediff(day,Out_Date,getdate()) as Days,Dtl.Out_Ref_Amt Amount" & _
         ", '' Space2" & _
        " from out_distributor head" & _
        " inner join Tran_Ref_Master on Tran_Ref_Tran_Id = Head.Out_Tran_Type" & _
        " inner join (" & _
        " select out_dist_code, out_ref_type, out_ref_no, sum(out_ref_amt) out_ref_amt" & _
        " from out_distributor_dtl" & _
        " where 1=1"
        If Val(Code) <> Nothing Then Str1 &= " and out_dist_code = " & Val(Code)
        Str1 &= Get_MCL_Filt("and", "out_comp", Prop_Multiple_Company_Code, "", 0, False)
        Str1 &= " group by out_dist_code, out_ref_type, out_ref_no"

        ' With chk_Return checked only groups that net below zero are kept, so -500 shows and +500
        ' does not. Otherwise any non-zero net is kept.
        If chk_Return.CheckState = CheckState.Checked Then
            Str1 &= " having sum(out_ref_amt) < 0"
        Else
            Str1 &= " having sum(out_ref_amt) <> 0"
        End If

        Str1 &=
        " ) dtl on dtl.out_ref_type = head.out_tran_type and dtl.out_ref_no = head.out_no and Head.out_dist_code = Dtl.out_dist_code"
        ' Approval mode always joins mast_distributor, because Dist_Name is selected and used in
        ' the ORDER BY. Each filter combo adds its condition only when its id is zero or more.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
            Str1 &= " inner join (" & _
           " select dist_code, dist_name,Dist_Id from mast_distributor"
            Str1 &= " where 1 = 1"
            If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Then Str1 &=
             " and Dist_Area = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id)
            ' Dist_PDays is matched as text containing the selected id.
            If Val(Cmb_PaymDays.Items(Cmb_PaymDays.SelectedIndex).itemdata_id) >= 0 Then Str1 &=
             " and Dist_PDays like '%" & Val(Cmb_PaymDays.Items(Cmb_PaymDays.SelectedIndex).itemdata_id) & "%'"
            If Val(Cmb_DistType.Items(Cmb_DistType.SelectedIndex).itemdata_id) >= 0 Then Str1 &=
                                     " and Dist_Type= " & Val(Cmb_DistType.Items(Cmb_DistType.SelectedIndex).itemdata_id)
            If Val(Code) <> Nothing Then Str1 &= " and dist_code = " & Val(Code)
            Str1 &= " ) mast on dist_code = Head.out_dist_code and dist_code = Dtl.out_dist_code"

            ' The left join finds an approval row only when the distributor, transaction number,
            ' transaction type, reference date and net amount all match. If a bill's net amount
            ' changes afterwards, no row matches and the bill is listed again.
            Str1 &= " left outer join (" &
                    " select out_app_no, out_app_distcode,out_app_trantype,out_app_tranno,out_app_refno,out_app_refdate,out_app_refamt "
            Str1 &= " From Tran_Out_Distributor_Approval)"
            Str1 &= " Approval on out_app_distcode=head.out_dist_code and Head.Out_No=out_app_tranno and Head.Out_Tran_Type=out_app_trantype"
            Str1 &= "  and out_app_refdate=Head.Out_Ref_Date and out_app_refamt=Dtl.Out_Ref_Amt"

        Else
            ' Outside approval mode the mast join is added only when at least one of the three
            ' filter combos holds a non-negative id. Otherwise all distributors pass.
            If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Or Val(Cmb_PaymDays.Items(Cmb_PaymDays.SelectedIndex).itemdata_id) >= 0 Or Val(Cmb_DistType.Items(Cmb_DistType.SelectedIndex).itemdata_id) >= 0 Then

                Str1 &= " inner join (" &
             " select dist_code, dist_name from mast_distributor"
                Str1 &= " where 1 = 1"
                If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Then Str1 &=
                 " and Dist_Area = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id)
                If Val(Cmb_PaymDays.Items(Cmb_PaymDays.SelectedIndex).itemdata_id) >= 0 Then Str1 &=
                 " and Dist_PDays like '%" & Val(Cmb_PaymDays.Items(Cmb_PaymDays.SelectedIndex).itemdata_id) & "%'"
                If Val(Cmb_DistType.Items(Cmb_DistType.SelectedIndex).itemdata_id) >= 0 Then Str1 &=
                                         " and Dist_Type= " & Val(Cmb_DistType.Items(Cmb_DistType.SelectedIndex).itemdata_id)
                If Val(Code) <> Nothing Then Str1 &= " and dist_code = " & Val(Code)
                Str1 &= " ) mast on dist_code = Head.out_dist_code and dist_code = Dtl.out_dist_code"
            End If
        End If
        Str1 &= " where 1=1"

        ' The outer party filter is added only for distributor payment. In approval mode the code
        ' filter comes from the detail subquery and the mast join instead.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
            If Val(Code) Then Str1 &= " and head.out_dist_code = " & Val(Code)
        End If

        Str1 &= Get_MCL_Filt("and", "head.out_comp", Prop_Multiple_Company_Code, "", 0, False)
        Str1 &= " and head.out_book_type = " & Val(Prop_BookTypeCode)
        ' An exact match on Out_Paym_Ref_Dt to the picker's day, a minimum age in days, or, for
        ' index 3, an Out_Date before the picked day. The first two indexes come from the fields
        ' rather than fixed numbers.
        If Cmb_Duetype.SelectedIndex = DueType_DueDate Then
            Str1 &= " And Out_Paym_Ref_Dt='" & DtpDueDate.Value.ToString("yyyyMMdd") & "'"
        ElseIf Cmb_Duetype.SelectedIndex = DueType_DueDays Then
            Str1 &= " And Datediff(day,Out_Paym_Ref_Dt,getdate()) >=" & Val(TxtDueDays.Text) & ""
        ElseIf Cmb_Duetype.SelectedIndex = 3 Then
            Str1 &= " And Out_Date<'" & DtpDueDate.Value.ToString("yyyyMMdd") & "'"
        End If
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
            ' A left join that found no approval leaves out_app_no null. ISNULL turns that into
            ' '', so only bills without an approval row remain.
            Str1 &= " and isnull(out_app_no,'')=''"
            Str1 &= " Order by Dist_NAme,Head.Out_Ref_Date, Head.Out_Tran_Type, Head.Out_Ref_No"
        Else
            Str1 &= " Order by Head.Out_Ref_Date, Head.Out_Tran_Type, Head.Out_Ref_No"
        End If

        Return Str1
    End Function
    ''' <summary>
    ''' Same shape as the receipt query on the agent tables, without an area join or due-type
    ''' filter. Only the party code, the company filter and the book type narrow the result.
    ''' </summary>
    Private Function Get_Query_Agent_Payment(ByVal Code As Long) As String
        Dim Str1 As String
        Str1 = "select " & _
        " Head.out_agent_code Code, " & _
        " Head.Out_Tran_Type Tran_Type, Head.Out_No Tran_No," & _
        " '' Space1," & _
        " Head.Out_Ref_Date Date, Tran_Ref_Desc Ref, Head.Out_Ref_No No, Datediff(day,Out_Date,getdate()) as Days,Dtl.Out_Ref_Amt Amount" & _
        ", '' Space2" & _
        " from out_agent head" & _
        " inner join Tran_Ref_Master on Tran_Ref_Tran_Id = Head.Out_Tran_Type" & _
        " inner join (" & _
        " select out_agent_code, out_ref_type, out_ref_no, sum(out_ref_amt) out_ref_amt" & _
        " from out_agent_dtl" & _
        " where 1=1"
        ' The agent detail is netted per reference the same way, and zero balances drop out in the
        ' HAVING clause that follows.
        If Val(Code) <> Nothing Then Str1 &= " and out_agent_code = " & Val(Code)
        Str1 &= Get_MCL_Filt("and", "out_comp", Prop_Multiple_Company_Code, "", 0, False)
        Str1 &= " group by out_agent_code, out_ref_type, out_ref_no" & _
        " having sum(out_ref_amt) <> 0" & _
        " ) dtl on dtl.out_ref_type = head.out_tran_type and dtl.out_ref_no = head.out_no and Head.out_agent_code = Dtl.out_agent_code"

        Str1 &= " where 1=1"
        If Val(Code) Then Str1 &= " and head.out_agent_code = " & Val(Code)
        Str1 &= Get_MCL_Filt("and", "head.out_comp", Prop_Multiple_Company_Code, "", 0, False)
        Str1 &= " and head.out_book_type = " & Val(Prop_BookTypeCode)

        Str1 &= " Order by Head.Out_Ref_Date, Head.Out_Tran_Type, Head.Out_Ref_No"


        Return Str1
    End Function
    ''' <summary>
    ''' Lists loyalty point movements rather than balances. Points appear under the Amount alias,
    ''' and the newest transactions come first.
    ''' </summary>
    Private Function Get_Query_Loyalty(ByVal Code As Long) As String
        Dim Str1 As String
        Str1 = "select " & _
        " Head.LoyPrg_Cust_Code Code, " & _
        " LoyPrg_Tran_Type Tran_Type, LoyPrg_Tran_No Tran_No," & _
        " '' Space1," & _
        " LoyPrg_Tran_Dt Date, Tran_Ref_Desc Ref, LoyPrg_Tran_RefNo No,'' as " & _
         "Space2, LoyPrg_Points Amount" & _
        ", '' Space2" & _
        " from tran_loyaltyprg_dtl head" & _
        " inner join Tran_Ref_Master on Tran_Ref_Tran_Id = Head.LoyPrg_Tran_Type"

        ' The WHERE keyword is written only when Code is non-zero, and the conditions that follow
        ' are appended with "and".
        If Val(Code) <> Nothing Then Str1 &= " where head.LoyPrg_Cust_Code = " & Val(Code)

        ' The selected Cmb_Loyalty id is used here as the loyalty program code, not as an area
        ' code as in the receipt and due queries.
        Str1 &= " and LoyPrg_Code = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id)

        ' With Cfg_UD_Date_Filter equal to 1, both bounds include the time of day. Invariant
        ' culture keeps the separators fixed whatever the user's locale is.
        If Cfg_UD_Date_Filter = 1 Then
            Str1 &= " and LoyPrg_Tran_Dt >= '" & Dtp_From.Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
            Str1 &= " and LoyPrg_Tran_Dt <= '" & Dtp_To.Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
        End If

        Str1 &= " Order by LoyPrg_Tran_Dt desc, LoyPrg_Tran_Type, LoyPrg_Tran_No desc"

        Return Str1
    End Function

#End Region
#Region "User Defines"

#End Region
#Region "Functions and Procedures"
    ''' <summary>
    ''' Shows only the grid rows whose Code column equals Code, and hides the grid itself when that
    ''' party has no row.
    ''' </summary>
    Private Sub Grid_Visible_False_True(ByVal Code As Long)
        Try
            ' The currency manager for the grid's data source owns the current-row position, which
            ' the loop below moves before any row is hidden.
            Dim BmBk1 As CurrencyManager = CType(BindingContext(Bp_OutDtl.DataSource), CurrencyManager)

            ' Mono's grid refuses to hide the row at the currency manager's position even while
            ' binding is suspended, so the position first goes to the party's first row, which stays;
            ' that row is made visible first, as the position does not move to a row another party's view hid.
            ' With no row of the party there (its bills all approved) some row still holds the
            ' position, so the grid itself is hidden in place of the rows.
            Dim Row_Found As Boolean = False
            For I As Integer = 0 To Bp_OutDtl.RowCount - 1
                ' Exit For stops at the first matching row, so the position lands on the party's
                ' earliest row in grid order.
                If Val(Bp_OutDtl.Item("Code", I).Value) = Val(Code) Then Bp_OutDtl.Rows(I).Visible = True : BmBk1.Position = I : Row_Found = True : Exit For
            Next
            Bp_OutDtl.Visible = Row_Found
            ' Without a matching row nothing else changes. The grid stays hidden until a later
            ' call finds a row for its party.
            If Row_Found = False Then Exit Sub

            ' Binding stays suspended while every row's Visible flag is set, and ResumeBinding
            ' runs afterwards.
            BmBk1.SuspendBinding()

            With Bp_OutDtl
                For I As Integer = 0 To .RowCount - 1
                    If Val(.Item("Code", I).Value) = Val(Code) Then
                        .Rows(I).Visible = True
                    Else
                        .Rows(I).Visible = False
                    End If
                Next
            End With

            BmBk1.ResumeBinding()
        Catch ex As Exception
            ' Any exception is reported with the form's name and this method's name, and the grid
            ' is left as far as the loop got.
            Call ShowErrorMsg(Me.Name, "Grid_Visible_False_True", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region


End Class
