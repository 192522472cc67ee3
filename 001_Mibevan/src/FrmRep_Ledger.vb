' Builds one of nine account reports from voucher rows and lays it out in the Bp_OutSum grid, with
' debit, credit, opening and closing figures in the text boxes below it. Fill_AccVoucher picks a
' SQL query by Prop_Tran_Type, loads it into the AccVoucher_Details table through Con, wraps it in
' the Bp_Led_Dv view and copies each row into the grid while keeping a running balance. The report
' type, Prop_BookTypeCode and Prop_Multiple_Company_Code filter every query, and the date pickers,
' ledger and group code boxes and cheque check boxes feed it, so all of them must be set before
' the call. Amounts follow one sign rule throughout: a negative Vouch_Amt is a debit and a zero or
' positive one a credit. Option Strict Off is relied on for the late-bound arithmetic and
' formatting on grid cells and DataRowView values.
Option Strict Off
Option Explicit On

Partial Public Class FrmRep_Ledger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in a fixed order: build the query for the report type, load it, read an opening
    ''' balance where the report has one, fill the grid row by row, then write the totals and the
    ''' closing rows of the report type (trial balance difference, profit and loss stock, gross and
    ''' net rows, balance sheet difference). Any exception goes to ShowErrorMsg, and the Finally
    ''' block drops the loaded AccVoucher_Details table on every exit, including the early Exit Sub
    ''' paths.
    ''' </summary>
    Private Sub Fill_AccVoucher()
        'Purpose    : Load the Ledger Vouchers
        'Arguments  : None
        'Return     : None
        Dim Total_Debit As Double
        Dim Total_Credit As Double
        Dim Total_Open As Double
        Dim Ledger_Bal As Double
        Dim Report_SqlQry As String
        ' Ends up holding the BRS sum of cheques not cleared by the end date, which is taken off
        ' the book closing balance.
        Dim Total_ChqReturns_Amt As Double
        Dim Total_Income_Debit As Double
        Dim Total_Income_Credit As Double
        ' Index of the first row added below the ledger rows in the profit and loss layout; rows
        ' Pl_Row to Pl_Row + 4 hold the stock, gross, total and net rows.
        Dim Pl_Row As Integer
        ' Used only by the profit and loss report, to hold the ledger -9 and -8 rows read again
        ' from Report_SqlQry.
        Dim Bp_Total_Dv As New DataView

        Try

            ' The three statement reports share one query that returns one summary row per
            ' top-level ledger or group. Every row gets fixed filler values (voucher 0, date
            ' 1900/01/01, empty texts, zero ids) so its columns match the detail queries and the
            ' grid loop can read the rows of any report type the same way.
            If Prop_Tran_Type = Bp_Leder_Report.LedRep_Balance_Sheet Or Prop_Tran_Type = Bp_Leder_Report.LedRep_Trial_Balance Or Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss Then

                Sql = "select 0 as Vouch_No, '1900/01/01' as Vouch_Date, Ledger_Code as Vouch_Ledger_Code, Ledger_Name, Ledger_Type, Ledger_Division"
                ' The net sum picks the column: a group summing to -2,500 goes to Debit_Amt as
                ' -2,500 with Credit_Amt 0, while one summing to 0 or more lands in Credit_Amt
                ' with Debit_Amt 0.
                Sql += ", case when sum(Vouch_Amt) < 0 then sum(Vouch_Amt) else 0 end as Debit_Amt"
                Sql += ", case when sum(Vouch_Amt) >= 0 then sum(Vouch_Amt) else 0 end as Credit_Amt"
                Sql += ", '' as Vouch_Remarks"
                Sql += ", '1900/01/01' as Vouch_Chq_Date, '' as Vouch_Chq_No"
                Sql += ", 0 as Vouch_Tran_No"
                Sql += ", 0 as Tran_Ref_Tran_Id, 0 as Tran_Ref_Screen_Code, '' as Tran_Ref_Desc"
                Sql += " from mast_acc_ledger m"
                Sql += " inner join ("
                Sql += " select Ledger_Parent, ledger_parent_code, ledger_parent_name"
                ' A ledger whose Ledger_Division is 1 counts every voucher up to the end date,
                ' since the where clause already caps the date; any other ledger counts only
                ' vouchers between the start and end dates. So an entry dated before the start
                ' date moves a division 1 balance but not the others.
                Sql += ", sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) as vouch_amt"
                Sql += " from acc_voucher with (nolock)"
                Sql += " inner join mast_acc_ledger on ledger_code = vouch_ledger_code"
                ' The inner join on Vouch_Tran_Type drops vouchers whose transaction type has no
                ' tran_ref_master row, and brings in Tran_Ref_Book_Type for the book filter.
                Sql += " inner join (Select Tran_Ref_Tran_Id, Tran_ref_Book_Type from tran_ref_master with (nolock)) MS on Tran_Ref_Tran_Id = Vouch_Tran_Type"
                Sql += " where Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "'"
                ' The book filter is added only for a non-zero Prop_BookTypeCode, and Get_MCL_Filt
                ' appends the company condition on Vouch_Comp; every query in this method carries
                ' both.
                If Prop_BookTypeCode <> 0 Then Sql += " and Tran_Ref_Book_Type = " & Prop_BookTypeCode
                Sql += Get_MCL_Filt(" and ", "Vouch_Comp", Me.Prop_Multiple_Company_Code, "", 0, False)
                Sql += " group by Ledger_Parent, ledger_parent_code, ledger_parent_name"
                ' Top-level groups are matched to the sub-totals through the dotted Ledger_Parent
                ' path: group m with code 12 takes every sub-total whose path starts with m's own
                ' path followed by '12.'. The derived table is grouped per parent path, so several
                ' branches under one top-level group add together in the outer sum.
                Sql += " ) d on d.ledger_parent like m.ledger_parent + convert(varchar(10),m.ledger_code) + '.%'"
                ' Only rows at the top of the tree with a non-zero code are summed, and groups
                ' whose total comes to exactly zero are dropped by the having clause.
                Sql += " where m.ledger_parent_code = 0 and m.ledger_code <> 0"
                ' The balance sheet keeps division 1 only, profit and loss keeps the six listed
                ' ledger codes, and the trial balance keeps every top-level group.
                If Prop_Tran_Type = Bp_Leder_Report.LedRep_Balance_Sheet Then
                    Sql += " and Ledger_Division = 1"
                ElseIf Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss Then
                    Sql += " and M.Ledger_code in (-15,-14,-5,-6,-9,-8)"
                End If
                Sql += " group by Ledger_Code, ledger_name, Ledger_Type, Ledger_Division"
                Sql += " having sum(Vouch_Amt) <> 0"
                ' The second half adds ledgers that sit directly at the top (ledger_parent_code =
                ' 0) and carry vouchers of their own, with the same date rule and filters as the
                ' first half, so their amounts reach the statement as rows of their own.
                Sql += " union all "
                Sql += " select 0 as Vouch_No, '1900/01/01' as Vouch_Date, Ledger_Code as Vouch_Ledger_Code, Ledger_Name, Ledger_Type, Ledger_Division"
                ' The date rule is repeated inline in both the sign test and the value of each
                ' column, and again in the having clause, so a change to it has to be made in
                ' every copy in this method.
                Sql += ", case when sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) < 0 then sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) else 0 end as Debit_Amt"
                Sql += ", case when sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) >= 0 then sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) else 0 end as Credit_Amt"
                Sql += ", '' as Vouch_Remarks"
                Sql += ", '1900/01/01' as Vouch_Chq_Date, '' as Vouch_Chq_No"
                Sql += ", 0 as Vouch_Tran_No"
                Sql += ", 0 as Tran_Ref_Tran_Id, 0 as Tran_Ref_Screen_Code, '' as Tran_Ref_Desc"
                Sql += " from acc_voucher with (nolock)"
                Sql += " inner join mast_acc_ledger on ledger_code = vouch_ledger_code"
                Sql += " inner join (Select Tran_Ref_Tran_Id, Tran_ref_Book_Type from tran_ref_master with (nolock)) MS on Tran_Ref_Tran_Id = Vouch_Tran_Type"
                Sql += " where ledger_parent_code = 0"
                Sql += " and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "'"
                If Prop_Tran_Type = Bp_Leder_Report.LedRep_Balance_Sheet Then
                    Sql += " and Ledger_Division = 1"
                ElseIf Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss Then
                    Sql += " and Ledger_code in (-15,-14,-5,-6,-9,-8)"
                End If
                If Prop_BookTypeCode <> 0 Then Sql += " and Tran_Ref_Book_Type = " & Prop_BookTypeCode
                Sql += Get_MCL_Filt(" and ", "Vouch_Comp", Me.Prop_Multiple_Company_Code, "", 0, False)
                Sql += " group by Ledger_Code, ledger_name, Ledger_Type, Ledger_Division"
                Sql += " having sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) <> 0"
                ' The order by applies to the whole union; the grid view later sorts by Vouch_Date
                ' and Vouch_No, which hold the same filler on every statement row.
                Sql += " order by m.ledger_code "

                ' The statement query is kept so that the profit and loss block can run it again
                ' into AccVoucher_PlIncomes after AccVoucher_Details has been read.
                Report_SqlQry = Sql

            ElseIf Prop_Tran_Type = Bp_Leder_Report.LedRep_Group_Summary Then

                ' For the group in TxtGroupCode, the first half lists each ledger directly under
                ' it with its net amount, using the same division 1 date rule as the statements.
                ' Val turns an empty or non-numeric box into 0, which selects the ledgers whose
                ' ledger_parent_code is 0.
                Sql = "select 0 as Vouch_No, '1900/01/01' as Vouch_Date, Vouch_Ledger_Code, Ledger_Name"
                Sql += ", case when sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) < 0 then sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) else 0 end as Debit_Amt"
                Sql += ", case when sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) >= 0 then sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) else 0 end as Credit_Amt"
                Sql += ", '' as Vouch_Remarks"
                Sql += ", '1900/01/01' as Vouch_Chq_Date, '' as Vouch_Chq_No"
                Sql += ", 0 as Vouch_Tran_No"
                Sql += ", 0 as Tran_Ref_Tran_Id, 0 as Tran_Ref_Screen_Code, '' as Tran_Ref_Desc"
                Sql += " from Acc_Voucher with (nolock)"
                Sql += " inner join ("
                Sql += " select Ledger_Parent, ledger_parent_code, Ledger_Division, Ledger_Code, Ledger_Name from Mast_Acc_Ledger"
                Sql += " ) "
                Sql += " Mast on Ledger_Code = Vouch_Ledger_Code"
                Sql += " inner join (Select Tran_Ref_Tran_Id, Tran_ref_Book_Type from tran_ref_master with (nolock)) MS on Tran_Ref_Tran_Id = Vouch_Tran_Type"
                Sql += " where Vouch_Date <= '" & DtpEndDt.Value.ToString("yyyy/MM/dd") & "'"
                Sql += " and ledger_parent_code = " & Val(TxtGroupCode.Text)
                If Prop_BookTypeCode <> 0 Then Sql += " and Tran_Ref_Book_Type = " & Prop_BookTypeCode
                Sql += Get_MCL_Filt(" and ", "Vouch_Comp", Me.Prop_Multiple_Company_Code, "", 0, False)
                Sql += " group by Vouch_Ledger_Code, Ledger_Name"
                Sql += " having sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) <> 0"

                ' The second half lists each sub-group under the group with the sum of the ledgers
                ' beneath it. The inner query nets each ledger whose path contains '.code.'
                ' separately, and the outer query adds those per-ledger debits and credits into
                ' the sub-group whose own path plus code starts the ledger's path. A sub-group
                ' with ledgers netting -300 and +200 shows debit 300 and credit 200, not a single
                ' net 100.
                Sql += " union all "
                Sql += " select 0 as Vouch_No, '1900/01/01' as Vouch_Date, M.Ledger_Code, M.Ledger_Name"
                Sql += ", case when sum(Debit_Amt) < 0 then sum(Debit_Amt) else 0 end as Debit_Amt"
                Sql += ", case when sum(Credit_Amt) >= 0 then sum(Credit_Amt) else 0 end as Credit_Amt"
                Sql += ", '' as Vouch_Remarks"
                Sql += ", '1900/01/01' as Vouch_Chq_Date, '' as Vouch_Chq_No"
                Sql += ", 0 as Vouch_Tran_No"
                Sql += ", 0 as Tran_Ref_Tran_Id, 0 as Tran_Ref_Screen_Code, '' as Tran_Ref_Desc"
                Sql += " from Mast_Acc_Ledger M"
                Sql += " inner join ("
                Sql += " select ledger_parent, Vouch_Ledger_Code, Ledger_Name"
                Sql += ", case when sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) < 0 then sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) else 0 end as Debit_Amt"
                Sql += ", case when sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) >= 0 then sum(case when Ledger_Division = 1 then Vouch_Amt else case when Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' then vouch_amt else 0 end end) else 0 end as Credit_Amt"
                Sql += " from Acc_Voucher with (nolock)"
                Sql += " inner join ("
                Sql += " select Ledger_Parent, Ledger_Code, Ledger_Division, Ledger_Name from Mast_Acc_Ledger"
                Sql += " ) "
                Sql += " Mast on Ledger_Code = Vouch_Ledger_Code"
                Sql += " inner join (Select Tran_Ref_Tran_Id, Tran_ref_Book_Type from tran_ref_master with (nolock)) MS on Tran_Ref_Tran_Id = Vouch_Tran_Type"
                Sql += " where Vouch_Date <= '" & DtpEndDt.Value.ToString("yyyy/MM/dd") & "'"
                Sql += " and Ledger_Parent like '%." & Val(TxtGroupCode.Text) & ".%'"
                If Prop_BookTypeCode <> 0 Then Sql += " and Tran_Ref_Book_Type = " & Prop_BookTypeCode
                Sql += Get_MCL_Filt(" and ", "Vouch_Comp", Me.Prop_Multiple_Company_Code, "", 0, False)
                Sql += " group by ledger_parent, Vouch_Ledger_Code, Ledger_Name"
                Sql += " ) d on d.ledger_parent like m.ledger_parent + convert(varchar(10),m.ledger_code) + '.%'"
                Sql += " where M.ledger_parent_code = " & Val(TxtGroupCode.Text)
                Sql += " group by M.Ledger_Code, M.Ledger_Name"
                ' A sub-group is kept when either side is non-zero, so one with equal debits and
                ' credits still shows.
                Sql += " having sum(Debit_Amt) <> 0 Or sum(Credit_Amt) <> 0"

            ElseIf Prop_Tran_Type = Bp_Leder_Report.LedRep_Monthly_Summary Then

                ' Monthly summary for the ledger in TxtLedgerCode: vouchers between the dates are
                ' grouped by calendar year and month, with debits and credits summed separately
                ' rather than netted. max(Vouch_Date) gives each group a real date inside that
                ' month, which the grid loop turns into the month name shown in the ledger name
                ' column.
                Sql = "select 0 as Vouch_No, max(Vouch_Date) as Vouch_Date, Vouch_Ledger_Code, Ledger_Name"
                Sql += ", Sum(case when Vouch_Amt < 0 then Vouch_Amt else 0 end) as Debit_Amt"
                Sql += ", Sum(case when Vouch_Amt >= 0 then Vouch_Amt else 0 end) as Credit_Amt"
                Sql += ", '' as Vouch_Remarks"
                Sql += ", '1900/01/01' as Vouch_Chq_Date, '' as Vouch_Chq_No"
                Sql += ", 0 as Vouch_Tran_No"
                Sql += ", 0 as Tran_Ref_Tran_Id, 0 as Tran_Ref_Screen_Code, '' as Tran_Ref_Desc"
                Sql += " from Acc_Voucher with (nolock)"
                Sql += " inner join ("
                Sql += " select Ledger_Parent, Ledger_Code, Ledger_Name from Mast_Acc_Ledger"
                Sql += " ) "
                Sql += " Mast on Ledger_Code = Vouch_Ledger_Code"
                Sql += " inner join (Select Tran_Ref_Tran_Id, Tran_ref_Book_Type from tran_ref_master with (nolock)) MS on Tran_Ref_Tran_Id = Vouch_Tran_Type"
                Sql += " where Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "'"
                Sql += " and Vouch_Ledger_Code = " & Val(TxtLedgerCode.Text)
                If Prop_BookTypeCode <> 0 Then Sql += " and Tran_Ref_Book_Type = " & Prop_BookTypeCode
                Sql += Get_MCL_Filt(" and ", "Vouch_Comp", Me.Prop_Multiple_Company_Code, "", 0, False)
                Sql += " group by year(Vouch_Date), month(Vouch_Date), Vouch_Ledger_Code, Ledger_Name"

            ElseIf Prop_Tran_Type = Bp_Leder_Report.LedRep_Daily_Summary Then

                ' One row per voucher date for the ledger in TxtLedgerCode, with debits and
                ' credits summed apart; the grid shows the date itself in the ledger name column.
                Sql = "select 0 as Vouch_No, Vouch_Date, Vouch_Ledger_Code, Ledger_Name"
                Sql += ", Sum(case when Vouch_Amt < 0 then Vouch_Amt else 0 end) as Debit_Amt"
                Sql += ", Sum(case when Vouch_Amt >= 0 then Vouch_Amt else 0 end) as Credit_Amt"
                Sql += ", '' as Vouch_Remarks"
                Sql += ", '1900/01/01' as Vouch_Chq_Date, '' as Vouch_Chq_No"
                Sql += ", 0 as Vouch_Tran_No"
                Sql += ", 0 as Tran_Ref_Tran_Id, 0 as Tran_Ref_Screen_Code, '' as Tran_Ref_Desc"
                Sql += " from Acc_Voucher with (nolock)"
                Sql += " inner join ("
                Sql += " select Ledger_Parent, Ledger_Code, Ledger_Name from Mast_Acc_Ledger"
                Sql += " ) "
                Sql += " Mast on Ledger_Code = Vouch_Ledger_Code"
                Sql += " inner join (Select Tran_Ref_Tran_Id, Tran_ref_Book_Type from tran_ref_master with (nolock)) MS on Tran_Ref_Tran_Id = Vouch_Tran_Type"
                Sql += " where Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "'"
                Sql += " and Vouch_Ledger_Code = " & Val(TxtLedgerCode.Text)
                If Prop_BookTypeCode <> 0 Then Sql += " and Tran_Ref_Book_Type = " & Prop_BookTypeCode
                Sql += Get_MCL_Filt(" and ", "Vouch_Comp", Me.Prop_Multiple_Company_Code, "", 0, False)
                Sql += " group by Vouch_Date, Vouch_Ledger_Code, Ledger_Name"

            ElseIf Prop_Tran_Type = Bp_Leder_Report.LedRep_BRS Then

                ' Bank reconciliation lists each voucher of the ledger in TxtLedgerCode with its
                ' cheque book data. The date column follows the check boxes: with
                ' ChkBankStatement, the cheque clear date, or the voucher date when there is none;
                ' with ChkUnClearedChq, the cheque date; otherwise the voucher date.
                ' ChkBankStatement is tested first, so it wins when both are ticked.
                Sql = "select Vouch_No"
                If ChkBankStatement.Checked = True Then
                    Sql += ", isnull(Chq_Clear_Date, Vouch_Date) as Vouch_Date"
                ElseIf ChkUnClearedChq.Checked = True Then
                    Sql += ", Vouch_Chq_Date as Vouch_Date"
                Else
                    Sql += ", Vouch_Date"
                End If
                ' Chq_Status and Chq_Clear_Date pass through isnull so vouchers with no cheque row
                ' still give values the grid loop can read.
                Sql += ", isnull(Chq_Status, 0) as Chq_Status"
                Sql += ", Vouch_Ledger_Code, Ledger_Name"
                Sql += ", case when Vouch_Amt < 0 then Vouch_Amt else 0 end Debit_Amt"
                Sql += ", case when Vouch_Amt >= 0 then Vouch_Amt else 0 end Credit_Amt"
                Sql += ", Vouch_Remarks"
                Sql += ", Vouch_Chq_Date, Vouch_Chq_No, isnull(Chq_Clear_Date, '') as Chq_Clear_Date, Chq_Book_No"
                Sql += ", Vouch_Tran_No"
                Sql += ", Tran_Ref_Tran_Id, Tran_Ref_Screen_Code, Tran_Ref_Desc"
                Sql += " from Acc_Voucher with (nolock)"
                Sql += " inner join ("
                Sql += " select Tran_Ref_Tran_Id, Tran_Ref_Screen_Code, Tran_Ref_Desc, Tran_ref_Book_Type from Tran_Ref_Master"
                Sql += " ) TranVouch on Tran_Ref_Tran_Id = Vouch_Tran_Type"
                ' The left join keeps vouchers with no cheque book row. A cheque row must match
                ' both the voucher number and the cheque number and belong to the same ledger.
                Sql += " left outer join ("
                Sql += " Select Chq_vouch_No, Chq_Book_No, Chq_No, Chq_Clear_Date, Chq_Status from Tran_ChqBook_Dtl with (nolock)"
                Sql += " where Chq_Ledger = " & Val(TxtLedgerCode.Text)
                Sql += " ) Chq on Chq_vouch_No = Vouch_No and Chq_No = Vouch_Chq_No"
                Sql += " inner join ("
                Sql += " select Ledger_Code, Ledger_Name from Mast_Acc_Ledger"
                Sql += " ) "
                ' The name comes from Vouch_Opp_Ledger_Code, so each row shows the account on the
                ' other side of the entry rather than the bank ledger itself.
                Sql += " Mast on Ledger_Code = Vouch_Opp_Ledger_Code"
                If ChkBankStatement.Checked = True Then
                    Sql += " where isnull(Chq_Clear_Date, Vouch_Date) >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and isnull(Chq_Clear_Date, Vouch_Date) <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "'"
                ElseIf ChkUnClearedChq.Checked = True Then
                    ' The uncleared list ignores the start date: any voucher up to the end date
                    ' that has a cheque row but no clear date (isnull gives year 1900) is listed.
                    Sql += " where Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "' and year(isnull(Chq_Clear_Date, '1900/01/01')) = 1900"
                    Sql += " and isnull(Chq_Vouch_No,'')<>''"
                Else
                    Sql += " where Vouch_Date >= '" & Sql_Date_Text(DtpStartDt.Value.Date) & "' and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "'"
                End If
                Sql += " and Vouch_Ledger_Code = " & Val(TxtLedgerCode.Text)
                ' Rows whose cheque status is 3 are left out in every BRS variant; vouchers
                ' without a cheque row count as status 0 through isnull and stay.
                Sql += " and isnull(Chq_Status, 0) <> 3 "
                If Prop_BookTypeCode <> 0 Then Sql += " and Tran_Ref_Book_Type = " & Prop_BookTypeCode
                Sql += Get_MCL_Filt(" and ", "Vouch_Comp", Me.Prop_Multiple_Company_Code, "", 0, False)
            Else
                ' Ledger and day book list single vouchers between the dates. Day book covers
                ' every ledger but keeps only rows with Vouch_DefaultEntry = 0 and names the
                ' voucher's own ledger; the ledger report takes only the vouchers of TxtLedgerCode
                ' and names the opposite ledger. This branch also serves any type value not
                ' matched above.
                Sql = "select Vouch_No, Vouch_Date, Vouch_Ledger_Code, Ledger_Name"
                Sql += ", case when Vouch_Amt < 0 then Vouch_Amt else 0 end Debit_Amt"
                Sql += ", case when Vouch_Amt >= 0 then Vouch_Amt else 0 end Credit_Amt"
                Sql += ", Vouch_Remarks"
                Sql += ", Vouch_Chq_Date, Vouch_Chq_No"
                Sql += ", Vouch_Tran_No"
                Sql += ", Tran_Ref_Tran_Id, Tran_Ref_Screen_Code, Tran_Ref_Desc"
                Sql += " from Acc_Voucher with (nolock)"
                Sql += " inner join ("
                Sql += " select Tran_Ref_Tran_Id, Tran_Ref_Screen_Code, Tran_Ref_Desc, Tran_ref_Book_Type from Tran_Ref_Master"
                Sql += " ) TranVouch on Tran_Ref_Tran_Id = Vouch_Tran_Type"
                Sql += " inner join ("
                Sql += " select Ledger_Code, Ledger_Name from Mast_Acc_Ledger"
                Sql += " ) "
                If Prop_Tran_Type = Bp_Leder_Report.LedRep_DayBook Then
                    Sql += " Mast on Ledger_Code = Vouch_Ledger_Code"
                Else
                    Sql += " Mast on Ledger_Code = Vouch_Opp_Ledger_Code"
                End If

                ' These dates are written as yyyyMMdd with the invariant culture, so the text does
                ' not depend on the culture settings of the machine.
                Sql += " where Vouch_Date >= '" & DtpStartDt.Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "' and Vouch_Date <= '" & DtpEndDt.Value.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
                If Prop_Tran_Type = Bp_Leder_Report.LedRep_DayBook Then
                    Sql += " and Vouch_DefaultEntry = 0"
                Else
                    Sql += " and Vouch_Ledger_Code = " & Val(TxtLedgerCode.Text)
                End If

                If Prop_BookTypeCode <> 0 Then Sql += " and Tran_Ref_Book_Type = " & Prop_BookTypeCode
                Sql += Get_MCL_Filt(" and ", "Vouch_Comp", Me.Prop_Multiple_Company_Code, "", 0, False)

            End If
            ' The table is removed before filling so rows from an earlier run are not mixed in,
            ' and the view is sorted by Vouch_Date then Vouch_No.
            Con.Remove_DataTable("AccVoucher_Details", False)
            Con.Fill_DataSet(Sql, "AccVoucher_Details", False)
            ' For profit and loss, ledgers -9 and -8 are kept out of the main view; they are
            ' listed later below the gross result from a second load of the same query.
            If Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss = True Then
                Bp_Led_Dv = New DataView(Con_DataSet.Tables("AccVoucher_Details"), "Vouch_Ledger_Code not in (-9,-8)", "Vouch_Date,Vouch_No", DataViewRowState.CurrentRows)
            Else
                Bp_Led_Dv = New DataView(Con_DataSet.Tables("AccVoucher_Details"), "", "Vouch_Date,Vouch_No", DataViewRowState.CurrentRows)
            End If

            Dim I As Integer
            ' Totals start at zero on each run. Total_Debit and Total_Credit add absolute values,
            ' while Ledger_Bal keeps the signed running balance.
            Total_Debit = 0
            Total_Credit = 0

            Ledger_Bal = 0
            Total_Open = 0
            Total_ChqReturns_Amt = 0
            Total_Income_Debit = 0
            Total_Income_Credit = 0

            ' The total boxes are cleared and the opening and closing controls hidden; they are
            ' shown again below only when an opening balance is read.
            TxtDebitAmt.Text = String.Empty
            TxtCreditAmt.Text = String.Empty
            LblOpenAmt.Visible = False
            LblCloseAmt.Visible = False
            LblTotal.Font = New Font("Verdana", 9.75!, FontStyle.Regular)
            TxtOpenAmt.Visible = False
            TxtCloseAmt.Visible = False
            If Prop_Tran_Type = Bp_Leder_Report.LedRep_Balance_Sheet Or Prop_Tran_Type = Bp_Leder_Report.LedRep_Trial_Balance Or Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss Then
                TxtDebitAmt.Visible = True
                TxtCreditAmt.Visible = True
            Else
                ' Day book and the uncleared cheque list have no opening balance, so they jump to
                ' Skip and Total_Open stays 0.
                If Prop_Tran_Type = Bp_Leder_Report.LedRep_DayBook Then GoTo Skip
                If Prop_Tran_Type = Bp_Leder_Report.LedRep_BRS And ChkUnClearedChq.Checked = True Then GoTo Skip
                ' An opening balance is read only when Ledger_Division is 1: the signed sum of the
                ' ledger's vouchers dated before the start date, under the same book and company
                ' filters. For the bank statement view the test uses the clear date, falling back
                ' to the voucher date, and drops rows whose resulting date is in 1900.
                If Ledger_Division = 1 Then
                    Sql = "Select sum(vouch_amt) as vouch_amt from Acc_Voucher"
                    Sql += " inner join (Select Tran_Ref_Tran_Id, Tran_ref_Book_Type from tran_ref_master with (nolock)) MS on Tran_Ref_Tran_Id = Vouch_Tran_Type"
                    If Prop_Tran_Type = Bp_Leder_Report.LedRep_BRS Then
                        Sql += " left outer join ("
                        Sql += " Select Chq_vouch_No, Chq_Book_No, Chq_No, Chq_Clear_Date, Chq_Status from Tran_ChqBook_Dtl with (nolock)"
                        Sql += " where Chq_Ledger = " & Val(TxtLedgerCode.Text)
                        ' The status test sits in the join condition, so a cheque with status 3
                        ' only loses its cheque columns; its voucher amount still counts in the
                        ' sum.
                        Sql += " ) Chq on Chq_vouch_No = Vouch_No and Chq_No = Vouch_Chq_No and Chq_status<>" & 3 & ""
                    End If
                    Sql += " where vouch_ledger_code = " & Val(TxtLedgerCode.Text)
                    If Prop_Tran_Type = Bp_Leder_Report.LedRep_BRS Then
                        If ChkBankStatement.Checked = True Then
                            Sql += " and isnull(Chq_Clear_Date, Vouch_Date) < '" & Sql_Date_Text(DtpStartDt.Value.Date) & "'"
                            Sql += " and year(isnull(Chq_Clear_Date,Vouch_Date)) <> 1900"
                        Else
                            Sql += " and Vouch_Date < '" & Sql_Date_Text(DtpStartDt.Value.Date) & "'"
                        End If
                    Else
                        Sql += " and Vouch_Date < '" & Sql_Date_Text(DtpStartDt.Value.Date) & "'"
                    End If
                    If Prop_BookTypeCode <> 0 Then Sql += " and Tran_Ref_Book_Type = " & Prop_BookTypeCode
                    Sql += Get_MCL_Filt(" and ", "Vouch_Comp", Me.Prop_Multiple_Company_Code, "", 0, False)
                    ' Appending an empty string and applying Val turns a null or empty sum into 0
                    ' and a numeric text into its value.
                    Total_Open = Val(Con.GetValue(Sql) & "")
                    LblOpenAmt.Visible = True
                    LblCloseAmt.Visible = True
                    LblTotal.Font = New Font("Verdana", 8, FontStyle.Regular)
                    TxtOpenAmt.Visible = True
                    TxtCloseAmt.Visible = True
                End If
Skip:
            End If

            With Bp_OutSum
                ' The grid is cleared and sized to the view, so each view row has a grid row with
                ' the same index.
                .Clear_Rows(-1, "")
                .RowCount = 0
                .RowCount = Bp_Led_Dv.Count
                If Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss Then
                    ' Stock figures are asked for only while Pl_Open_Status is 0; the profit and
                    ' loss block sets it to 1 at its end, so later refreshes reuse the stored
                    ' Pl_Opening and Pl_Closing.
                    If Pl_Open_Status = 0 Then
                        Pl_Opening = Bp_UserInput("Enter Opening Stock Values", MessageBoxIcon.Information, "Stock Opening")
                        Pl_Closing = Bp_UserInput("Enter Closing Stock Values", MessageBoxIcon.Information, "Stock Closing")
                    End If
                End If
                ' With no rows the method ends here with the totals cleared, except for a BRS with
                ' a non-zero opening balance, which goes on so the opening, closing and uncleared
                ' figures are still worked out. The Finally block still runs on these exits.
                If Bp_Led_Dv.Count = 0 Then
                    If Prop_Tran_Type = Bp_Leder_Report.LedRep_BRS Then
                        If Total_Open = 0 Then
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                End If
                If Bp_Led_Dv.Count > 0 Then
                    For I = 0 To Bp_Led_Dv.Count - 1
                        .Item(FlexLed_Sno, I).Value = I + 1
                        .Item(FlexLed_VoucNo, I).Value = Val(Bp_Led_Dv.Item(I).Item("Vouch_No"))
                        .Item(FlexLed_VoucTranNo, I).Value = Val(Bp_Led_Dv.Item(I).Item("Vouch_Tran_No"))
                        .Item(FlexLed_VoucDate, I).Value = Format(Bp_Led_Dv.Item(I).Item("Vouch_Date"), "dd/MM/yyyy")
                        .Item(FlexLed_LedgerCode, I).Value = Val(Bp_Led_Dv.Item(I).Item("Vouch_Ledger_Code"))
                        .Item(FlexLed_LedgerName, I).Value = Bp_Led_Dv.Item(I).Item("Ledger_Name")

                        ' The summary reports overwrite the ledger name with the period: month and
                        ' year for monthly rows, the date for daily rows.
                        If Prop_Tran_Type = Bp_Leder_Report.LedRep_Monthly_Summary Then
                            .Item(FlexLed_LedgerName, I).Value = Format(Bp_Led_Dv.Item(I).Item("Vouch_Date"), "MMMM yyyy")
                        ElseIf Prop_Tran_Type = Bp_Leder_Report.LedRep_Daily_Summary Then
                            .Item(FlexLed_LedgerName, I).Value = Format(Bp_Led_Dv.Item(I).Item("Vouch_Date"), "dd/MM/yyyy")
                        End If

                        .Item(FlexLed_VoucScreenCode, I).Value = Val(Bp_Led_Dv.Item(I).Item("Tran_Ref_Screen_Code"))
                        .Item(FlexLed_VoucTypeCode, I).Value = Val(Bp_Led_Dv.Item(I).Item("Tran_Ref_Tran_Id"))
                        .Item(FlexLed_VoucTypeName, I).Value = Bp_Led_Dv.Item(I).Item("Tran_Ref_Desc")
                        ' Debits are stored negative and shown as positive numbers through
                        ' Math.Abs; a zero amount leaves its cell empty.
                        If Val(Bp_Led_Dv.Item(I).Item("Debit_Amt")) <> 0 Then
                            .Item(FlexLed_Debit, I).Value = Format(Math.Abs(Bp_Led_Dv.Item(I).Item("Debit_Amt")), "#,##,##,###.00")
                        End If
                        If Val(Bp_Led_Dv.Item(I).Item("Credit_Amt")) <> 0 Then
                            .Item(FlexLed_Credit, I).Value = Format(Bp_Led_Dv.Item(I).Item("Credit_Amt"), "#,##,##,###.00")
                        End If
                        .Item(FlexLed_Remarks, I).Value = Bp_Led_Dv.Item(I).Item("Vouch_Remarks")
                        ' Cheque columns are filled only when the row has a cheque number; a null
                        ' number counts as empty through the & "" conversion.
                        If Bp_Led_Dv.Item(I).Item("Vouch_Chq_No") & "" <> "" Then
                            .Item(FlexLed_ChqDate, I).Value = Format(Bp_Led_Dv.Item(I).Item("Vouch_Chq_Date"), "dd/MM/yyyy")
                            .Item(FlexLed_ChqNo, I).Value = Bp_Led_Dv.Item(I).Item("Vouch_Chq_No")
                            If Prop_Tran_Type = Bp_Leder_Report.LedRep_BRS Then
                                .Item(FlexLed_ChqBookNo, I).Value = Val(Bp_Led_Dv.Item(I).Item("Chq_Book_No") & "")
                                .Item(FlexLed_ClearDt, I).Value = Format(Bp_Led_Dv.Item(I).Item("Chq_Clear_Date"), "dd/MM/yyyy")
                                ' In BRS rows a clear date before 2000, including the 1900
                                ' fallback, is shown blank. A cheque with no such clear date, or
                                ' one cleared after the end date, is coloured red and its credit
                                ' added to Total_ChqReturns_Amt, which the BRS query further down
                                ' then sets afresh.
                                If Year(Bp_Led_Dv.Item(I).Item("Chq_Clear_Date")) < 2000 Then
                                    .Item(FlexLed_ClearDt, I).Value = ""
                                End If
                                If Year(Bp_Led_Dv.Item(I).Item("Chq_Clear_Date")) < 2000 Or Bp_Led_Dv.Item(I).Item("Chq_Clear_Date") > DtpEndDt.Value.Date Then
                                    Total_ChqReturns_Amt = Val(Total_ChqReturns_Amt) + Val(Bp_Led_Dv.Item(I).Item("Credit_Amt"))
                                    .Item(FlexLed_ClearDt, I).Style.ForeColor = Color.Red
                                End If
                            End If
                        End If
                        ' Balance sheet and trial balance rows fill no side columns here. Profit
                        ' and loss puts debit and credit rows into separate name and amount pairs,
                        ' and every other report copies the name and amounts into the BS columns.
                        If Prop_Tran_Type = (Bp_Leder_Report.LedRep_Balance_Sheet) Or Prop_Tran_Type = Bp_Leder_Report.LedRep_Trial_Balance Then
                        ElseIf Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss Then
                            If Val(Bp_Led_Dv.Item(I).Item("Debit_Amt")) <> 0 Then
                                .Item(FlexLed_PL_Dr_Name, I).Value = (.Item(FlexLed_LedgerName, I).Value)
                                .Item(FledLed_PL_Dr_Amt, I).Value = (.Item(FlexLed_Debit, I).Value)
                            End If
                            If Val(Bp_Led_Dv.Item(I).Item("Credit_Amt")) <> 0 Then
                                .Item(FlexLed_PL_Cr_Name, I).Value = (.Item(FlexLed_LedgerName, I).Value)
                                .Item(FlexLed_PL_Cr_Amt, I).Value = (.Item(FlexLed_Credit, I).Value)
                            End If
                        Else
                            .Item(FlexLed_BS_Dr_Name, I).Value = .Item(FlexLed_LedgerName, I).Value
                            If Val(Bp_Led_Dv.Item(I).Item("Debit_Amt")) <> 0 Then
                                .Item(FlexLed_BS_Dr_Amount, I).Value = (.Item(FlexLed_Debit, I).Value)
                            End If
                            If Val(Bp_Led_Dv.Item(I).Item("Credit_Amt")) <> 0 Then
                                .Item(FlexLed_BS_Cr_Amount, I).Value = (.Item(FlexLed_Credit, I).Value)
                            End If
                        End If
                        Total_Debit = Val(Total_Debit) + Math.Abs(Val(Bp_Led_Dv.Item(I).Item("Debit_Amt")))
                        Total_Credit = Val(Total_Credit) + Math.Abs(Val(Bp_Led_Dv.Item(I).Item("Credit_Amt")))
                        ' Ledger_Bal starts from Total_Open on the first row and then adds each
                        ' signed debit and credit. With an opening of -500, a first-row debit of
                        ' -200 and a second-row credit of 1,000, the balances read 700 Dr and then
                        ' 300 Cr.
                        If Ledger_Bal = 0 And I = 0 Then Ledger_Bal = Total_Open
                        Ledger_Bal = Val(Ledger_Bal) + Val(Bp_Led_Dv.Item(I).Item("Debit_Amt")) + Val(Bp_Led_Dv.Item(I).Item("Credit_Amt"))
                        ' The balance is shown unsigned; its sign picks the Dr or Cr label, and an
                        ' exact zero leaves both cells blank.
                        .Item(FlexLed_Balance, I).Value = Format(Math.Abs(Val(Ledger_Bal)), "#,##,##,###.00")
                        If Ledger_Bal < 0 Then
                            .Item(FlexLed_Balance, I).Value = .Item(FlexLed_Balance, I).Value & ""
                            .Item(FlexLed_Bal_CrDr, I).Value = "Dr"
                        ElseIf Ledger_Bal > 0 Then
                            .Item(FlexLed_Balance, I).Value = .Item(FlexLed_Balance, I).Value & ""
                            .Item(FlexLed_Bal_CrDr, I).Value = "Cr"
                        Else
                            .Item(FlexLed_Balance, I).Value = ""
                            .Item(FlexLed_Bal_CrDr, I).Value = ""
                        End If
                        ' Rows whose ledger code is negative get their ledger name in bold.
                        If Val(.Item(FlexLed_LedgerCode, I).Value) < 0 Then
                            .Item(FlexLed_LedgerName, I).Style.Font = New Font(.Font.Name, .Font.Size, FontStyle.Bold)
                        End If
                    Next I
                    If Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss Then
                        With Bp_OutSum
                            ' The profit and loss layout adds three rows (stock, gross result and
                            ' totals) from Pl_Row, below the ledger rows and not before row 4, so
                            ' the grid is grown to at least seven rows.
                            If Bp_OutSum.RowCount < 4 Then .RowCount = 4
                            Pl_Row = .RowCount
                            .RowCount = Bp_OutSum.RowCount + 3

                            .Item(FlexLed_Sno, Pl_Row).Value = Pl_Row + 1
                            .Item(FlexLed_Sno, Pl_Row + 1).Value = Pl_Row + 2
                            .Item(FlexLed_Sno, Pl_Row + 2).Value = Pl_Row + 3
                            ' Every layout row this method adds for profit and loss, and the
                            ' balance sheet difference row, is tagged DND.
                            .Rows(Pl_Row).Tag = "DND"
                            .Rows(Pl_Row + 1).Tag = "DND"
                            .Rows(Pl_Row + 2).Tag = "DND"

                            .Item(FlexLed_PL_Dr_Name, Pl_Row).Value = "OPENING STOCK"
                            .Item(FlexLed_PL_Cr_Name, Pl_Row).Value = "CLOSING STOCK"
                            ' The values typed at the two prompts go into the grid as entered; the
                            ' sums below read them through Val, which takes the leading number and
                            ' gives 0 for non-numeric text.
                            .Item(FledLed_PL_Dr_Amt, Pl_Row).Value = Pl_Opening
                            .Item(FlexLed_PL_Cr_Amt, Pl_Row).Value = Pl_Closing

                        End With
                    End If

                    ' The selection is cleared before Show_Remarks is called for row 0; a current
                    ' cell is set again further down.
                    .CurrentCell = Nothing
                    Show_Remarks(0)
                End If
            End With
            ' A total box stays empty when its side sums to zero.
            If Val(Total_Debit) <> 0 Then
                TxtDebitAmt.Text = Format(Total_Debit, "#,##,##,###.00")
            End If
            If Val(Total_Credit) <> 0 Then
                TxtCreditAmt.Text = Format(Total_Credit, "#,##,##,###.00")
            End If

            TxtOpenAmt.Text = ""
            TxtCloseAmt.Text = ""
            ' The opening and closing boxes are moved under the debit or credit total by sign: a
            ' negative figure is a debit balance and sits under TxtDebitAmt.
            If Val(Val(Total_Open)) <> 0 Then
                TxtOpenAmt.Text = Format(Math.Abs(Val(Total_Open)), "#,##,##,###.00")
                If Val(Total_Open) < 0 Then
                    TxtOpenAmt.Left = TxtDebitAmt.Left
                Else
                    TxtOpenAmt.Left = TxtCreditAmt.Left
                End If
            End If
            ' The closing balance is the opening plus credits minus debits, with both totals held
            ' as absolute values. With an opening of -500, credits of 900 and debits of 1,200, the
            ' closing is -800, shown as 800 under the debit total.
            If Val(Total_Open) + Val(Total_Credit) - Val(Total_Debit) <> 0 Then
                TxtCloseAmt.Text = Format(Math.Abs(Val(Total_Open) + Val(Total_Credit) - Val(Total_Debit)), "#,##,##,###.00")
                If Val(Total_Open) + Val(Total_Credit) - Val(Total_Debit) < 0 Then
                    TxtCloseAmt.Left = TxtDebitAmt.Left
                Else
                    TxtCloseAmt.Left = TxtCreditAmt.Left
                End If

            End If
            ' For BRS the uncleared amount is summed: vouchers of the ledger up to the end date
            ' that have a cheque row whose clear date is missing or later than the end date. The
            ' bank closing is the book closing less that amount; a book closing of 5,000 with
            ' 1,200 uncleared shows 3,800.
            If Prop_Tran_Type = Bp_Leder_Report.LedRep_BRS Then
                Txt_Brs_NotCleared.Text = ""
                Txt_Brs_Closing.Text = ""
                Sql = "Select sum(vouch_amt) as vouch_amt from Acc_Voucher"
                Sql += " inner join (Select Tran_Ref_Tran_Id, Tran_ref_Book_Type from tran_ref_master with (nolock)) MS on Tran_Ref_Tran_Id = Vouch_Tran_Type"

                Sql += " left outer join ("
                Sql += " Select Chq_vouch_No, Chq_Book_No, Chq_No, Chq_Clear_Date, Chq_Status from Tran_ChqBook_Dtl with (nolock)"
                Sql += " where Chq_Ledger = " & Val(TxtLedgerCode.Text)
                Sql += " ) Chq on Chq_vouch_No = Vouch_No and Chq_No = Vouch_Chq_No and chq_status<>" & 3 & ""
                Sql += " where vouch_ledger_code = " & Val(TxtLedgerCode.Text)
                Sql += " and Vouch_Date <= '" & Sql_Date_Text(DtpEndDt.Value.Date) & "'"
                ' The first test catches cheques with no clear date, the second catches ones
                ' cleared after the end date.
                Sql += " and (isnull(Chq_Clear_Date, '') = '' or isnull(Chq_Clear_Date, '1900/01/01') > '" & Sql_Date_Text(DtpEndDt.Value.Date) & "')"
                Sql += " and isnull(Chq_Vouch_No,'')<>''"
                If Prop_BookTypeCode <> 0 Then Sql += " and Tran_Ref_Book_Type = " & Prop_BookTypeCode
                Sql += Get_MCL_Filt(" and ", "Vouch_Comp", Me.Prop_Multiple_Company_Code, "", 0, False)
                Total_ChqReturns_Amt = Val(Con.GetValue(Sql) & "")
                If Val(Total_ChqReturns_Amt) <> 0 Then
                    Txt_Brs_NotCleared.Text = Format(Val(Total_ChqReturns_Amt), "#,##,##,###.00")
                End If
                If Val(Total_Open) + Val(Total_Credit) - Val(Total_Debit) - Val(Total_ChqReturns_Amt) <> 0 Then
                    Txt_Brs_Closing.Text = Format(Math.Abs(Val(Total_Open) + Val(Total_Credit) - Val(Total_Debit) - Val(Total_ChqReturns_Amt)), "#,##,##,###.00")
                End If
            End If
            ' With rows in the grid, the statement reports select whole rows and start on the side
            ' name column, profit and loss goes back to cell selection, the other reports start on
            ' the ledger name, and focus moves to the grid.
            If Bp_OutSum.RowCount > 0 Then
                If Prop_Tran_Type = Bp_Leder_Report.LedRep_Balance_Sheet Or Prop_Tran_Type = Bp_Leder_Report.LedRep_Trial_Balance Or Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss Then
                    Bp_OutSum.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    If Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss Then
                        Bp_OutSum.CurrentCell = Bp_OutSum.Item(FlexLed_PL_Dr_Name, 0)
                        Bp_OutSum.SelectionMode = DataGridViewSelectionMode.CellSelect
                    Else
                        Bp_OutSum.CurrentCell = Bp_OutSum.Item(FlexLed_BS_Dr_Name, 0)
                    End If
                Else
                    Bp_OutSum.CurrentCell = Bp_OutSum.Item(FlexLed_LedgerName, 0)
                End If
                Bp_OutSum.Focus()
            End If

            ' The trial balance gets a last row that makes both sides equal. It copies the style
            ' of the row above, which exists because an empty result ended the method earlier.
            ' With debits of 10,000 and credits of 9,400, 600 goes to the credit amount column and
            ' TxtCreditAmt shows 10000, unformatted.
            If Prop_Tran_Type = Bp_Leder_Report.LedRep_Trial_Balance Then
                Bp_OutSum.Rows.Add()
                Bp_OutSum.Rows(Bp_OutSum.RowCount - 1).DefaultCellStyle = Bp_OutSum.Rows(Bp_OutSum.RowCount - 2).DefaultCellStyle
                Bp_OutSum.Item(FlexLed_Sno, Bp_OutSum.RowCount - 1).Value = Bp_OutSum.RowCount
                If Val(Total_Debit) > Val(Total_Credit) Then
                    'Add Credit Amount
                    Bp_OutSum.Item(FlexLed_BS_Dr_Name, Bp_OutSum.RowCount - 1).Value = "Differnece In Opening/Closing"
                    Bp_OutSum.Item(FlexLed_BS_Cr_Amount, Bp_OutSum.RowCount - 1).Value = Format(Math.Abs(Val(Total_Debit - Total_Credit)), "#,##,##,###.00")
                    TxtCreditAmt.Text = Val(Total_Credit) + Val(Total_Debit - Total_Credit)
                Else
                    'Add debit amount
                    Bp_OutSum.Item(FlexLed_BS_Dr_Name, Bp_OutSum.RowCount - 1).Value = "Differnece In Opening/Closing"
                    Bp_OutSum.Item(FlexLed_BS_Dr_Amount, Bp_OutSum.RowCount - 1).Value = Format(Math.Abs(Val(Total_Debit - Total_Credit)), "#,##,##,###.00")
                    TxtDebitAmt.Text = Val(Total_Debit) + Val(Total_Credit - Total_Debit)
                End If
            End If

            If Prop_Tran_Type = Bp_Leder_Report.LedRep_Profit_N_Loss Then
                ' Row Pl_Row holds the stock figures. Opening stock joins the debit side and closing
                ' stock joins the credit side before the gross result is worked out.
                Total_Income_Debit = Val(Total_Debit) + Val(Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row).Value)
                Total_Income_Credit = Val(Total_Credit) + Val(Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row).Value)

                ' The gross result is written in row Pl_Row + 1 on the smaller side so that both sides
                ' balance. Debits of 8,000 against credits of 7,000 give a gross loss of 1,000 in
                ' the credit column.
                If Total_Income_Debit > Total_Income_Credit Then
                    Pl_Loss_or_profit = "Gross Loss"
                    Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 1).Value = Pl_Loss_or_profit
                    Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 1).Style.Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
                    Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 1).Style.ForeColor = Color.FromArgb(246, 8, 4)
                    Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 1).Value = (Total_Income_Debit - Total_Income_Credit)
                    Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 1).Style.Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
                    Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 1).Style.ForeColor = Color.FromArgb(246, 8, 4)

                    ' The saved statement query is run again into its own table so that the -9 and
                    ' -8 ledgers held back from the main view can be listed below the gross
                    ' result. A loss sorts them by date and number, a profit by Ledger_Name.
                    Con.Remove_DataTable("AccVoucher_PlIncomes", False)
                    Con.Fill_DataSet(Report_SqlQry, "AccVoucher_PlIncomes", False)
                    Bp_Total_Dv = New DataView(Con_DataSet.Tables("AccVoucher_PlIncomes"), "Vouch_Ledger_Code in (-9,-8)", "Vouch_Date,Vouch_No", DataViewRowState.CurrentRows)
                Else
                    Pl_Loss_or_profit = "Gross Profit"
                    Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 1).Value = Pl_Loss_or_profit
                    Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 1).Style.Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
                    Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 1).Style.ForeColor = Color.FromArgb(12, 100, 5)
                    Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 1).Value = (Total_Income_Credit - Total_Income_Debit)
                    Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 1).Style.Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
                    Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 1).Style.ForeColor = Color.FromArgb(12, 100, 5)

                    Con.Remove_DataTable("AccVoucher_PlIncomes", False)
                    Con.Fill_DataSet(Report_SqlQry, "AccVoucher_PlIncomes", False)
                    Bp_Total_Dv = New DataView(Con_DataSet.Tables("AccVoucher_PlIncomes"), "Vouch_Ledger_Code in (-9,-8)", "Ledger_Name", DataViewRowState.CurrentRows)
                End If
                Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 2).Value = "Total : "
                Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 2).Style.Font = New Font("verdana", 10, FontStyle.Bold)
                Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 2).Style.Alignment = DataGridViewContentAlignment.MiddleRight

                Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 2).Value = "Total : "
                Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 2).Style.Font = New Font("verdana", 10, FontStyle.Bold)
                Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 2).Style.Alignment = DataGridViewContentAlignment.MiddleRight

                Dim Dr_Temp_Total As Double
                Dim Cr_Temp_Total As Double
                ' The row Pl_Row + 2 totals add the row Pl_Row + 1 gross figure to each side. On the
                ' side without it, Val of the empty cell adds 0.
                Dr_Temp_Total = Val(Total_Income_Debit) + Val(Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 1).Value)
                Cr_Temp_Total = Val(Total_Income_Credit) + Val(Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 1).Value)
                ' Continuing the 8,000 against 7,000 case, the debit total stays 8,000 and the
                ' credit total becomes 7,000 plus the 1,000 loss, so both read 8,000.
                Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 2).Value = Dr_Temp_Total
                Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 2).Value = Cr_Temp_Total
                Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 2).Style.Font = New Font("verdana", 10, FontStyle.Bold)
                Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 2).Style.Font = New Font("verdana", 10, FontStyle.Bold)

                Dim Temp_RowCount As Integer
                Temp_RowCount = Bp_OutSum.RowCount
                ' With fewer than two -9 or -8 rows, two rows are still added, so rows Pl_Row + 3
                ' and Pl_Row + 4, which hold the net result below, exist.
                Bp_OutSum.RowCount = Temp_RowCount + Math.Max(Bp_Total_Dv.Count, 2)

                ' The -9 and -8 rows start at row Pl_Row + 3, since Temp_RowCount advances only
                ' from the second row on. Each fills the detail columns and, by its sign, the
                ' profit and loss debit or credit pair, the same way the main loop does, and is
                ' tagged DND.
                For I = 0 To Bp_Total_Dv.Count - 1
                    If I > 0 Then Temp_RowCount = Temp_RowCount + 1
                    Bp_OutSum.Item(FlexLed_Sno, Temp_RowCount).Value = Temp_RowCount
                    Bp_OutSum.Item(FlexLed_VoucNo, Temp_RowCount).Value = Val(Bp_Total_Dv.Item(I).Item("Vouch_No"))
                    Bp_OutSum.Item(FlexLed_VoucTranNo, Temp_RowCount).Value = Val(Bp_Total_Dv.Item(I).Item("Vouch_Tran_No"))
                    Bp_OutSum.Item(FlexLed_VoucDate, Temp_RowCount).Value = Format(Bp_Total_Dv.Item(I).Item("Vouch_Date"), "dd/MM/yyyy")
                    Bp_OutSum.Item(FlexLed_LedgerCode, Temp_RowCount).Value = Val(Bp_Total_Dv.Item(I).Item("Vouch_Ledger_Code"))
                    Bp_OutSum.Item(FlexLed_LedgerName, Temp_RowCount).Value = Bp_Total_Dv.Item(I).Item("Ledger_Name")
                    Bp_OutSum.Item(FlexLed_VoucScreenCode, Temp_RowCount).Value = Val(Bp_Total_Dv.Item(I).Item("Tran_Ref_Screen_Code"))
                    Bp_OutSum.Item(FlexLed_VoucTypeCode, Temp_RowCount).Value = Val(Bp_Total_Dv.Item(I).Item("Tran_Ref_Tran_Id"))
                    Bp_OutSum.Item(FlexLed_VoucTypeName, Temp_RowCount).Value = Bp_Total_Dv.Item(I).Item("Tran_Ref_Desc")
                    If Val(Bp_Total_Dv.Item(I).Item("Debit_Amt")) <> 0 Then
                        Bp_OutSum.Item(FlexLed_Debit, Temp_RowCount).Value = Format(Math.Abs(Bp_Total_Dv.Item(I).Item("Debit_Amt")), "#,##,##,###.00")
                    End If
                    If Val(Bp_Total_Dv.Item(I).Item("Credit_Amt")) <> 0 Then
                        Bp_OutSum.Item(FlexLed_Credit, Temp_RowCount).Value = Format(Bp_Total_Dv.Item(I).Item("Credit_Amt"), "#,##,##,###.00")
                    End If
                    Bp_OutSum.Item(FlexLed_Remarks, Temp_RowCount).Value = Bp_Total_Dv.Item(I).Item("Vouch_Remarks")

                    If Val(Bp_Total_Dv.Item(I).Item("Debit_Amt")) <> 0 Then
                        Bp_OutSum.Item(FlexLed_PL_Dr_Name, Temp_RowCount).Value = (Bp_OutSum.Item(FlexLed_LedgerName, Temp_RowCount).Value)
                        Bp_OutSum.Item(FledLed_PL_Dr_Amt, Temp_RowCount).Value = (Bp_OutSum.Item(FlexLed_Debit, Temp_RowCount).Value)
                    End If
                    If Val(Bp_Total_Dv.Item(I).Item("Credit_Amt")) <> 0 Then
                        Bp_OutSum.Item(FlexLed_PL_Cr_Name, Temp_RowCount).Value = (Bp_OutSum.Item(FlexLed_LedgerName, Temp_RowCount).Value)
                        Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Temp_RowCount).Value = (Bp_OutSum.Item(FlexLed_Credit, Temp_RowCount).Value)
                    End If

                    Bp_OutSum.Rows(Temp_RowCount).Tag = "DND"

                Next
                ' The gross figure is carried to row Pl_Row + 3 on the opposite side. The net result
                ' in row Pl_Row + 4 combines it with the amounts already in those two rows.
                If Total_Income_Debit > Total_Income_Credit Then
                    Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 3).Value = Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 1).Value
                    Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 3).Value = Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 1).Value

                    Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 4).Value = "Net Loss "
                    Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 4).Style.Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
                    Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 4).Value = Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 3).Value + Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 4).Value - Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 3).Value

                    Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 4).Style.Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
                    Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 4).Style.ForeColor = Color.FromArgb(246, 8, 4)

                    Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 4).Style.ForeColor = Color.FromArgb(246, 8, 4)
                Else
                    Bp_OutSum.Item(FlexLed_PL_Cr_Name, Pl_Row + 3).Value = Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 1).Value
                    Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 3).Value = Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 1).Value
                    Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 4).Value = "Net Profit "
                    Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 4).Style.Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
                    Bp_OutSum.Item(FlexLed_PL_Dr_Name, Pl_Row + 4).Style.ForeColor = Color.FromArgb(12, 100, 5)
                    Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 4).Value = Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 3).Value + Bp_OutSum.Item(FlexLed_PL_Cr_Amt, Pl_Row + 4).Value - Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 3).Value
                    Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 4).Style.Font = New Font("verdana", 9, FontStyle.Bold Or FontStyle.Italic)
                    Bp_OutSum.Item(FledLed_PL_Dr_Amt, Pl_Row + 4).Style.ForeColor = Color.FromArgb(12, 100, 5)
                End If

                Pl_Open_Status = 1 'To Disable the Opening and Closing Stock Entry
            End If


            ' A balance sheet whose sides differ gets a Profit/Loss Ac row carrying the difference
            ' on the smaller side, and that side's total box is raised to equal the other. With
            ' debits of 50,000 and credits of 46,000, 4,000 goes in the credit amount column and
            ' TxtCreditAmt shows 50,000.00. The caption always sits in the BS debit name column.
            If Prop_Tran_Type = Bp_Leder_Report.LedRep_Balance_Sheet And Val(Total_Debit) <> Val(Total_Credit) Then

                With Bp_OutSum
                    Dim Balancedif As String

                    .Rows.Add()

                    If Total_Debit > Total_Credit Then
                        Balancedif = (Total_Debit - Total_Credit)
                        .Item(FlexLed_Sno, .RowCount - 1).Value = .RowCount
                        .Item(FlexLed_BS_Dr_Name, .RowCount - 1).Value = "Profit/Loss Ac"
                        .Item(FlexLed_BS_Cr_Amount, .RowCount - 1).Value = Balancedif

                        .Rows(.RowCount - 1).Tag = "DND"
                        .Rows(.RowCount - 1).DefaultCellStyle.Font = New Font("verdana", 9, FontStyle.Bold)
                        Total_Credit = Val(Total_Credit) + CDbl(Balancedif)
                        TxtCreditAmt.Text = Total_Credit
                        TxtCreditAmt.Text = Format(Total_Credit, "#,##,##,###.00")
                    Else
                        .Item(FlexLed_Sno, .RowCount - 1).Value = .RowCount
                        Balancedif = Total_Credit - Total_Debit
                        .Item(FlexLed_BS_Dr_Name, .RowCount - 1).Value = "Profit/Loss Ac"
                        .Item(FlexLed_BS_Dr_Amount, .RowCount - 1).Value = Balancedif

                        .Rows(.RowCount - 1).Tag = "DND"
                        .Rows(.RowCount - 1).DefaultCellStyle.Font = New Font("verdana", 9, FontStyle.Bold)
                        Total_Debit = Val(Total_Debit) + CDbl(Balancedif)
                        TxtDebitAmt.Text = Total_Debit
                        TxtDebitAmt.Text = Format(Total_Debit, "#,##,##,###.00")
                    End If
                End With
            End If
        Catch ex As Exception
            ' Errors are reported with the form name and method name; the grid keeps whatever rows
            ' were filled before the failure.
            ShowErrorMsg(Me.Name, "Fill_AccVoucher", ex, "", MsgBoxStyle.Critical)
        Finally
            ' The loaded table is dropped on every way out of the method, including Exit Sub and
            ' errors.
            Con.Remove_DataTable("AccVoucher_Details", False)
        End Try
    End Sub

