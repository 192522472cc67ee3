' Builds the data for a session handover printout. Print_Session_handover loads nine DataViews for
' the session number in Prop_Print_RefNo. Each Get_ function builds a SQL string, drops and
' refills a named table in the shared Con_DataSet, and wraps that table in a sorted view. The head
' view must be loaded before the due-pending query, which reads the counter code from it. After
' printing, the named tables are removed and the views disposed.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports RawPrint
Imports C1.C1Report
Imports System.Drawing
Imports System.Drawing.Imaging

Partial Public Class Cls_Print

    '----------------------- Starting of Session Handover Printing Region -----------------------------------------
    Public Sub Print_Session_handover()
        ' Keep this order: Get_SessHand_Print_DuePending_Dv reads Dv_Head(0) when
        ' Prop_SessionPending_Due is True. With no head row for the session, that read fails.
        Dv_Head = Get_SessHand_Print_Head_Dv()
        Dv_Dtl = Get_SessHand_Print_Dtl_Dv()
        Dv_Denom_Handover = Get_SessHandDenom_Print_Dtl_Dv()
        Dv_Tender = Get_Tender_Master_Print_Dv()
        Dv_DuePending = Get_SessHand_Print_DuePending_Dv()
        Dv_OutPending = Get_SessHand_Print_OutPending_Dv()
        Dv_Payment = Get_SessHand_Print_Payment_Dv()
        Dv_Expense = Get_SessHand_Print_Expense_Dv()
        Dv_Income = Get_SessHand_Print_Income_Dv()

        ' Only job 1 in DOS mode produces output, because the other branch is empty. Any other
        ' setting loads the data and cleans up without printing.
        If Prop_Print_Job_Id = 1 Then
            If Prop_DosMode_Print = True Then
                SessHandover_DosPrint_Job_01()
            Else

            End If
        End If

        ' Each Get_ function also removes its table before filling it, so a table left over from
        ' an interrupted run is replaced on the next print.
        Con.Remove_DataTable("SessHand_Print_Head", False)
        Con.Remove_DataTable("SessHand_Print_Dtl", False)
        Con.Remove_DataTable("SessHand_Print_DuePending", False)
        Con.Remove_DataTable("SessHand_Print_OutPending", False)
        Con.Remove_DataTable("SessHandDenom_Print_Dtl", False)
        Con.Remove_DataTable("SessHand_Print_Expense", False)
        Con.Remove_DataTable("SessHand_Print_Income", False)
        Con.Remove_DataTable("SessHand_Print_Payment", False)
        Con.Remove_DataTable("MastTender_Print", False)
        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Denom_Handover.Dispose()
        Dv_Tender.Dispose()
        Dv_DuePending.Dispose()
        Dv_OutPending.Dispose()
        Dv_Expense.Dispose()
        Dv_Income.Dispose()
        Dv_Payment.Dispose()
    End Sub
    Private Function Get_SessHand_Print_Head_Dv() As DataView
        SqlQuery = "Select * from Tran_Session_Head "
        ' Val keeps the session code numeric in the SQL: Val("12A") gives 12 and non-numeric text
        ' gives 0, which matches no session.
        SqlQuery += " where Sess_Code = " & Val(Prop_Print_RefNo)
        ' Drops any table of this name left by an earlier call before refilling it, so the view
        ' holds only this query's result.
        Con.Remove_DataTable("SessHand_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "SessHand_Print_Head", False)
        ' The empty filter and sort leave rows in query order, and CurrentRows leaves out rows
        ' marked deleted.
        Dim Dv As New DataView(Con_DataSet.Tables("SessHand_Print_Head"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessHand_Print_Dtl_Dv() As DataView
        SqlQuery = "Select * from Tran_Session_Dtl "
        SqlQuery += " where Sess_Code = " & Val(Prop_Print_RefNo)
        ' Rows with tender codes 9001, 9002 and 9003 are excluded, and the remaining rows are
        ' sorted by tender code.
        SqlQuery += " and Sess_Tender_Code not in (9001,9002,9003)"
        Con.Remove_DataTable("SessHand_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "SessHand_Print_Dtl", False)
        Dim Dv As New DataView(Con_DataSet.Tables("SessHand_Print_Dtl"), "", "Sess_Tender_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessHand_Print_DuePending_Dv() As DataView
        ' The subquery nets due amounts per customer and reference for reference types 3 and 4 and
        ' drops pairs that net to zero. For example, entries of +500 and -500 vanish, while +500
        ' and -200 show as 300. It is then joined to payment rows of transaction type 15 and
        ' tender type 6, and to the sales head for bill details.
        SqlQuery = "select Cust_Name, bill_date, sales.bill_no, sales.bill_ref_no, sales.ctr_code, due_ref_amt"
        SqlQuery += " from tran_paym_dtl with (nolock)"
        SqlQuery += " inner join ("
        SqlQuery += " Select Cust_Name, due_ref_no, sum(due_ref_amt) due_ref_amt "
        SqlQuery += " from due_customer_dtl with (nolock)"
        SqlQuery += " inner join (Select Cust_Code, Cust_Name from Mast_customer) Cust on Cust_Code = Due_Cust_Code"
        SqlQuery += " where (Due_ref_Type = 3 Or Due_ref_Type = 4)"
        SqlQuery += " group by Cust_Name, due_ref_no "
        SqlQuery += " having sum(due_ref_amt) <> 0"
        SqlQuery += " ) due on due_ref_no = bill_paym_tran_no"
        SqlQuery += " inner join (Select bill_date, bill_no, bill_ref_no, ctr_code from tran_sales_head) sales on bill_paym_tran_no = bill_no"
        SqlQuery += " where"
        ' False limits the list to payments made in this session. True widens it to any session on
        ' this session's counter, with quotes in the counter code doubled for SQL.
        If Prop_SessionPending_Due = False Then
            SqlQuery += " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo) & " and "
        Else
            SqlQuery += " sales.ctr_code = '" & Dv_Head(0)("Sess_Ctr_Code").ToString.Replace("'", "''") & "' and "
        End If
        SqlQuery += " bill_paym_tran_type = 15 and Bill_Paym_TenderType = 6"
        Con.Remove_DataTable("SessHand_Print_DuePending", False)
        Con.Fill_DataSet(SqlQuery, "SessHand_Print_DuePending", False)
        Dim Dv As New DataView(Con_DataSet.Tables("SessHand_Print_DuePending"), "", "Bill_No", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessHand_Print_OutPending_Dv() As DataView
        SqlQuery = "select Cust_Name, sales.bill_no, sales.bill_ref_no, sales.ctr_code, out_ref_amt"
        SqlQuery += " from tran_paym_dtl with (nolock)"
        SqlQuery += " inner join ("
        SqlQuery += " Select Cust_Name, out_ref_no, sum(out_ref_amt) out_ref_amt "
        SqlQuery += " from out_customer_dtl with (nolock)"
        SqlQuery += " inner join (Select Cust_Code, Cust_Name from Mast_customer) Cust on Cust_Code = out_Cust_Code"
        SqlQuery += " where (out_ref_Type = 3 Or out_ref_Type = 4)"
        SqlQuery += " group by Cust_Name, out_ref_no "
        SqlQuery += " having sum(out_ref_amt) <> 0"
        SqlQuery += " ) Out on out_ref_no = bill_paym_tran_no"
        SqlQuery += " inner join (Select bill_no, bill_ref_no, ctr_code from tran_sales_head) sales on bill_paym_tran_no = bill_no"
        SqlQuery += " where"
        ' Unlike the due list, True here applies no counter filter, so outstanding rows from every
        ' session are listed.
        If Prop_SessionPending_Outstanding = False Then
            SqlQuery += " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo) & " and "
        End If
        SqlQuery += " bill_paym_tran_type = 15 and Bill_Paym_TenderType = 3"
        Con.Remove_DataTable("SessHand_Print_OutPending", False)
        Con.Fill_DataSet(SqlQuery, "SessHand_Print_OutPending", False)
        Dim Dv As New DataView(Con_DataSet.Tables("SessHand_Print_OutPending"), "", "Bill_No", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessHandDenom_Print_Dtl_Dv() As DataView
        SqlQuery = "Select"
        ' Codes above 10000000 take the ledger name. Otherwise tender type 4 takes the bank name,
        ' type 5 takes the coupon name, and anything else is empty. Isnull turns unmatched names
        ' into '' rather than null.
        SqlQuery += " case when SesDen_comp_code > 10000000 then isnull(Ledger_Name, '') else case when SesDen_Tender_Type = 4 then Isnull(Bank_Name, '') when SesDen_Tender_Type = 5 then Isnull(Coupon_Name, '') else '' end end as SesDen_Comp_Name"
        SqlQuery += ", d.* from Tran_Sess_Denom_Dtl d with (nolock)"
        ' The joins are left joins, so denomination rows with no matching coupon, bank or ledger
        ' are still kept.
        SqlQuery += " left outer join Mast_Coupon on Coupon_code = SesDen_comp_code"
        SqlQuery += " left outer join Mast_Bank on Bank_code = SesDen_comp_code"
        ' Ledgers whose parent code is -1 are skipped, so such a code yields an empty name.
        SqlQuery += " left outer join Mast_Acc_Ledger on Ledger_code = SesDen_comp_code and ledger_parent_code <> -1"
        SqlQuery += " where SesDen_Sess_Code = " & Val(Prop_Print_RefNo)
        Con.Remove_DataTable("SessHandDenom_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "SessHandDenom_Print_Dtl", False)
        ' Sorted by tender code and then by the computed component name.
        Dim Dv As New DataView(Con_DataSet.Tables("SessHandDenom_Print_Dtl"), "", "SesDen_Tender_Code,SesDen_Comp_Name", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessHand_Print_Expense_Dv() As DataView
        SqlQuery = "Select Ledger_Name, Tran_Voucher.* from Tran_Voucher"
        SqlQuery += " inner join (Select Ledger_Code, Ledger_Name from Mast_Acc_Ledger with (nolock)) Ledger on Ledger_code = Vouch_Ledger_Code"
        ' Vouchers of type 18 are kept only when their payment reference belongs to a payment row
        ' of this session. The ledger name comes from Vouch_Ledger_Code.
        SqlQuery += " inner join (Select Bill_Paym_No from Tran_Paym_Dtl with (nolock) where Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo) & ") Paym on Bill_Paym_No = Vouch_Paym_Ref_No"
        SqlQuery += " where Vouch_Tran_Type = 18"
        Con.Remove_DataTable("SessHand_Print_Expense", False)
        Con.Fill_DataSet(SqlQuery, "SessHand_Print_Expense", False)
        Dim Dv As New DataView(Con_DataSet.Tables("SessHand_Print_Expense"), "", "Ledger_Name", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessHand_Print_Income_Dv() As DataView
        SqlQuery = "Select Ledger_Name, Tran_Voucher.* from Tran_Voucher"
        SqlQuery += " inner join (Select Ledger_Code, Ledger_Name from Mast_Acc_Ledger with (nolock)) Ledger on Ledger_code = Vouch_Ledger_Code"
        SqlQuery += " inner join (Select Bill_Paym_No from Tran_Paym_Dtl with (nolock) where Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo) & ") Paym on Bill_Paym_No = Vouch_Paym_Ref_No"
        ' Same session filter as the expense query, but for voucher type 19.
        SqlQuery += " where Vouch_Tran_Type = 19"
        Con.Remove_DataTable("SessHand_Print_Income", False)
        Con.Fill_DataSet(SqlQuery, "SessHand_Print_Income", False)
        Dim Dv As New DataView(Con_DataSet.Tables("SessHand_Print_Income"), "", "Ledger_Name", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessHand_Print_Payment_Dv() As DataView
        SqlQuery = "Select Ledger_Name, Out_Distributor.* from Out_Distributor"
        SqlQuery += " inner join (Select Ledger_Code, Ledger_Name from Mast_Acc_Ledger with (nolock)) Ledger on Ledger_code = Out_Dist_Code"
        ' Only tender type 1 payments of this session are matched. Distributor rows of type 10 or
        ' 32 then link to them through Out_Paym_Ref_No, and the ledger name comes from
        ' Out_Dist_Code.
        SqlQuery += " inner join (Select Bill_Paym_No from Tran_Paym_Dtl with (nolock) where Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo) & " and Bill_Paym_TenderType = 1) Paym on Bill_Paym_No = Out_Paym_Ref_No"
        SqlQuery += " where (Out_Tran_Type = 10 or Out_Tran_Type = 32)"
        Con.Remove_DataTable("SessHand_Print_Payment", False)
        Con.Fill_DataSet(SqlQuery, "SessHand_Print_Payment", False)
        ' The expense, income and payment views are all sorted by ledger name.
        Dim Dv As New DataView(Con_DataSet.Tables("SessHand_Print_Payment"), "", "Ledger_Name", DataViewRowState.CurrentRows)
        Return Dv
    End Function

End Class
