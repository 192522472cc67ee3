' Fills the pending-balance grid on FrmOutPending and shows a grand total under it.
' Fill_Outstanding uses Prop_Tran_Type to pick a SQL text: customer receipts, due receipts,
' distributor payments or approvals, loyalty points, or agent payments. It builds that text from
' the form's filter controls and loads it into the "Pending_Details" table of Con_DataSet. A
' DataView sorted by Name is bound to Bp_OutSum, and the grid's column indexes follow the column
' order of the chosen SELECT. A second, single-value query then rebuilds the same joins and
' filters to get the total for TxtPendingSum.
Imports Bp_Panel
Imports Bpartner.ClsTransaction
Partial Public Class FrmOutPending
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads only form state: Prop_Tran_Type, Prop_BookTypeCode, Prop_Multiple_Company_Code, the
    ''' combos, text boxes, date pickers and Cfg_UD_Date_Filter. It writes Sql, Dv_OutSum, the
    ''' Bp_OutSum columns, TxtPendingSum and the distributor labels.
    ''' </summary>
    Private Sub Fill_Outstanding()
        Try
            ' The loyalty branches index Cmb_Loyalty.Items by SelectedIndex to get the program
            ' code, so an empty list would fail there. `And` evaluates both sides here, which is
            ' harmless because neither side has side effects.
            If Prop_Tran_Type = Transaction.Nt_LoylatyManagement And Cmb_Loyalty.Items.Count = 0 Then
                Exit Sub
            End If
            ' Result columns: Code, Space1, Name, Mobile, Amount, Space2. That gives six columns,
            ' and the grid setup further down indexes them in this order.
            If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Then
                Sql = "select Head.out_cust_code Code, '' Space1, cust_name as Name,cust_mobile as Mobile,"
                ' Amount is net per customer: open reference amounts summed, minus the head
                ' discount taken once through MIN. Example: open references of 500 and 300 on rows
                ' whose Out_Dis_Amt is 50 give 800 - 50 = 750.
                Sql += " (Sum(dtl.out_ref_amt)- min(Out_Dis_Amt)) Amount"
                Sql += ", '' Space2"
                Sql += " from out_Customer head"
                Sql += " inner join ("
                Sql += " select cust_code, cust_name,Cust_Mobile from mast_customer"
                ' Cmb_Loyalty holds area codes in this mode. A negative itemdata_id adds no area
                ' join, while an id of 3 restricts the list to customers whose Cust_Area_Code is
                ' 3. With no selection, the index is -1 and the lookup throws into the Catch
                ' block.
                If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Then Sql += " inner join (Select Area_Code from mast_area where Area_code = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) & ") Area on Area_Code = Cust_Area_Code"
                Sql += " ) Cust on cust_code = out_cust_code"
                Sql += " inner join ("
                ' Detail rows are netted per customer, reference type and reference number. A
                ' reference booked as +500 and -500 sums to 0 and is dropped by the HAVING, so
                ' settled references never reach the head join.
                Sql += " select out_Cust_code, out_ref_type, out_ref_no, sum(out_ref_amt) out_ref_amt"
                Sql += " from out_Customer_dtl"
                Sql += " where 1=1"
                Sql += " group by out_Cust_code, out_ref_type, out_ref_no"
                Sql += " having sum(out_ref_amt) <> 0"
                ' A head row is kept only if its own transaction type, number and customer match a
                ' reference that is still open. Heads with nothing left to pay drop out of the
                ' inner join.
                Sql += " ) dtl on dtl.out_ref_type = head.out_tran_type and dtl.out_ref_no = head.out_no and Head.out_Cust_code = Dtl.out_Cust_code"
                ' The text returned here must open the outer WHERE clause, because the book-type
                ' condition after it starts with "and".
                Sql += Get_MCL_Filt("where", "out_comp", Prop_Multiple_Company_Code, "", 0, False)
                Sql += " and head.out_book_type = " & Val(Prop_BookTypeCode)
                ' Index 1 keeps references whose payment reference date is at least TxtDueDays
                ' days before today. Non-numeric text reads as 0 through Val, which still excludes
                ' dates later than today.
                If Cmb_Duetype.SelectedIndex = 1 Then
                    Sql += " And Datediff(day,Out_Paym_Ref_Dt,getdate()) >=" & Val(TxtDueDays.Text) & ""
                ElseIf Cmb_Duetype.SelectedIndex = 2 Then
                    ' Both bounds are inclusive and sent as yyyyMMdd strings, so 5 to 10 March
                    ' keeps Out_Date values from the 5th through the 10th.
                    Sql += " And Out_Date >='" & DtpDueDate.Value.ToString("yyyyMMdd") & "' and  out_date<='" & DtpDueToDate.Value.ToString("yyyyMMdd") & "' "
                End If
                Sql += " Group by Head.out_cust_code, cust_name,Cust_Mobile"
                ' Customers whose net amount after the discount comes to exactly 0 are left out of
                ' the list.
                Sql += " having (Sum(dtl.out_ref_amt)- min(Out_Dis_Amt)) <> 0"
            ElseIf Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                ' Same shape and rules as the customer branch, run against the Due_Customer tables
                ' and their Due_ columns.
                Sql = "select Head.due_cust_code Code, '' Space1, cust_name as Name,cust_mobile as Mobile,"
                Sql += " (Sum(dtl.Due_ref_amt)- min(Due_Dis_Amt)) Amount"
                Sql += ", '' Space2"
                Sql += " from Due_Customer head"
                Sql += " inner join ("
                Sql += " select cust_code, cust_name,Cust_Mobile from mast_customer"
                If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Then Sql += " inner join (Select Area_Code from mast_area where Area_code = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) & ") Area on Area_Code = Cust_Area_Code"
                Sql += " ) Cust on cust_code = due_cust_code"
                Sql += " inner join ("
                Sql += " select Due_Cust_code, Due_ref_type, Due_ref_no, sum(Due_ref_amt) Due_ref_amt"
                Sql += " from Due_customer_dtl"
                Sql += " where 1=1"
                Sql += " group by Due_cust_code, Due_ref_type, Due_ref_no"
                Sql += " having sum(Due_ref_amt) <> 0"
                Sql += " ) dtl on dtl.Due_ref_type = head.Due_tran_type and dtl.Due_ref_no = head.Due_no and Head.Due_Cust_code = Dtl.Due_Cust_code"
                Sql += Get_MCL_Filt("where", "due_comp", Prop_Multiple_Company_Code, "", 0, False)
                Sql += " and head.due_book_type = " & Val(Prop_BookTypeCode)
                If Cmb_Duetype.SelectedIndex = 1 Then
                    Sql += " And Datediff(day,Due_Paym_Ref_Dt,getdate()) >=" & Val(TxtDueDays.Text) & ""
                ElseIf Cmb_Duetype.SelectedIndex = 2 Then
                    Sql += " And Due_Date >='" & DtpDueDate.Value.ToString("yyyyMMdd") & "' and  Due_Date<='" & DtpDueToDate.Value.ToString("yyyyMMdd") & "' "
                End If
                Sql += " Group by Head.due_cust_code, cust_name,Cust_Mobile"
                Sql += " having (Sum(dtl.Due_ref_amt)- min(Due_Dis_Amt)) <> 0"
            ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                ' No Mobile column, so this result has five columns: Code, Space1, Name, Amount,
                ' Space2. The grid setup below treats it with the agent layout.
                Sql = "select Head.out_dist_code Code, '' Space1, dist_name as Name,"
                Sql += " (Sum(dtl.out_ref_amt)- min(Out_Dis_Amt)) Amount"
                Sql += ", '' Space2"
                Sql += " from out_distributor head"
                Sql += " inner join ("
                Sql += " select dist_code, dist_name from mast_distributor"
                Sql += " where 1 = 1"
                ' Area, payment-days and distributor-type filters sit inside the distributor
                ' subquery. Each one is skipped when its combo's itemdata_id is negative.
                If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Then Sql += " and Dist_Area = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id)
                ' The payment-days id is matched as a substring of the Dist_PDays text, not
                ' compared as a number.
                If Val(Cmb_PaymDays.Items(Cmb_PaymDays.SelectedIndex).itemdata_id) >= 0 Then Sql += " and Dist_PDays like '%" & Val(Cmb_PaymDays.Items(Cmb_PaymDays.SelectedIndex).itemdata_id) & "%'"
                If Val(Cmb_DistType.Items(Cmb_DistType.SelectedIndex).itemdata_id) >= 0 Then Sql += " and Dist_Type= " & Val(Cmb_DistType.Items(Cmb_DistType.SelectedIndex).itemdata_id)
                Sql += " ) Dist on dist_code = out_dist_code"
                Sql += " inner join ("
                Sql += " select out_dist_code, out_ref_type, out_ref_no,"
                Sql += " Isnull(sum(out_ref_amt),0) out_ref_amt"
                Sql += " from out_distributor_dtl Dtl"
                Sql += " where 1=1"
                Sql += " group by out_dist_code, out_ref_type, out_ref_no"
                ' With the returns box checked, only references that net below zero are kept.
                ' Otherwise any non-zero net qualifies.
                If chk_Return.CheckState = CheckState.Checked Then
                    Sql += " having sum(out_ref_amt) < 0"
                Else
                    Sql += " having sum(out_ref_amt) <> 0"
                End If
                Sql += " ) dtl on dtl.out_ref_type = head.out_tran_type and dtl.out_ref_no = head.out_no and Head.out_dist_code = Dtl.out_dist_code"
                Sql += Get_MCL_Filt("where", "out_comp", Prop_Multiple_Company_Code, "", 0, False)

                Sql += " and head.out_book_type = " & Val(Prop_BookTypeCode)
                ' These due-type choices are compared with the named constants DueType_DueDate and
                ' DueType_DueDays, not the literal 1 and 2 used by the customer branches. The
                ' due-date choice wants an exact payment reference date and leaves out transaction
                ' types 10 and 32.
                If Cmb_Duetype.SelectedIndex = DueType_DueDate Then
                    Sql += " and Out_Paym_Ref_Dt='" & DtpDueDate.Value.ToString("yyyyMMdd") & "' and out_Tran_type Not In (10,32)"
                ElseIf Cmb_Duetype.SelectedIndex = DueType_DueDays Then
                    Sql += " And Datediff(day,Out_Paym_Ref_Dt,getdate()) >=" & Val(TxtDueDays.Text) & " "
                ElseIf Cmb_Duetype.SelectedIndex = 3 Then
                    Sql += " And Out_Date<'" & DtpDueDate.Value.ToString("yyyyMMdd") & "'"
                End If
                Sql += " Group by Head.out_dist_code, dist_name"
                Sql += " having (Sum(dtl.out_ref_amt)- min(Out_Dis_Amt)) <> 0"
            ElseIf Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then
                ' Loyalty rows add Cust_Id as the second column, so the grid gets seven columns
                ' here. The loyalty setup below shifts every index by one to allow for it.
                Sql = "select LoyPrg_Cust_Code Code, Cust_Id Id, '' Space1, cust_name as Name, cust_mobile as Mobile,"
                Sql += " sum(LoyPrg_Points) Amount"
                Sql += ", '' Space2"
                ' With the date filter on, points come from transaction detail rows inside the
                ' Dtp_From to Dtp_To window, pre-summed per program and customer. The derived
                ' table is aliased Head so the rest of the query reads the same in both cases.
                If Cfg_UD_Date_Filter = 1 Then
                    Sql += " from ("
                    Sql += " select LoyPrg_Code, LoyPrg_Cust_Code, SUM(LoyPrg_Points) as LoyPrg_Points from tran_loyaltyprg_dtl with (nolock)"
                    Sql += " where LoyPrg_Code = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id)
                    ' Times are included and formatted with InvariantCulture, so both ends of the
                    ' window carry hours, minutes and seconds. Both ends are inclusive.
                    Sql += " and LoyPrg_Tran_Dt >= '" & Dtp_From.Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
                    Sql += " and LoyPrg_Tran_Dt <= '" & Dtp_To.Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
                    Sql += " Group by LoyPrg_Code, LoyPrg_Cust_Code"
                    Sql += " ) Head"
                Else
                    ' Without the date filter, points are read straight from the head table with
                    ' no time restriction.
                    Sql += " from tran_loyaltyprg_head head with (nolock)"
                End If
                Sql += " inner join ("
                Sql += " select cust_code, cust_id, cust_mobile, cust_name from mast_customer"
                Sql += " ) dtl on cust_code = LoyPrg_Cust_Code"
                ' In the date-filtered case the derived table already limits the program code. It
                ' also passes LoyPrg_Code through, so this outer condition still resolves.
                Sql += " where LoyPrg_Code = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id)
                Sql += " Group by LoyPrg_Cust_Code, cust_id, cust_mobile, cust_name"
                Sql += " having sum(LoyPrg_Points) <> 0"
                ' A value of 0 in Txt_From or Txt_To means no bound. With From = 100 alone, the
                ' clause becomes "having sum(LoyPrg_Points) <> 0 and sum(LoyPrg_Points) >= 100".
                If Val(Txt_From.Text) <> 0 Then Sql += " and sum(LoyPrg_Points) >= " & Val(Txt_From.Text)
                If Val(Txt_To.Text) <> 0 Then Sql += " and sum(LoyPrg_Points) <= " & Val(Txt_To.Text)
            ElseIf Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                ' Agent balances take no area, due-type or return filters, only the company and
                ' book-type conditions.
                Sql = "select Head.out_Agent_code Code, '' Space1, Agent_name as Name,"
                Sql += " (Sum(dtl.out_ref_amt)- min(Out_Dis_Amt)) Amount"
                Sql += ", '' Space2"
                Sql += " from out_agent head"
                Sql += " inner join ("
                Sql += " select Agent_code, Agent_name from mast_Agent"
                Sql += " where 1 = 1"
                Sql += " ) Agent on Agent_code = out_Agent_code"
                Sql += " inner join ("
                Sql += " select out_agent_code, out_ref_type, out_ref_no, Isnull(sum(out_ref_amt),0) out_ref_amt"
                Sql += " from out_agent_dtl"
                Sql += " where 1=1"
                Sql += " group by out_agent_code, out_ref_type, out_ref_no"
                Sql += " having sum(out_ref_amt) <> 0"
                Sql += " ) dtl on dtl.out_ref_type = head.out_tran_type and dtl.out_ref_no = head.out_no and Head.out_agent_code = Dtl.out_agent_code"
                Sql += Get_MCL_Filt("where", "out_comp", Prop_Multiple_Company_Code, "", 0, False)
                Sql += " and head.out_book_type = " & Val(Prop_BookTypeCode)
                Sql += " Group by Head.out_Agent_code, agent_name"
                Sql += " having (Sum(dtl.out_ref_amt)- min(Out_Dis_Amt)) <> 0"
            End If

            ' Clears any "Pending_Details" table left from an earlier call before the new query
            ' fills that name. Finally removes it again once the grid has been bound.
            Con.Remove_DataTable("Pending_Details", False)
            Con.Fill_DataSet(Sql, "Pending_Details", False)
            ' Sorting on Name requires every branch's SELECT to produce a column called Name.
            Dv_OutSum = New DataView(Con_DataSet.Tables("Pending_Details"), "", "Name", DataViewRowState.CurrentRows)
            ' Cleared before the grid is rebuilt, so a failure in the rest of the method does not
            ' leave an old total on screen.
            TxtPendingSum.Text = String.Empty

            With Bp_OutSum
                ' Setting the source to Nothing first makes the grid rebuild its columns for the
                ' new result, whose column count changes between modes.
                .DataSource = Nothing
                .DataSource = Dv_OutSum
                ' Column 0 is the Code column in every mode and is hidden.
                .Columns(0).Visible = False
                If Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then
                    With .Columns(1)
                        ' The Cust ID column is set up fully but stays hidden.
                        .Visible = False
                        .Width = 100
                        .HeaderText = "Cust ID"
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(2)
                        .HeaderText = ""
                        .Width = Bp_OutDtl.Width * 0.01
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(3)
                        ' Widths are fractions of the grid's width. Example: with Bp_OutSum 500
                        ' pixels wide, Name gets 275 and the Points column 100. The spacer and
                        ' Mobile columns are sized from Bp_OutDtl instead.
                        .Width = Bp_OutSum.Width * 0.55
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(4)
                        .Width = 150
                        .HeaderText = "Mobile"
                        .Width = Bp_OutDtl.Width * 0.19
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(5)
                        ' Tag "Sum" marks the points column, which is index 5 in this seven-column
                        ' layout.
                        .Tag = "Sum"
                        .Width = Bp_OutSum.Width * 0.2
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        If Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then .HeaderText = "Points"
                    End With
                    With .Columns(6)
                        .HeaderText = ""
                        .Width = Bp_OutDtl.Width * 0.01
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                ElseIf Prop_Tran_Type = Transaction.Nt_DueReceipt Or Prop_Tran_Type = Transaction.Nt_CustomerReceipt Then
                    With .Columns(1)
                        .HeaderText = ""
                        .Width = Bp_OutDtl.Width * 0.01
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(2)
                        .Width = Bp_OutSum.Width * 0.55
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(3)
                        .HeaderText = "Mobile"
                        .Width = Bp_OutDtl.Width * 0.19
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(4)
                        .Tag = "Sum"
                        .Width = Bp_OutSum.Width * 0.2
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        If Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then .HeaderText = "Points"
                    End With
                    With .Columns(5)
                        .HeaderText = ""
                        .Width = Bp_OutDtl.Width * 0.01
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                Else
                    With .Columns(1)
                        .HeaderText = ""
                        .Width = Bp_OutDtl.Width * 0.01
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(2)
                        ' Name and Amount take 67% and 30% of Bp_OutSum. The spacers are sized
                        ' from Bp_OutDtl.
                        .Width = Bp_OutSum.Width * 0.67
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    With .Columns(3)
                        .Tag = "Sum"
                        .Width = Bp_OutSum.Width * 0.3
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        If Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then .HeaderText = "Points"
                    End With
                    With .Columns(4)
                        .HeaderText = ""
                        .Width = Bp_OutDtl.Width * 0.02
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                End If
            End With
            ' The grand total repeats the list's joins and filters and returns a single row. The
            ' area filter here sits in the WHERE clause instead of inside the customer join.
            If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Then
                ' Each customer's net amount is computed in the inner query K, and the outer query
                ' adds them up. Isnull turns an empty result into 0 instead of NULL.
                Sql = "select Isnull(Sum(Amount),0) Amount From (select Sum(dtl.out_ref_amt)- min(Out_Dis_Amt) Amount from Out_Customer head"
                Sql += " inner join ("
                Sql += " select cust_code, cust_Area_code from mast_customer"
                Sql += " ) Customer on cust_code = out_cust_code"
                Sql += " inner join ( select Out_Cust_code, Out_ref_type, Out_ref_no, sum(Out_ref_amt) Out_ref_amt from Out_customer_dtl where 1=1 "
                Sql += " group by Out_cust_code, Out_ref_type, Out_ref_no having sum(Out_ref_amt) <> 0 ) dtl "
                Sql += " on dtl.Out_ref_type = head.Out_tran_type and dtl.Out_ref_no = head.Out_no and Head.Out_Cust_code = Dtl.Out_Cust_code"
                Sql += Get_MCL_Filt("where", "out_comp", Prop_Multiple_Company_Code, "", 0, False)
                Sql += " and head.out_book_type = " & Val(Prop_BookTypeCode)
                If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Then Sql += " and cust_area_code = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) & ""
                If Cmb_Duetype.SelectedIndex = 1 Then
                    Sql += " And Datediff(day,Out_Paym_Ref_Dt,getdate()) >=" & Val(TxtDueDays.Text) & ""
                ElseIf Cmb_Duetype.SelectedIndex = 2 Then
                    Sql += " And Out_Date >='" & DtpDueDate.Value.ToString("yyyyMMdd") & "' and  out_date<='" & DtpDueToDate.Value.ToString("yyyyMMdd") & "' "
                End If
                Sql += " Group by Head.out_cust_code) K"
            ElseIf Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                Sql = "select Isnull(Sum(Amount),0) Amount From (select sum(dtl.Due_ref_amt)-min(Due_Dis_Amt) Amount from Due_Customer head"
                Sql += " inner join ("
                Sql += " select cust_code, cust_Area_code from mast_customer"
                Sql += " ) Customer on cust_code = Due_cust_code"
                Sql += " inner join ( select Due_Cust_code, Due_ref_type, Due_ref_no, sum(Due_ref_amt) Due_ref_amt from Due_customer_dtl where 1=1 "
                Sql += " group by Due_cust_code, Due_ref_type, Due_ref_no having sum(Due_ref_amt) <> 0 ) dtl "
                Sql += " on dtl.Due_ref_type = head.Due_tran_type and dtl.Due_ref_no = head.Due_no and Head.Due_Cust_code = Dtl.Due_Cust_code"
                Sql += Get_MCL_Filt("where", "Due_comp", Prop_Multiple_Company_Code, "", 0, False)
                Sql += " and head.Due_book_type = " & Val(Prop_BookTypeCode)
                If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Then Sql += " and cust_area_code = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) & ""
                If Cmb_Duetype.SelectedIndex = 1 Then
                    Sql += " And Datediff(day,Due_Paym_Ref_Dt,getdate()) >=" & Val(TxtDueDays.Text) & ""
                ElseIf Cmb_Duetype.SelectedIndex = 2 Then
                    Sql += " And Due_Date >='" & DtpDueDate.Value.ToString("yyyyMMdd") & "' and  due_date<='" & DtpDueToDate.Value.ToString("yyyyMMdd") & "' "
                End If
                Sql += " Group by Head.Due_cust_code) K"
            ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                ' No outer Isnull here. If no rows match, the query returns NULL, which the
                ' formatting step below reads as 0.
                Sql = "select Sum(Amount) Amount From (select (Sum(dtl.out_ref_amt)- min(Out_Dis_Amt)) Amount from Out_Distributor head"
                Sql += " inner join ("
                Sql += " select Dist_code, Dist_Area , Dist_Type, Dist_PDays from Mast_Distributor"
                Sql += " )Dist on Dist_code = Out_Dist_code"
                Sql += " inner join ( select Out_Dist_code, Out_ref_type, Out_ref_no, "
                ' In approval mode, amounts already on an approval row are subtracted from the
                ' summed reference amounts.
                If Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                    Sql += " Isnull(sum(out_ref_amt)-isnull(sum(out_app_refamt),0),0) out_ref_amt"
                Else
                    Sql += " Isnull(sum(out_ref_amt),0) out_ref_amt"
                End If
                Sql += " from Out_Distributor_dtl Dtl "
                If Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                    ' A detail row is treated as approved when an approval row has the same
                    ' distributor, transaction number, transaction type and reference amount.
                    Sql += " left outer join ("
                    Sql += " select out_app_no, out_app_distcode,out_app_trantype,out_app_tranno,out_app_refno,out_app_refamt "
                    Sql += " From Tran_Out_Distributor_Approval With (nolock))"
                    Sql += " approval on out_app_distcode=Dtl.out_dist_code and Dtl.Out_Tran_No=out_app_tranno and Dtl.Out_Tran_Type=out_app_trantype"
                    Sql += " and out_app_refamt=Dtl.Out_Ref_Amt"
                End If
                Sql += " where 1=1 "
                If Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                    ' Only detail rows with no matching approval are kept in approval mode. The
                    ' list query has no such join, so in this mode the total can differ from the
                    ' sum of the listed rows.
                    Sql += " And isnull(out_app_no,'')=''"
                End If
                Sql += " group by Out_Dist_code, Out_ref_type, Out_ref_no "
                ' Uses the same returns switch as the list, so the total covers the same set of
                ' references.
                If chk_Return.CheckState = CheckState.Checked Then
                    Sql += " having sum(Out_ref_amt) < 0 ) dtl "
                Else
                    Sql += " having sum(Out_ref_amt) <> 0 ) dtl "

                End If
                Sql += " on dtl.Out_ref_type = head.Out_tran_type and dtl.Out_ref_no = head.Out_no and Head.Out_Dist_code = Dtl.Out_Dist_code"
                Sql += Get_MCL_Filt("where", "Out_comp", Prop_Multiple_Company_Code, "", 0, False)
                Sql += " and head.Out_book_type = " & Val(Prop_BookTypeCode)
                ' Area, payment-days and type filters move from the distributor subquery into the
                ' outer WHERE. This has the same effect on an inner join.
                If Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) >= 0 Then Sql += " and Dist_area = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id) & ""
                If Val(Cmb_PaymDays.Items(Cmb_PaymDays.SelectedIndex).itemdata_id) >= 0 Then Sql += " and Dist_PDays like '%" & Val(Cmb_PaymDays.Items(Cmb_PaymDays.SelectedIndex).itemdata_id) & "%'"
                If Val(Cmb_DistType.Items(Cmb_DistType.SelectedIndex).itemdata_id) >= 0 Then Sql += " and Dist_Type= " & Val(Cmb_DistType.Items(Cmb_DistType.SelectedIndex).itemdata_id)
                If Cmb_Duetype.SelectedIndex = DueType_DueDate Then
                    Sql += " and Out_Paym_Ref_Dt='" & DtpDueDate.Value.ToString("yyyyMMdd") & "' and out_Tran_type Not In (10,32)"

                ElseIf Cmb_Duetype.SelectedIndex = DueType_DueDays Then
                    Sql += " And Datediff(day,Out_Paym_Ref_Dt,getdate()) >=" & Val(TxtDueDays.Text) & " "
                ElseIf Cmb_Duetype.SelectedIndex = 3 Then
                    Sql += " And Out_Date<'" & DtpDueDate.Value.ToString("yyyyMMdd") & "'"
                End If
                Sql += " Group by Head.Out_Dist_code) K"
            ElseIf Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then
                ' Per-customer point sums go into K, and the outer SELECT adds them up.
                Sql = " Select Sum(Amount) Amount From ("
                Sql += "select sum(LoyPrg_Points) Amount,Loyprg_cust_code "
                If Cfg_UD_Date_Filter = 1 Then
                    ' With the date filter on, detail rows are read directly and the date window
                    ' is applied in the WHERE a few steps below.
                    Sql += " from tran_loyaltyprg_dtl head with (nolock)"
                Else
                    Sql += " from tran_loyaltyprg_head head"
                End If
                Sql += " where LoyPrg_Code = " & Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id)
                If Cfg_UD_Date_Filter = 1 Then Sql += " and LoyPrg_Tran_Dt >= '" & Dtp_From.Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' and LoyPrg_Tran_Dt <= '" & Dtp_To.Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
                Sql += " Group By Loyprg_cust_code"
                ' The HAVING clause matches the list. With only To = 500, this gives
                ' "sum <> 0 and sum <= 500".
                Sql += " Having sum(LoyPrg_Points) <> 0"
                If Val(Txt_From.Text) <> 0 Then Sql += " and sum(LoyPrg_Points) >= " & Val(Txt_From.Text)
                If Val(Txt_To.Text) <> 0 Then Sql += " and sum(LoyPrg_Points) <= " & Val(Txt_To.Text)
                Sql += ")K"
            ElseIf Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                ' The agent total follows the agent list query, with the same company and
                ' book-type conditions and nothing more.
                Sql = "select Sum(Amount) Amount From (select (Sum(dtl.out_ref_amt)- min(Out_Dis_Amt)) Amount from Out_Agent head"
                Sql += " inner join ("
                Sql += " select Agent_code from Mast_Agent"
                Sql += " )Dist on Agent_code = Out_Agent_code"
                Sql += " inner join ( select Out_Agent_code, Out_ref_type, Out_ref_no, sum(Out_ref_amt) Out_ref_amt from Out_agent_dtl where 1=1 "
                Sql += " group by Out_agent_code, Out_ref_type, Out_ref_no having sum(Out_ref_amt) <> 0 ) dtl "
                Sql += " on dtl.Out_ref_type = head.Out_tran_type and dtl.Out_ref_no = head.Out_no and Head.Out_agent_code = Dtl.Out_agent_code"
                Sql += Get_MCL_Filt("where", "Out_comp", Prop_Multiple_Company_Code, "", 0, False)
                Sql += " and head.Out_book_type = " & Val(Prop_BookTypeCode)
                Sql += " Group by Head.Out_agent_code) K"
            End If
            ' Appending "" turns a Nothing result into an empty string, which Val reads as 0. With
            ' this pattern a zero total prints as ".00", since every digit placeholder is
            ' optional.
            TxtPendingSum.Text = Format(Val(Con.GetValue(Sql) & ""), "#,##,##,###.00")
            ' An empty list blanks the distributor labels, the detail text and the total, so the
            ' ".00" from a zero total is not shown.
            If Dv_OutSum.Count <= 0 Then
                LblDistName.Text = String.Empty
                LblDistPendingAmt.Text = String.Empty
                LblDistPendingAmt.Tag = String.Empty
                TxtPendingDtl.Text = String.Empty
                TxtPendingSum.Text = String.Empty
            End If
        Catch ex As Exception
            ' Any failure, including an out-of-range combo index or a SQL error, is reported with
            ' the form and method name. The grid keeps whatever state it had reached.
            ShowErrorMsg(Me.Name, "Fill_Outstanding", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Runs after success or failure, so the "Pending_Details" name is released however the
            ' method ends.
            Con.Remove_DataTable("Pending_Details", False)
        End Try
    End Sub

End Class