#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    ''' <summary>
    ''' The account reports FrmMain opens this form for (Transaction_Type).
    ''' </summary>
    Public Enum Bp_Leder_Report
        ''' <summary>
        ''' Members take the default values 0 to 8 in this order; LedRep_Ledger, value 0, is also
        ''' what Prop_Tran_Type holds until Transaction_Type is set, and is handled by the final
        ''' voucher listing branch.
        ''' </summary>
        LedRep_Ledger
        LedRep_DayBook
        LedRep_Group_Summary
        LedRep_Monthly_Summary
        LedRep_Daily_Summary
        LedRep_BRS
        LedRep_Trial_Balance
        LedRep_Profit_N_Loss
        LedRep_Balance_Sheet
    End Enum
    Dim Prop_Tran_Type As Bp_Leder_Report
    Public Property Transaction_Type As Bp_Leder_Report
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As Bp_Leder_Report)
            Prop_Tran_Type = value
        End Set
    End Property
#End Region
#Region "Declarations"
    ''' <summary>
    ''' The screen's book type, date and company / location, as the other transaction screens hold them.
    ''' </summary>
    Dim Prop_BookTypeCode As Integer = 1
    ''' <summary>
    ''' Passed to Get_MCL_Filt on every query to limit Vouch_Comp; it is taken from
    ''' Multiple_Company_Code when the form object is created.
    ''' </summary>
    Dim Prop_Multiple_Company_Code As Integer = Multiple_Company_Code
#End Region
End Class
