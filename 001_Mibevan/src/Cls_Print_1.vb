' Fetches the data for a session settlement printout, one section per function, each scoped to the
' session code or comma-separated session codes held in Prop_Print_RefNo. Every function builds
' its text in the shared SqlQuery field, asks Con to drop and refill a named table in Con_DataSet,
' and returns a DataView over that table. Some sections return an empty DataView at once when
' their print setting is 0. The due-pending query reads Dv_Head, so the head rows must be loaded
' before it runs in pending mode. The sales and void queries both fill the table named
' SessSettle_Print_Sales, so one view should be used before the other query runs.
Imports RawPrint
Imports System.Drawing.Printing
Imports C1.C1Report
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.Office.Interop
Imports Bp_Panel
Imports Newtonsoft.Json

Partial Public Class Cls_Print

#Region "Variables"

#End Region
#Region "Fetch Data"

    ''' <summary>
    ''' Turns every comma-separated part into a number with Val before it is placed in an IN list,
    ''' so only numeric text reaches the query. For example "12, 15,x" gives "12,15,0": Val skips
    ''' the space and reads "x" as 0, and an empty part also becomes 0.
    ''' </summary>
    Private Function Get_Safe_Code_List(ByVal RefNo As String) As String
        Dim Codes As New List(Of String)
        For Each Code As String In RefNo.Split(","c)
            Codes.Add(CStr(Val(Code)))
        Next
        Return String.Join(",", Codes)
    End Function
    Private Function Get_SessSettle_Print_Dtl_Dv() As DataView
        Dim WhereStr As String = String.Empty

        ' A single code goes in through Val. When a comma is present, the IN list replaces that
        ' value, so "7,9" yields " Sess_Code in (7,9)" rather than the 7 that Val would read.
        WhereStr = " Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        ' Grouping only by tender type and code means amounts from several sessions merge into one
        ' row per tender.
        SqlQuery = "select Sess_Tender_Type, Sess_Tender_Code"
        SqlQuery += ", sum(Sess_Amount) Sess_Amount"
        SqlQuery += ", sum(Sess_Collection_Amount) Sess_Collection_Amount"
        SqlQuery += ", sum(Sess_Dif_Amount) Sess_Dif_Amount"
        SqlQuery += " from Tran_Session_Dtl with (nolock)"
        SqlQuery += " where " & WhereStr
        SqlQuery += " group by Sess_Tender_Type, Sess_Tender_Code"

        ' The table is dropped and refilled under one name, and the view below looks it up by that
        ' name, so the three names must stay equal.
        Con.Remove_DataTable("SessSettle_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Dtl", False)

        ' Rows are sorted by tender code for printing.
        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_Print_Dtl"), "", "Sess_Tender_Code", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessSettle_Paym_Print_Dv() As DataView
        Dim WhereStr As String = String.Empty

        WhereStr = " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " Bill_Paym_Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        SqlQuery = "Select bill_paym_tran_type, Bill_Paym_TenderType, Bill_Paym_TenderCode"
        ' Amounts of transaction types 22, 27, 33 and 133 are negated. Because the grouping also
        ' includes bill_paym_tran_type, each output row holds one sign only, so a 100 refund under
        ' type 22 prints as -100 on its own row.
        SqlQuery += ", sum(Bill_Paym_Amount * case "
        SqlQuery += " when bill_paym_tran_type = 22 then -1 " '---- Refund Voucher
        SqlQuery += " when bill_paym_tran_type = 27 then -1 " '---- Advance Refunded
        SqlQuery += " when bill_paym_tran_type = 33 then -1 " '---- Customer - Cash Withdrawal
        SqlQuery += " when bill_paym_tran_type = 133 then -1 "
        SqlQuery += " else 1 end) Bill_Paym_Amount"
        SqlQuery += " from Tran_Paym_Dtl "
        SqlQuery += " where " & WhereStr
        ' With the setting at 0, the CASE keeps every non-cash tender type as is. Cash (type 1)
        ' survives only on ledger 10000001; other cash rows become TenderType = 0 and drop out.
        If Val(Prop_Show_All_Cash_Ledgers) = 0 Then
            SqlQuery += " and Bill_Paym_TenderType = case when Bill_Paym_TenderType <> 1 then Bill_Paym_TenderType when Bill_Paym_TenderType = 1 and Bill_Paym_Ledger = 10000001 then Bill_Paym_TenderType else 0 end"
        End If

        SqlQuery += " Group by bill_paym_tran_type, Bill_Paym_TenderType, Bill_Paym_TenderCode"
        SqlQuery += " Order by bill_paym_tran_type, Bill_Paym_TenderType, Bill_Paym_TenderCode"

        Con.Remove_DataTable("SessSettle_Print_Paym", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Paym", False)

        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_Print_Paym"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessSettle_Paym_Card_Print_Dv(ByVal TenderType As Integer) As DataView
        ' Tender types 4 and 14 return a DataView with no table when their detail setting is 0, so
        ' callers must handle a view without rows.
        If Val(TenderType) = 4 And Val(Prop_Print_Card_Details_in_Settlement) = 0 Then
            Return New DataView
        ElseIf Val(TenderType) = 14 And Val(Prop_Print_Wallet_Details_in_Settlement) = 0 Then
            Return New DataView
        End If

        Dim WhereStr As String = String.Empty
        WhereStr = " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " Bill_Paym_Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        SqlQuery = "Select bill_paym_tran_type, Bill_Paym_TenderCode, Bill_Paym_Ref_Number, Bill_Paym_Amount"
        SqlQuery += " from Tran_Paym_Dtl"
        SqlQuery += " where " & WhereStr
        ' TenderType is an Integer, so it is added to the text directly. Rows keep the order of
        ' Bill_Paym_No.
        SqlQuery += " and Bill_Paym_TenderType = " & TenderType
        SqlQuery += " Order by Bill_Paym_No"

        Con.Remove_DataTable("SessSettle_Print_Paym_Card", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Paym_Card", False)

        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_Print_Paym_Card"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessSettle_Print_DuePending_Dv() As DataView
        Dim WhereStr As String = String.Empty

        WhereStr = " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " Bill_Paym_Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        ' The inner query sums due_customer_dtl per customer and reference for reference types 3
        ' and 4, and the HAVING clause keeps only references with a non-zero balance, that is,
        ' bills still owing.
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
        ' When Prop_SessionPending_Due is False, the session filter applies. When it is True and a
        ' single code is given, the filter is the counter code from Dv_Head. When several codes
        ' are given, no extra filter is added and every counter is included.
        If Prop_SessionPending_Due = False Then
            SqlQuery += WhereStr & " and "
        Else
            If InStr(Prop_Print_RefNo, ",") > 0 Then

            Else
                ' Single quotes are doubled so the counter code stays inside its string literal.
                SqlQuery += " sales.ctr_code = '" & Dv_Head(0)("Sess_Ctr_Code").ToString.Replace("'", "''") & "' and "
            End If
        End If

        ' Each branch above ends with " and " or adds nothing, so this condition always finishes
        ' the WHERE clause correctly.
        SqlQuery += " bill_paym_tran_type = 15 and Bill_Paym_TenderType = 6"

        Con.Remove_DataTable("SessSettle_Print_DuePending", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_DuePending", False)

        ' Sorted by Bill_No.
        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_Print_DuePending"), "", "Bill_No", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    ''' <summary>
    ''' Mirrors the due-pending query but uses Out_customer_dtl with tender type 3, and it leaves
    ''' out bill_date.
    ''' </summary>
    Private Function Get_SessSettle_Print_OutPending_Dv() As DataView
        Dim WhereStr As String = String.Empty

        WhereStr = " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " Bill_Paym_Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        SqlQuery = "select Cust_Name, sales.bill_no, sales.bill_ref_no, sales.ctr_code, Out_ref_amt"
        SqlQuery += " from tran_paym_dtl with (nolock)"
        SqlQuery += " inner join ("
        SqlQuery += " Select Cust_Name, Out_ref_no, sum(Out_ref_amt) Out_ref_amt "
        SqlQuery += " from Out_customer_dtl with (nolock)"
        SqlQuery += " inner join (Select Cust_Code, Cust_Name from Mast_customer) Cust on Cust_Code = Out_Cust_Code"
        SqlQuery += " where (Out_ref_Type = 3 Or Out_ref_Type = 4)"
        SqlQuery += " group by Cust_Name, Out_ref_no "
        SqlQuery += " having sum(Out_ref_amt) <> 0"
        SqlQuery += " ) Out on Out_ref_no = bill_paym_tran_no"
        SqlQuery += " inner join (Select bill_no, bill_ref_no, ctr_code from tran_sales_head) sales on bill_paym_tran_no = bill_no"
        SqlQuery += " where"
        ' In pending mode no session or counter filter is added, so outstanding bills from all
        ' sessions are listed.
        If Prop_SessionPending_Outstanding = False Then
            SqlQuery += WhereStr & " and "
        End If
        SqlQuery += " bill_paym_tran_type = 15 and Bill_Paym_TenderType = 3"

        Con.Remove_DataTable("SessSettle_Print_OutPending", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_OutPending", False)

        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_Print_OutPending"), "", "Bill_No", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessSettle_Sales_Print_Dv() As DataView
        Dim WhereStr As String = String.Empty

        WhereStr = " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " Bill_Paym_Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        ' Returns one summary row. Where no bills match, isnull turns the MIN, MAX and SUM results
        ' into 0, and Count gives 0.
        SqlQuery = "Select isnull(min(bill_ref_no), 0) Min_Billno"
        SqlQuery += ", isnull(max(bill_ref_no), 0) Max_Billno"
        SqlQuery += ", Count(bill_ref_no) Total_Bills"
        SqlQuery += ", isnull(Sum(bill_Total_Qty), 0) Total_Qty"
        SqlQuery += ", isnull(Sum(bill_Net_Amt), 0) Bill_Net_Amt"
        ' If any of the four discount columns is NULL in a row, that row's total is NULL, and Sum
        ' skips it.
        SqlQuery += ", isnull(Sum(Bill_Item_Disc_Amt + Bill_Item_Disc2_Amt + Bill_Cash_Disc1_Amt + Bill_Cash_Disc2_Amt), 0) Bill_Disc_Amt"
        SqlQuery += ", isnull(Sum(Bill_Vat_Amt), 0) Bill_Vat_Amt"
        SqlQuery += " from tran_sales_head"
        SqlQuery += " inner join ("
        ' DISTINCT keeps a bill that was paid with several tenders from being joined, and so
        ' summed, more than once.
        SqlQuery += " Select distinct Bill_Paym_Tran_no"
        SqlQuery += " from Tran_Paym_Dtl"
        SqlQuery += " where Bill_Paym_Tran_type = 15"
        SqlQuery += " and " & WhereStr
        SqlQuery += " ) paym on Bill_no = Bill_Paym_Tran_no"

        Con.Remove_DataTable("SessSettle_Print_Sales", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Sales", False)

        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_Print_Sales"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessSettle_Print_Void_Dv() As DataView
        Dim WhereStr As String = String.Empty

        ' Returns an empty view when void details are turned off.
        If Val(Prop_Print_Void_Details_in_Settlement) = 0 Then
            Return New DataView
        End If

        WhereStr = " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " Bill_Paym_Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        ' Lists each distinct sales bill of the sessions once, then joins its detail lines with a
        ' non-zero void quantity and their item names, giving one row per voided item line.
        SqlQuery = "Select * from ("
        SqlQuery += " Select distinct Bill_No, Bill_Ref_no, h.Ctr_Code, Bill_Paym_Tran_no"
        SqlQuery += " from Tran_Paym_Dtl"
        SqlQuery += " inner join tran_sales_head h on Bill_no = Bill_Paym_Tran_no"
        SqlQuery += " where Bill_Paym_Tran_type = 15"
        SqlQuery += " and " & WhereStr
        SqlQuery += " ) h"
        SqlQuery += " inner join (Select Bill_no, Bill_Item_code, Bill_void_Qty from tran_sales_dtl where Bill_void_Qty <> 0) d on d.bill_no = h.bill_no"
        SqlQuery += " inner join (Select item_code, Item_Short_Name, Item_decimal from mast_item) i on item_code = bill_item_code"

        ' This reuses the SessSettle_Print_Sales name of the sales summary, so its rows replace
        ' that table.
        Con.Remove_DataTable("SessSettle_Print_Sales", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Sales", False)

        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_Print_Sales"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessSettle_CashDenom_Print_Dtl_Dv() As DataView
        Dim WhereStr As String = String.Empty

        WhereStr = " SesDen_Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " SesDen_Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        ' Counts and amounts are summed per denomination across the chosen sessions, for tender
        ' types 1 and 5 only.
        SqlQuery = "select SesDen_Tender_Type, SesDen_Tender_Code, SesDen_Denom, sum(SesDen_Count) SesDen_Count, sum(SesDen_Amount) SesDen_Amount"
        SqlQuery += " from tran_sess_denom_dtl with (nolock)"
        SqlQuery += " where " & WhereStr
        SqlQuery += " and (SesDen_Tender_Type = 1 Or SesDen_Tender_Type = 5)"
        SqlQuery += " group by SesDen_Tender_Type, SesDen_Tender_Code, SesDen_Denom"

        Con.Remove_DataTable("SessSettle_CashDenom_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_CashDenom_Print_Dtl", False)

        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_CashDenom_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessSettle_Print_Expense_Dv() As DataView
        Dim WhereStr As String = String.Empty

        WhereStr = " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " Bill_Paym_Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        ' Vouchers of type 18 link to the session through their payment reference number.
        ' Ledger_Name is added for the sort order below.
        SqlQuery = "Select Ledger_Name, Tran_Voucher.* from Tran_Voucher"
        SqlQuery += " inner join (Select Ledger_Code, Ledger_Name from Mast_Acc_Ledger with (nolock)) Ledger on Ledger_code = Vouch_Ledger_Code"
        SqlQuery += " inner join (Select Bill_Paym_No from Tran_Paym_Dtl with (nolock) where " & WhereStr & ") Paym on Bill_Paym_No = Vouch_Paym_Ref_No"
        SqlQuery += " where Vouch_Tran_Type = 18"

        Con.Remove_DataTable("SessSettle_Print_Expense", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Expense", False)

        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_Print_Expense"), "", "Ledger_Name", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessSettle_Print_Income_Dv() As DataView
        Dim WhereStr As String = String.Empty

        WhereStr = " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " Bill_Paym_Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        ' Same as the expense query, with vouchers of type 19.
        SqlQuery = "Select Ledger_Name, Tran_Voucher.* from Tran_Voucher"
        SqlQuery += " inner join (Select Ledger_Code, Ledger_Name from Mast_Acc_Ledger with (nolock)) Ledger on Ledger_code = Vouch_Ledger_Code"
        SqlQuery += " inner join (Select Bill_Paym_No from Tran_Paym_Dtl with (nolock) where " & WhereStr & ") Paym on Bill_Paym_No = Vouch_Paym_Ref_No"
        SqlQuery += " where Vouch_Tran_Type = 19"

        Con.Remove_DataTable("SessSettle_Print_Income", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Income", False)

        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_Print_Income"), "", "Ledger_Name", DataViewRowState.CurrentRows)
        Return Dv
    End Function
    Private Function Get_SessSettle_Print_Payment_Dv() As DataView
        Dim WhereStr As String = String.Empty

        WhereStr = " Bill_Paym_Sess_Code = " & Val(Prop_Print_RefNo)
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            WhereStr = " Bill_Paym_Sess_Code in (" & Get_Safe_Code_List(Prop_Print_RefNo) & ")"
        End If

        ' Distributor entries of type 10 or 32 are included only when their payment line is tender
        ' type 1. Rows are sorted by ledger name.
        SqlQuery = "Select Ledger_Name, Out_Distributor.* from Out_Distributor"
        SqlQuery += " inner join (Select Ledger_Code, Ledger_Name from Mast_Acc_Ledger with (nolock)) Ledger on Ledger_code = Out_Dist_Code"
        SqlQuery += " inner join (Select Bill_Paym_No from Tran_Paym_Dtl with (nolock) where " & WhereStr & " and Bill_Paym_TenderType = 1) Paym on Bill_Paym_No = Out_Paym_Ref_No"
        SqlQuery += " where (Out_Tran_Type = 10 or Out_Tran_Type = 32)"

        Con.Remove_DataTable("SessSettle_Print_Payment", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Payment", False)

        Dim Dv As DataView = New DataView(Con_DataSet.Tables("SessSettle_Print_Payment"), "", "Ledger_Name", DataViewRowState.CurrentRows)
        Return Dv
    End Function
#End Region
End Class
