' Loads the references that still carry a balance for the party in TxtCustCode and shows them in
' the Bp_Out grid of FrmOutAdjust. One SQL query is built per transaction type in Prop_Tran_Type,
' shaped by ActionType and the Cfg_ flags, and run through Con into the shared dataset table
' "Pending_Details". That table is read through a sorted DataView and copied row by row into grid
' cells as formatted values, after which it is removed again. In edit or view modes the movements
' of the adjustment numbered in TxtAdjustNo are left out of the sums, so an existing adjustment
' shows the balances it was made against. Along the way the method totals the pending amounts into
' TxtPending and TxtAmtRecd, colours and locks rows by their state, and stops Timer_Refresh when
' refreshing is configured.
Imports ZendeNo.Reports
Imports ZendeNo.DAL
Partial Public Class FrmOutAdjust
    Inherits System.Windows.Forms.Form

#Region "User Defined Function"
    ''' <summary>
    ''' Takes no arguments: it reads the party code from TxtCustCode, the adjustment number from
    ''' TxtAdjustNo and the mode from ActionType, and writes into Bp_Out, TxtPending and TxtAmtRecd.
    ''' When the query returns no rows the grid is left exactly as it was.
    ''' </summary>
    Private Sub Fill_Outstanding()
        ' The empty view made here is replaced once the table is filled; the Finally block
        ' disposes whichever view the variable holds, so it must not be left as Nothing.
        Dim TmpDvPopulateBills As New DataView                              ' Data View
        ' Running total of the Pending column over every row placed in the grid, negative rows
        ' included.
        Dim TmpPendingAmt As Double
        Dim TmpDayDiff As Integer
        ' Connector placed before the company filter in the collection-management query: " where "
        ' when no customer clause was written, " and " otherwise.
        Dim tmpwhr As String = ""
        Try
            ' Every branch must return the same column aliases, because the grid code below reads
            ' Out_Tran_Type, Out_Date, Out_No, Out_Ref_Date, Out_Ref_No, Out_Ref_Amt, Pending,
            ' DueDate, Out_AccVouc_No and Vouch_Remarks for every type. Sql is a shared field, and
            ' a transaction type not matched here does not reassign it.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt Then ' For Outstanding Customer Type

                ' The head row supplies the bill's own date, number and amount, while the dtl
                ' subquery supplies Pending as the signed sum of all detail movements against that
                ' bill.
                Sql = "select Head.Out_Tran_Type, Head.Out_Date, Head.Out_No,"
                Sql &= " Head.Out_Ref_Date, Head.Out_Ref_No + '/' + Ctr_Code Out_Ref_No, Head.Out_Ref_Amt Out_Ref_Amt, Dtl.Out_Ref_Amt Pending,"
                Sql &= " Head.Out_Paym_Ref_Dt DueDate"
                ' Out_AccVouc_No and Vouch_Remarks are constants in this branch, present only so
                ' the grid code can read the same columns for every type.
                Sql &= ", 0 as Out_AccVouc_No"
                Sql &= ", '' Vouch_Remarks"
                Sql &= " from out_Customer head"
                Sql &= " inner join ("
                Sql &= " select out_cust_code, out_ref_type, out_ref_no "
                ' With ActionType empty every movement is summed. Otherwise rows of this
                ' adjustment count as 0. For example, detail rows of 1000, -300 and -400, with
                ' -400 belonging to this adjustment, give 300 for a new entry and 700 when
                ' editing.
                If ActionType = "" Then
                    Sql &= " , sum(out_ref_amt) out_ref_amt"
                Else
                    ' A detail row is excluded only when both its Out_Tran_Type equals
                    ' Prop_Voucher_Code and its out_tran_no equals the number in TxtAdjustNo.
                    Sql &= " , sum(case when (Out_Tran_Type = " & Prop_Voucher_Code & " and out_tran_no = " & Val(TxtAdjustNo.Text) & ") then 0 else out_ref_amt end) out_ref_amt"
                End If
                Sql &= " From out_Customer_dtl"
                Sql &= " where out_cust_code = " & Val(TxtCustCode.Text)
                Sql &= " group by out_cust_code, out_ref_type, out_ref_no"
                If ActionType = "" Then
                    ' References whose movements net to zero are dropped here, and the inner join
                    ' then drops their head rows, so only references with a remaining balance come
                    ' back.
                    Sql &= " having sum(out_ref_amt) <> 0"
                Else
                    Sql &= " having sum(case when (Out_Tran_Type = " & Prop_Voucher_Code & " and out_tran_no = " & Val(TxtAdjustNo.Text) & ") then 0 else out_ref_amt end) <> 0"
                End If
                ' The join matches a reference to its head row by type and number, so one summed
                ' balance lines up with one head row.
                Sql &= " ) dtl on dtl.out_ref_type = head.out_tran_type and dtl.out_ref_no = head.out_no"
                ' The outer filter repeats the customer code and adds the book type from
                ' Prop_BookTypeCode.
                Sql &= " where head.out_cust_code = " & Val(TxtCustCode.Text)
                Sql &= " and head.out_book_type = " & Val(Prop_BookTypeCode)
                ' Whatever Get_MCL_Filt returns for out_comp and Prop_Multiple_Company_Code is
                ' appended with " and " as its connector.
                Sql &= Get_MCL_Filt(" and ", "out_comp", Prop_Multiple_Company_Code, "", 0, False)

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then

                ' When Cfg_Collection_Management is 1, due receipts read sales bills and their
                ' payment rows instead of the due tables.
                If Val(Cfg_Collection_Management) = 1 Then ' Outstanding for Collection Management

                    ' Out_Tran_Type is a fixed 3 for every row. Bill_Ref_No is cast to varchar so
                    ' it can be joined with '/' and Ctr_Code.
                    Sql = "select 3 Out_Tran_Type, Bill_Date Out_Date, Bill_No Out_No,"
                    ' Pending here is the Bill_Paym_Amount of a payment row, not a summed balance,
                    ' and no HAVING clause filters it.
                    Sql &= " Bill_Date Out_Ref_Date, cast(Bill_Ref_No as varchar) + '/' + Ctr_Code Out_Ref_No, Bill_Net_Amt Out_Ref_Amt, Bill_Paym_Amount Pending,"
                    Sql &= " Bill_Date DueDate"


                    ' Because the join forces Bill_Paym_Tran_No to equal Bill_No, this column
                    ' carries the bill number. Only negative values lock a grid row below.
                    Sql &= ", Bill_Paym_Tran_No as Out_AccVouc_No"
                    Sql &= ", '' Vouch_Remarks"

                    ' Out_Bill_Time is added only under Cfg_Scan_BillNo = 1. The grid checks that
                    ' the column exists before reading it.
                    If Val(Cfg_Scan_BillNo) = 1 Then
                        Sql &= ",Bill_Time Out_Bill_Time"
                    End If

                    Sql &= " from Tran_Sales_Head with (nolock)"             ' Bill_No
                    Sql &= " inner join ("
                    Sql &= " Select Bill_Paym_Tran_No, Bill_Paym_Tran_Type, Bill_Paym_TenderType, Bill_Paym_Amount"
                    Sql &= " from Tran_Paym_Dtl with (nolock)"
                    ' Only payment rows with transaction type 15 and tender type 16 are joined. A
                    ' bill with several such rows appears once per row.
                    Sql &= " ) dtl on Bill_Paym_Tran_No = Bill_No and Bill_Paym_Tran_Type = 15 and Bill_Paym_TenderType = 16"

                    ' A customer code of 0, which Val also gives for text it cannot read as a
                    ' number, adds no customer clause, so bills of every customer are listed.
                    If Val(TxtCustCode.Text) = 0 Then
                        tmpwhr = " where "
                    Else
                        Sql &= " where Bill_cust_code = " & Val(TxtCustCode.Text)
                        tmpwhr = " and "
                    End If

                    ' With no customer clause, tmpwhr makes the company filter open the WHERE
                    ' clause itself.
                    Sql &= Get_MCL_Filt(tmpwhr, "bill_comp", Prop_Multiple_Company_Code, "", 0, False)

                Else
                    ' Without collection management, due receipts follow the same summed-balance
                    ' shape as the customer branch on the Due_ tables.
                    Sql = "select Head.Due_Tran_Type Out_Tran_Type, Head.Due_Date Out_Date, Head.Due_No Out_No,"
                    Sql &= " Head.Due_Ref_Date Out_Ref_Date, Head.Due_Ref_No + '/' + Ctr_Code Out_Ref_No, Head.Due_Ref_Amt Out_Ref_Amt, Dtl.Due_Ref_Amt Pending,"
                    Sql &= " Head.Due_Paym_Ref_Dt DueDate"
                    Sql &= ", 0 as Out_AccVouc_No"
                    Sql &= ", '' Vouch_Remarks"

                    If Val(Cfg_Scan_BillNo) = 1 Then
                        ' The ts column is exposed as Out_Bill_Time so the grid can show a time
                        ' beside the reference date.
                        Sql &= ",ts Out_Bill_Time"
                    End If

                    Sql &= " from Due_Customer head"
                    Sql &= " inner join ("
                    Sql &= " select Due_cust_code, Due_ref_type, Due_ref_no"
                    If ActionType = "" Then
                        Sql &= " , sum(Due_ref_amt) Due_ref_amt"
                    Else
                        ' The same exclusion as the customer branch: Due_ rows of this adjustment
                        ' count as 0 when ActionType is set.
                        Sql &= " , sum(case when (Due_Tran_Type = " & Prop_Voucher_Code & " and Due_tran_no = " & Val(TxtAdjustNo.Text) & ") then 0 else Due_ref_amt end) Due_ref_amt"
                    End If
                    Sql &= " from Due_Customer_dtl"
                    Sql &= " where Due_cust_code = " & Val(TxtCustCode.Text)
                    Sql &= " group by Due_cust_code, Due_ref_type, Due_ref_no"
                    If ActionType = "" Then
                        Sql &= " having sum(Due_ref_amt) <> 0"
                    Else
                        Sql &= " having sum(case when (Due_Tran_Type = " & Prop_Voucher_Code & " and Due_tran_no = " & Val(TxtAdjustNo.Text) & ") then 0 else Due_ref_amt end) <> 0"
                    End If
                    Sql &= " ) dtl on dtl.Due_ref_type = head.Due_tran_type and dtl.Due_ref_no = head.Due_no"
                    Sql &= " where head.Due_cust_code = " & Val(TxtCustCode.Text)
                    Sql &= " and head.due_book_type = " & Val(Prop_BookTypeCode)
                    Sql &= Get_MCL_Filt(" and ", "due_comp", Prop_Multiple_Company_Code, "", 0, False)

                End If

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_ChitReceipt Then

                ' Chit receipts always sum every detail row, whatever ActionType is, and filter on
                ' neither book type nor company.
                Sql = "select Head.chit_Tran_Type Out_Tran_Type, Head.chit_Date Out_Date, Head.chit_No Out_No,"
                Sql &= " Head.chit_Ref_Date Out_Ref_Date, Head.chit_Ref_No + '/' + Ctr_Code Out_Ref_No, Head.chit_Ref_Amt Out_Ref_Amt, Dtl.chit_Ref_Amt Pending,"
                Sql &= " Head.Chit_Paym_Ref_Dt DueDate"
                Sql &= ", 0 as Out_AccVouc_No"
                Sql &= ", '' Vouch_Remarks"
                Sql &= " from chit_Customer head"
                Sql &= " inner join ("
                Sql &= " select chit_cust_code, chit_ref_type, chit_ref_no, sum(chit_ref_amt) chit_ref_amt from chit_Customer_dtl"
                Sql &= " where chit_cust_code = " & Val(TxtCustCode.Text)
                Sql &= " group by chit_cust_code, chit_ref_type, chit_ref_no"
                Sql &= " having sum(chit_ref_amt) <> 0"
                Sql &= " ) dtl on dtl.chit_ref_type = head.chit_tran_type and dtl.chit_ref_no = head.chit_no"
                Sql &= " where head.chit_cust_code = " & Val(TxtCustCode.Text)

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then

                ' Out_Ref_No is not joined with Ctr_Code here. Out_App_No and RefName are returned
                ' only by this branch, and the grid reads them only for distributor payments.
                Sql = "select Head.Out_Tran_Type, Head.Out_Date, Head.Out_No,"
                Sql &= " Head.Out_Ref_Date, Head.Out_Ref_No, Head.Out_Ref_Amt Out_Ref_Amt, Dtl.Out_Ref_Amt Pending,"
                Sql &= " Head.Out_Paym_Ref_Dt DueDate"
                Sql &= ", Head.Out_AccVouc_No as Out_AccVouc_No"
                Sql &= ", isnull(Vouch_Remarks, '') as Vouch_Remarks, Isnull(Out_App_No,0) Out_App_No,Head.Out_Paym_Ref_NAme as RefName"
                Sql &= " from out_distributor head"
                Sql &= " left outer join ("
                ' A left join, so a head row with no matching voucher still appears with empty
                ' remarks via isnull. Several matching vouchers would repeat the head row.
                Sql &= " select Vouch_Ledger_Code, Vouch_Tran_Type, Vouch_Tran_No, Vouch_Remarks from Acc_Voucher with (nolock)"
                Sql &= " ) acc on Vouch_Tran_No = Out_No and Vouch_Tran_Type = Out_Tran_Type and Vouch_Ledger_Code = Out_Dist_Code"
                Sql &= " inner join ("
                Sql &= " select out_dist_code, out_ref_type, out_ref_no"
                If ActionType = "" Then
                    Sql &= " , sum(out_ref_amt) out_ref_amt"
                Else
                    Sql &= " , sum(case when (Out_Tran_Type = " & Prop_Voucher_Code & " and out_tran_no = " & Val(TxtAdjustNo.Text) & ") then 0 else out_ref_amt end) out_ref_amt"
                End If
                Sql &= " from out_distributor_dtl"
                Sql &= " where out_dist_code = " & Val(TxtCustCode.Text)
                Sql &= " group by out_dist_code, out_ref_type, out_ref_no"
                If ActionType = "" Then
                    Sql &= " having sum(out_ref_amt) <> 0"
                Else
                    Sql &= " having sum(case when (Out_Tran_Type = " & Prop_Voucher_Code & " and out_tran_no = " & Val(TxtAdjustNo.Text) & ") then 0 else out_ref_amt end) <> 0"
                End If
                Sql &= " ) dtl on dtl.out_ref_type = head.out_tran_type and dtl.out_ref_no = head.out_no"


                ' The approval row must match the distributor, transaction, reference date and the
                ' current summed balance. For example, an approval recorded for 5000 stops
                ' matching once the balance becomes 4000, and Out_App_No then reads 0.
                Sql &= " Left outer join ("
                Sql &= " select out_app_no, out_app_distcode,out_app_trantype,out_app_tranno,out_app_refno,out_app_refdate,out_app_refamt "
                Sql &= " From Tran_Out_Distributor_Approval) Approval"
                Sql &= " On Out_app_distcode=head.Out_dist_code and Head.Out_No=Out_app_tranno and Head.Out_Tran_Type=Out_app_trantype"
                Sql &= " And out_app_refdate=Head.Out_Ref_Date and out_app_refamt=Dtl.Out_Ref_Amt"


                ' Only when ActionType equals "VIEW", this extra inner join keeps just the
                ' references that this adjustment itself touched.
                If ActionType = "View".ToUpper Then
                    Sql &= " inner join ("
                    Sql &= " select out_ref_type, out_ref_no"
                    Sql &= " from out_distributor_dtl"
                    Sql &= " where out_dist_code = " & Val(TxtCustCode.Text)
                    Sql &= " and (Out_Tran_Type = " & Prop_Voucher_Code & " and out_tran_no = " & Val(TxtAdjustNo.Text) & ")"
                    Sql &= " ) vw on vw.out_ref_type = head.out_tran_type and vw.out_ref_no = head.out_no"
                End If
                Sql &= " where head.out_dist_code = " & Val(TxtCustCode.Text)
                Sql &= " and head.out_book_type = " & Val(Prop_BookTypeCode)
                Sql &= Get_MCL_Filt(" and ", "out_comp", Prop_Multiple_Company_Code, "", 0, False)

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment Then

                ' Agent payments mirror the distributor query, but without the approval join or
                ' RefName.
                Sql = "select Head.Out_Tran_Type, Head.Out_Date, Head.Out_No,"
                Sql &= " Head.Out_Ref_Date, Head.Out_Ref_No, Head.Out_Ref_Amt Out_Ref_Amt, Dtl.Out_Ref_Amt Pending,"
                Sql &= " Head.Out_Paym_Ref_Dt DueDate"
                Sql &= ", Head.Out_AccVouc_No as Out_AccVouc_No"
                Sql &= ", isnull(Vouch_Remarks, '') as Vouch_Remarks"
                Sql &= " from out_Agent head"
                Sql &= " left outer join ("
                Sql &= " select Vouch_Ledger_Code, Vouch_Tran_Type, Vouch_Tran_No, Vouch_Remarks from Acc_Voucher with (nolock)"
                Sql &= " ) acc on Vouch_Tran_No = Out_No and Vouch_Tran_Type = Out_Tran_Type and Vouch_Ledger_Code = Out_Agent_Code"
                Sql &= " inner join ("
                Sql &= " select out_Agent_code, out_ref_type, out_ref_no"
                If ActionType = "" Then
                    Sql &= " , sum(out_ref_amt) out_ref_amt"
                Else
                    Sql &= " , sum(case when (Out_Tran_Type = " & Prop_Voucher_Code & " and out_tran_no = " & Val(TxtAdjustNo.Text) & ") then 0 else out_ref_amt end) out_ref_amt"
                End If
                Sql &= " from out_Agent_dtl"
                Sql &= " where out_Agent_code = " & Val(TxtCustCode.Text)
                Sql &= " group by out_Agent_code, out_ref_type, out_ref_no"
                If ActionType = "" Then
                    Sql &= " having sum(out_ref_amt) <> 0"
                Else
                    Sql &= " having sum(case when (Out_Tran_Type = " & Prop_Voucher_Code & " and out_tran_no = " & Val(TxtAdjustNo.Text) & ") then 0 else out_ref_amt end) <> 0"
                End If
                Sql &= " ) dtl on dtl.out_ref_type = head.out_tran_type and dtl.out_ref_no = head.out_no"
                ' The same "VIEW" restriction as for distributors, applied to out_Agent_dtl.
                If ActionType = "View".ToUpper Then
                    Sql &= " inner join ("
                    Sql &= " select out_ref_type, out_ref_no"
                    Sql &= " from out_Agent_dtl"
                    Sql &= " where out_Agent_code = " & Val(TxtCustCode.Text)
                    Sql &= " and (Out_Tran_Type = " & Prop_Voucher_Code & " and out_tran_no = " & Val(TxtAdjustNo.Text) & ")"
                    Sql &= " ) vw on vw.out_ref_type = head.out_tran_type and vw.out_ref_no = head.out_no"
                End If
                ' The outer filter limits rows to the agent code in TxtCustCode and the book type
                ' in Prop_BookTypeCode.
                Sql &= " where head.out_Agent_code = " & Val(TxtCustCode.Text)
                Sql &= " and head.out_book_type = " & Val(Prop_BookTypeCode)
                Sql &= Get_MCL_Filt(" and ", "out_comp", Prop_Multiple_Company_Code, "", 0, False)
            End If

            ' Any earlier "Pending_Details" table is removed first, so the fill starts without a
            ' table of that name.
            Con.Remove_DataTable("Pending_Details", False)
            Con.Fill_DataSet(Sql, "Pending_Details", False)

            ' Under collection management the newest dates come first; otherwise the oldest come
            ' first. Both loops below follow this order.
            If Val(Cfg_Collection_Management) = 1 Then
                TmpDvPopulateBills = New DataView(Con_DataSet.Tables("Pending_Details"), "", "out_date desc", DataViewRowState.CurrentRows)     ' Descending Order
            Else
                TmpDvPopulateBills = New DataView(Con_DataSet.Tables("Pending_Details"), "", "out_date", DataViewRowState.CurrentRows)
            End If


            ' Totals and the pending box are cleared before filling, so a zero total leaves
            ' TxtPending empty.
            TmpPendingAmt = 0
            TxtPending.Text = String.Empty
            LblChqIssueAmt.Visible = False
            Dgv_Bank.Visible = False

            ' The refresh timer is stopped whenever refreshing is configured, and this method does
            ' not restart it.
            If Val(Cfg_Allow_Refresh_Pending_Bills) > 0 Then
                Timer_Refresh.Stop()
            End If

            With Bp_Out
                ' With no rows the grid, its row count and TxtAmtRecd keep their previous state.
                If TmpDvPopulateBills.Count > 0 Then
                    ' Offset of the first new grid row. It stays 0 unless rows are appended.
                    Dim Temp_TotalRowCount As Integer = 0

                    ' Append mode keeps existing rows. For example, a grid of 4 rows plus 3 new
                    ' ones grows to 7, and the new rows land at indexes 4 to 6 numbered 5 to 7.
                    If Val(Cfg_Collection_Management) = 1 And Val(Cfg_Allow_Multiple_Customers) = 1 And Val(TxtAdjust.Text) <> 0 Then
                        If .RowCount > 0 Then
                            Temp_TotalRowCount = .RowCount
                        End If
                        .RowCount = .RowCount + TmpDvPopulateBills.Count
                    Else
                        ' Otherwise the grid is resized to exactly the new row count. Rows beyond
                        ' it are removed, and reused rows are overwritten cell by cell below.
                        .RowCount = TmpDvPopulateBills.Count
                    End If


                    ' Negative balances are listed first, then the rest. For example, 2 negative
                    ' and 3 other rows fill grid rows 0-1 and then 2-4, with Sno 1 to 5.
                    If Val(Cfg_Show_Return_First) = 1 Then

                        Dim i As Integer, sno As Integer, TmpRow As Integer

                        ' First Display Available / Return Side
                        TmpDvPopulateBills.RowFilter = "Pending < 0"

                        ' The filtered view is indexed from 0, and each grid index is shifted by
                        ' Temp_TotalRowCount.
                        For i = 0 To TmpDvPopulateBills.Count - 1
                            ' Because TmpDayDiff is an Integer, each OLE Automation date value is
                            ' rounded as it is stored. A system date of 45010 against an Out_Date
                            ' of 45001 gives 9 days.
                            TmpDayDiff = Prop_SystemDate.ToOADate
                            TmpDayDiff = TmpDayDiff - CType(TmpDvPopulateBills.Item(i).Item("Out_Date"), Date).ToOADate

                            ' Colour is reset first because rows may be reused from an earlier
                            ' fill. The checks below then override it in order, and the last match
                            ' wins.
                            .Rows(i + Temp_TotalRowCount).DefaultCellStyle.ForeColor = Color.Black


                            ' Sno is set from the grid index, so numbering continues after
                            ' appended rows.
                            .Item("Sno", i + Temp_TotalRowCount).Value = (i + Temp_TotalRowCount) + 1

                            .Item("TranType", i + Temp_TotalRowCount).Value = Val(TmpDvPopulateBills.Item(i).Item("Out_Tran_Type"))
                            .Item("TranNo", i + Temp_TotalRowCount).Value = TmpDvPopulateBills.Item(i).Item("Out_No")
                            .Item("RefDate", i + Temp_TotalRowCount).Value = Format(TmpDvPopulateBills.Item(i).Item("Out_Ref_Date"), "dd/MM/yyyy")
                            ' When the time column exists, RefDate is rewritten as the date
                            ' followed by the time.
                            If Val(Cfg_Scan_BillNo) = 1 AndAlso TmpDvPopulateBills.Table.Columns.Contains("Out_Bill_Time") Then
                                .Item("RefDate", i + Temp_TotalRowCount).Value = Format(TmpDvPopulateBills.Item(i).Item("Out_Ref_Date"), "dd/MM/yyyy") & " " & Format(TmpDvPopulateBills.Item(i).Item("Out_Bill_Time"), "hh:mm")
                            End If


                            .Item("RefNo", i + Temp_TotalRowCount).Value = TmpDvPopulateBills.Item(i).Item("Out_Ref_No")
                            .Item("DueDate", i + Temp_TotalRowCount).Value = Format(TmpDvPopulateBills.Item(i).Item("DueDate"), "dd/MM/yyyy")
                            .Item("Days", i + Temp_TotalRowCount).Value = TmpDayDiff
                            ' Amounts are stored as text formatted with Format_AmtWithPaise, not
                            ' as numbers.
                            .Item("RefAmt", i + Temp_TotalRowCount).Value = Format(TmpDvPopulateBills.Item(i).Item("Out_Ref_Amt"), Format_AmtWithPaise)
                            .Item("Pending", i + Temp_TotalRowCount).Value = Format(TmpDvPopulateBills.Item(i).Item("Pending"), Format_AmtWithPaise)

                            If .Columns.Contains("VoucherRemarks") Then
                                .Item("VoucherRemarks", i + Temp_TotalRowCount).Value = TmpDvPopulateBills.Item(i).Item("Vouch_Remarks") & ""
                            End If

                            ' A negative Out_AccVouc_No locks the row, greys it, and keeps that
                            ' number in the Sno cell's Tag.
                            If Val((TmpDvPopulateBills.Item(i).Item("Out_AccVouc_No"))) < 0 Then
                                .Rows(i + Temp_TotalRowCount).ReadOnly = True
                                .Rows(i + Temp_TotalRowCount).DefaultCellStyle.ForeColor = Color.DarkGray
                                .Item("Sno", i + Temp_TotalRowCount).Tag = Val((TmpDvPopulateBills.Item(i).Item("Out_AccVouc_No")))
                            End If


                            ' Red for a negative balance overrides the grey, but a locked row
                            ' stays read-only.
                            If Val(TmpDvPopulateBills.Item(i).Item("Pending")) < 0 Then
                                .Rows(i + Temp_TotalRowCount).DefaultCellStyle.ForeColor = Color.Red
                            End If

                            ' Transaction type 63 is checked last in this loop, so its green wins
                            ' over red and grey.
                            If Val(TmpDvPopulateBills.Item(i).Item("Out_Tran_Type")) = 63 Then
                                .Rows(i + Temp_TotalRowCount).DefaultCellStyle.ForeColor = Color.Green
                            End If

                            If Val(Cfg_Collection_Management) = 1 And Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then


                            End If

                            ' Negative balances reduce the total.
                            TmpPendingAmt = Val(TmpPendingAmt) + Val(TmpDvPopulateBills.Item(i).Item("Pending"))
                        Next

                        ' TmpRow holds the number of negative rows, so the second pass starts
                        ' directly after them.
                        TmpRow = TmpDvPopulateBills.Count
                        ' Second Display Pending / outstanding Side
                        TmpDvPopulateBills.RowFilter = "Pending >= 0"


                        ' Second pass over the rows with a balance of zero or more, placed after
                        ' the negative block.
                        For sno = 0 To TmpDvPopulateBills.Count - 1
                            TmpDayDiff = Prop_SystemDate.ToOADate
                            TmpDayDiff = TmpDayDiff - CType(TmpDvPopulateBills.Item(sno).Item("Out_Date"), Date).ToOADate

                            .Rows(TmpRow + (sno + Temp_TotalRowCount)).DefaultCellStyle.ForeColor = Color.Black


                            ' The serial number runs on from the negative block plus any appended
                            ' rows.
                            .Item("Sno", TmpRow + (sno + Temp_TotalRowCount)).Value = TmpRow + (sno + Temp_TotalRowCount) + 1

                            .Item("TranType", TmpRow + (sno + Temp_TotalRowCount)).Value = Val(TmpDvPopulateBills.Item(sno).Item("Out_Tran_Type"))
                            .Item("TranNo", TmpRow + (sno + Temp_TotalRowCount)).Value = TmpDvPopulateBills.Item(sno).Item("Out_No")
                            .Item("RefDate", TmpRow + (sno + Temp_TotalRowCount)).Value = Format(TmpDvPopulateBills.Item(sno).Item("Out_Ref_Date"), "dd/MM/yyyy")
                            If Val(Cfg_Scan_BillNo) = 1 AndAlso TmpDvPopulateBills.Table.Columns.Contains("Out_Bill_Time") Then
                                .Item("RefDate", TmpRow + (sno + Temp_TotalRowCount)).Value = Format(TmpDvPopulateBills.Item(sno).Item("Out_Ref_Date"), "dd/MM/yyyy") & " " & Format(TmpDvPopulateBills.Item(sno).Item("Out_Bill_Time"), "hh:mm")
                            End If

                            .Item("RefNo", TmpRow + (sno + Temp_TotalRowCount)).Value = TmpDvPopulateBills.Item(sno).Item("Out_Ref_No")
                            .Item("DueDate", TmpRow + (sno + Temp_TotalRowCount)).Value = Format(TmpDvPopulateBills.Item(sno).Item("DueDate"), "dd/MM/yyyy")
                            .Item("Days", TmpRow + (sno + Temp_TotalRowCount)).Value = TmpDayDiff
                            .Item("RefAmt", TmpRow + (sno + Temp_TotalRowCount)).Value = Format(TmpDvPopulateBills.Item(sno).Item("Out_Ref_Amt"), Format_AmtWithPaise)
                            .Item("Pending", TmpRow + (sno + Temp_TotalRowCount)).Value = Format(TmpDvPopulateBills.Item(sno).Item("Pending"), Format_AmtWithPaise)

                            If .Columns.Contains("VoucherRemarks") Then
                                ' For distributors the voucher remarks are followed by " || " and
                                ' the trimmed reference name.
                                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                                    .Item("VoucherRemarks", TmpRow + (sno + Temp_TotalRowCount)).Value = TmpDvPopulateBills.Item(sno).Item("Vouch_Remarks") & " || " & Trim((TmpDvPopulateBills.Item(sno).Item("Refname")) & "")
                                Else
                                    .Item("VoucherRemarks", TmpRow + (sno + Temp_TotalRowCount)).Value = TmpDvPopulateBills.Item(sno).Item("Vouch_Remarks") & ""
                                End If
                            End If

                            If Val((TmpDvPopulateBills.Item(sno).Item("Out_AccVouc_No"))) < 0 Then
                                .Rows(TmpRow + (sno + Temp_TotalRowCount)).ReadOnly = True
                                .Rows(TmpRow + (sno + Temp_TotalRowCount)).DefaultCellStyle.ForeColor = Color.DarkGray
                                .Item("Sno", TmpRow + (sno + Temp_TotalRowCount)).Tag = Val((TmpDvPopulateBills.Item(sno).Item("Out_AccVouc_No")))
                            End If

                            ' With Cfg_Payment_Confirmation = 1, a distributor row whose approval
                            ' did not match (Out_App_No 0) is locked and greyed.
                            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment And Val(Cfg_Payment_Confirmation) = 1 Then
                                If Val(TmpDvPopulateBills.Item(sno).Item("Out_App_No")) = 0 Then
                                    .Rows(TmpRow + (sno + Temp_TotalRowCount)).ReadOnly = True
                                    .Rows(TmpRow + (sno + Temp_TotalRowCount)).DefaultCellStyle.ForeColor = Color.DarkGray
                                End If
                            End If

                            If Val(Cfg_Collection_Management) = 1 And Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then


                            End If

                            ' This second pass adds to the same total as the first.
                            TmpPendingAmt = Val(TmpPendingAmt) + Val(TmpDvPopulateBills.Item(sno).Item("Pending"))
                        Next

                    Else

                        ' Without the returns-first option, rows go in a single pass in the view's
                        ' sort order.
                        Dim p As Int32

                        For p = 0 To TmpDvPopulateBills.Count - 1
                            TmpDayDiff = Prop_SystemDate.ToOADate
                            TmpDayDiff = TmpDayDiff - CType(TmpDvPopulateBills.Item(p).Item("Out_Date"), Date).ToOADate

                            .Rows(p + Temp_TotalRowCount).DefaultCellStyle.ForeColor = Color.Black

                            .Item("Sno", p + Temp_TotalRowCount).Value = (p + Temp_TotalRowCount) + 1

                            .Item("TranType", p + Temp_TotalRowCount).Value = Val(TmpDvPopulateBills.Item(p).Item("Out_Tran_Type"))
                            .Item("TranNo", p + Temp_TotalRowCount).Value = TmpDvPopulateBills.Item(p).Item("Out_No")
                            .Item("RefDate", p + Temp_TotalRowCount).Value = Format(TmpDvPopulateBills.Item(p).Item("Out_Ref_Date"), "dd/MM/yyyy")
                            .Item("RefNo", p + Temp_TotalRowCount).Value = TmpDvPopulateBills.Item(p).Item("Out_Ref_No")
                            .Item("DueDate", p + Temp_TotalRowCount).Value = Format(TmpDvPopulateBills.Item(p).Item("DueDate"), "dd/MM/yyyy")
                            .Item("Days", p + Temp_TotalRowCount).Value = TmpDayDiff
                            .Item("RefAmt", p + Temp_TotalRowCount).Value = Format(TmpDvPopulateBills.Item(p).Item("Out_Ref_Amt"), Format_AmtWithPaise)
                            .Item("Pending", p + Temp_TotalRowCount).Value = Format(TmpDvPopulateBills.Item(p).Item("Pending"), Format_AmtWithPaise)

                            If .Columns.Contains("VoucherRemarks") Then
                                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment Then
                                    .Item("VoucherRemarks", p + Temp_TotalRowCount).Value = TmpDvPopulateBills.Item(p).Item("Vouch_Remarks") & " || " & Trim((TmpDvPopulateBills.Item(p).Item("Refname")) & "")
                                Else
                                    .Item("VoucherRemarks", p + Temp_TotalRowCount).Value = TmpDvPopulateBills.Item(p).Item("Vouch_Remarks") & ""
                                End If
                            End If

                            ' Locked rows keep their negative Out_AccVouc_No in the Sno Tag, as in
                            ' the other loops.
                            If Val((TmpDvPopulateBills.Item(p).Item("Out_AccVouc_No"))) < 0 Then
                                .Rows(p + Temp_TotalRowCount).ReadOnly = True
                                .Rows(p + Temp_TotalRowCount).DefaultCellStyle.ForeColor = Color.DarkGray
                                .Item("Sno", p + Temp_TotalRowCount).Tag = Val((TmpDvPopulateBills.Item(p).Item("Out_AccVouc_No")))
                            End If

                            ' The approval lock comes before the red check, so an unapproved
                            ' negative row shows red yet stays read-only.
                            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment And Val(Cfg_Payment_Confirmation) = 1 Then
                                If Val(TmpDvPopulateBills.Item(p).Item("Out_App_No")) = 0 Then
                                    .Rows(p + Temp_TotalRowCount).ReadOnly = True
                                    .Rows(p + Temp_TotalRowCount).DefaultCellStyle.ForeColor = Color.DarkGray
                                End If
                            End If

                            ' Red overrides any grey set above in this loop.
                            If Val(TmpDvPopulateBills.Item(p).Item("Pending")) < 0 Then
                                .Rows(p + Temp_TotalRowCount).DefaultCellStyle.ForeColor = Color.Red
                            End If

                            If Val(Cfg_Collection_Management) = 1 And Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt Then


                            End If

                            ' Every row adds to the total, whatever its colour or lock.
                            TmpPendingAmt = Val(TmpPendingAmt) + Val(TmpDvPopulateBills.Item(p).Item("Pending"))
                        Next
                    End If

                    ' For collection-management due receipts the Select cell is not visited first;
                    ' in every case the method ends with no current cell.
                    If (Val(Cfg_Collection_Management) = 1 And Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt) = True Then


                    Else
                        ' Row 0 is used even when new rows were appended after existing ones.
                        .CurrentCell = .Item("Select", 0)
                    End If
                    .CurrentCell = Nothing
                End If

                ' A zero total leaves TxtPending empty and TxtAmtRecd.MaimumValue unchanged. Rows
                ' of 1500 and -200 give 1300 for both.
                If Val(TmpPendingAmt) <> 0 Then
                    TxtPending.Text = Format(TmpPendingAmt, "#,##,##,###.00")
                    TxtAmtRecd.MaimumValue = TmpPendingAmt
                End If
            End With
        Catch ex As Exception
            ' Errors are reported with the form and method name. Exit Sub still runs the Finally
            ' block.
            ShowErrorMsg(Me.Name, "Fill_Outstanding", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            ' On both the normal and error paths the view is disposed and the table removed,
            ' because the grid holds its own copies of the values.
            TmpDvPopulateBills.Dispose()
            Con.Remove_DataTable("Pending_Details", False)
        End Try
    End Sub

#End Region
End Class
