' Builds the restaurant session settlement printout from six aggregate SQL queries over ticket,
' payment and master tables. Each query's result is loaded into a named table of the shared
' dataset and wrapped in a DataView held in a class-level field.
' Print_Session_Restaurant_Settlement fills all six views, calls the text-mode print routine, then
' removes the tables and disposes the views, so the views are only usable between those two steps.
' Every query builder picks its filter the same way: by payment session code when a reference
' number is set, otherwise by a single date or a date range. All but the tender query can widen
' that filter to also take rows with Pending = 0.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Bp_Panel.BplCommon
Imports Bpartner.ModCommon_Variables


Partial Public Class Cls_Print

    ''' <summary>
    ''' The six results go to class-level fields rather than locals, so they stay available to the
    ''' print call and are released only after it returns.
    ''' </summary>
    Public Sub Print_Session_Restaurant_Settlement()
        Dv_Head = Get_SessSettle_Restaurant_Print_Head_Dv()
        Dv_Tender = Get_SessSettle_Print_Tender_Dv()
        Dv_Dtl = Get_SessSettle_Print_Count_Dv()
        Dv_Sales = Get_SessSettle_Print_User_Dv()
        Dv_Paym = Get_SessSettle_Print_Categ_Dv()
        Dv_Category = Get_SessSettle_Print_IntCateg_Dv()

        ' With Prop_DosMode_Print false nothing is printed, but the queries still run and their
        ' tables are still cleaned up below.
        If Prop_DosMode_Print Then
            If Prop_Print_Job_Id = 1 Then
                SessSettlement_Restaurant_DosPrint_Job_01()
            Else
                SessSettlement_Restaurant_DosPrint_Job_01()
            End If
        Else

        End If
        ' These names must match the ones passed to Fill_DataSet by the builders, or the tables
        ' stay in the shared dataset. SessSettle_Print_Paym holds the major-category totals and
        ' SessSettle_Print_Sales holds the per-user totals.
        Con.Remove_DataTable("SessSettle_Print_Head", False)
        Con.Remove_DataTable("SessSettle_Print_Dtl", False)
        Con.Remove_DataTable("SessSettle_Print_Sales", False)
        Con.Remove_DataTable("SessSettle_Print_Paym", False)
        Con.Remove_DataTable("SessSettle_Print_Tender", False)
        Con.Remove_DataTable("SessSettle_Print_IntCat", False)

        Dv_Head.Dispose()
        Dv_Tender.Dispose()
        Dv_Dtl.Dispose()
        Dv_Sales.Dispose()
        Dv_Paym.Dispose()
        Dv_Category.Dispose()

    End Sub


    ''' <summary>
    ''' Uses aggregates with no GROUP BY, so the query yields exactly one row even when nothing
    ''' matches. The isnull wrappers turn that empty case into zeros instead of nulls.
    ''' </summary>
    Private Function Get_SessSettle_Restaurant_Print_Head_Dv() As DataView
        Dim FilterStr As String = String.Empty
        ' The default filter is the payment session code. It is replaced by a date filter when
        ' Prop_Print_RefNo is 0.
        FilterStr = " isnull(Bill_Paym_Sess_Code, 0) = " & Val(Me.Prop_Print_RefNo)
        If Prop_Print_RefNo = 0 Then
            ' Equal dates give an equality test. Different dates give an inclusive BETWEEN over
            ' both formatted dates.
            If Prop_Print_FromDate = Prop_Print_ToDate Then
                FilterStr = " Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
            Else
                FilterStr = " Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
            End If
        End If
        ' Parenthesising keeps the original filter intact, and the OR then adds every Pending = 0
        ' ticket regardless of date or session.
        If Print_Pending_Due Then
            FilterStr = "(" & FilterStr & ") or h.Pending = 0"
        End If

        SqlQuery = "select 'Sales Total'"
        SqlQuery += ", isnull(sum(Bill_Net_Amt), 0) as Bill_Net_Amt"
        SqlQuery += ", isnull(sum(Bill_Basic_Amt), 0) as Bill_Basic_Amt"
        SqlQuery += ", isnull(sum(Bill_Item_Disc_Amt), 0) as Bill_Item_Disc_Amt"
        SqlQuery += ", isnull(sum(Bill_Cash_Disc1_Amt), 0) as Bill_Cash_Disc1_Amt"
        SqlQuery += ", isnull(sum(d.Bill_Vat_Amt), 0) as Bill_Vat_Amt"
        SqlQuery += ", isnull(sum(Bill_SrvTax_Amt), 0) as Bill_SrvTax_Amt"
        SqlQuery += ", isnull(sum(Bill_SrvChrg_Amt), 0) as Bill_SrvChrg_Amt"
        SqlQuery += ", isnull(sum(Bill_Round_Off_Amt), 0) as Bill_Round_Off_Amt"
        SqlQuery += ", isnull(Count(h.Bill_No), 0) as Ticket_Count"
        ' Pending = 1 is counted as paid and any other value as unpaid. For example, three rows
        ' with pending 1, 1 and 0 give Paid_Count 2 and UnPaid_Count 1.
        SqlQuery += ", isnull(Sum(Case when h.pending = 1 then 1 else 0 end), 0) as Paid_Count"
        SqlQuery += ", isnull(Sum(Case when h.pending = 1 then 0 else 1 end), 0) as UnPaid_Count"
        SqlQuery += ", isnull(sum(Case when h.pending = 1 then Bill_Net_Amt else 0 end), 0) as Paid_Amt"
        SqlQuery += ", isnull(sum(Case when h.pending = 1 then 0 else Bill_Net_Amt end), 0) as UnPaid_Amt"
        SqlQuery += ", isnull(avg(Bill_Net_Amt), 0) as Avg_Amt"

        SqlQuery += " from View_Ticket_Head h"
        SqlQuery += " left outer join ("
        ' VAT is summed from detail lines with Bill_Formula_Id = 20 per bill and pending flag, not
        ' taken from the head. Joining on both Bill_No and pending keeps rows with the same bill
        ' number but a different pending flag apart. The vbTab separators act as whitespace in the
        ' SQL text.
        SqlQuery += vbTab & "Select Bill_No, Pending, Sum(case when Bill_Formula_Id = 20 then Bill_Vat_Amt else 0 end) Bill_Vat_Amt from View_Ticket_Dtl"
        SqlQuery += vbTab & "group by Bill_No, Pending"
        SqlQuery += vbTab & ") d on d.Bill_No = h.Bill_No and d.pending = h.pending"
        ' The left join keeps bills with no payment row. Their Bill_Paym_Sess_Code is null, which
        ' isnull in the filter maps to 0.
        SqlQuery += " left outer join View_Bill_Payment on Bill_Paym_Tran_no = h.Bill_No"
        SqlQuery += " where " & FilterStr

        ' Removing the table first ensures it holds only this query's rows when the view is built
        ' over it.
        Con.Remove_DataTable("SessSettle_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Head", False)

        Dim DV As DataView
        ' The view uses no row filter and no sort, and shows current rows only.
        DV = New DataView(Con.Con_DataSet.Tables("SessSettle_Print_Head"), "", "", DataViewRowState.CurrentRows)
        Return DV
    End Function


    ''' <summary>
    ''' Counts detail lines rather than bills. A line with nonzero Bill_Void_qty is void and is
    ''' valued at void quantity times Bill_Selling; for example, quantity 2 at 50 adds 1 to
    ''' Void_count and 100 to Void. A line with a 100 percent item discount counts as complimentary
    ''' at its basic amount, whether or not it is void.
    ''' </summary>
    Private Function Get_SessSettle_Print_Count_Dv() As DataView
        Dim FilterStr As String = String.Empty
        FilterStr = " isnull(Bill_Paym_Sess_Code, 0) = " & Val(Me.Prop_Print_RefNo)
        If Prop_Print_RefNo = 0 Then
            If Prop_Print_FromDate = Prop_Print_ToDate Then
                FilterStr = " Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
            Else
                FilterStr = " Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
            End If
        End If
        If Print_Pending_Due Then
            ' Pending is qualified with d because both joined views carry the column.
            FilterStr = "(" & FilterStr & ") or d.Pending = 0"
        End If


        SqlQuery = "select 'Order_Count', isnull(Count(d.Bill_No), 0) as Order_Count"
        SqlQuery += ", isnull(Sum(case when Bill_Void_qty = 0 then 1 else 0 end), 0) as Submitted_Count"
        SqlQuery += ", isnull(Sum(case when Bill_Void_qty = 0 then d.Bill_Net_Amt else 0 end), 0) as Submitted"
        SqlQuery += ", isnull(Sum(case when Bill_Void_qty = 0 then 0 else 1 end), 0) as Void_count"
        SqlQuery += ", isnull(Sum(case when Bill_Void_qty = 0 then 0 else Bill_Void_qty * d.Bill_Selling end), 0) as Void"
        SqlQuery += ", isnull(Sum(case when Bill_Item_Disc_Perc = 100 then 1 else 0 end), 0) as Compl_count"
        SqlQuery += ", isnull(Sum(case when Bill_Item_Disc_Perc = 100 then d.Bill_Basic_Amt else 0 end), 0) as Compl"

        SqlQuery += " from View_Ticket_Dtl d"
        SqlQuery += " inner join View_Ticket_Head h on h.Bill_No = d.Bill_No and d.pending = h.pending"
        SqlQuery += " left outer join View_Bill_Payment on Bill_Paym_Tran_no = h.Bill_No"

        SqlQuery += " where " & FilterStr


        Con.Remove_DataTable("SessSettle_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Dtl", False)

        Dim DV As DataView
        DV = New DataView(Con.Con_DataSet.Tables("SessSettle_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
        Return DV
    End Function


    ''' <summary>
    ''' Groups payments by tender and computes each tender's share of the grand total. SUM(SUM(...))
    ''' OVER() gives the total across all groups; for example, tenders of 300 and 100 yield 75.00
    ''' and 25.00.
    ''' </summary>
    Private Function Get_SessSettle_Print_Tender_Dv() As DataView
        Dim FilterStr As String = String.Empty
        FilterStr = " isnull(Bill_Paym_Sess_Code, 0) = " & Val(Me.Prop_Print_RefNo)
        If Prop_Print_RefNo = 0 Then
            If Prop_Print_FromDate = Prop_Print_ToDate Then
                FilterStr = " Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
            Else
                FilterStr = " Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
            End If
        End If
        SqlQuery = "select Print_Name, Bill_Paym_TenderType, sum(Bill_Paym_Amount) as Bill_Paym_Amount"
        SqlQuery += ", round((Sum(Bill_Paym_Amount) * 100.00) / (Sum(Sum(Bill_Paym_Amount)) over()), 2) as ContPerc"
        SqlQuery += " from Tran_Paym_Dtl with (nolock)"
        SqlQuery += " inner join Mast_Tender on TID_Pk = Bill_Paym_TenderCode"
        SqlQuery += " inner join View_Ticket_Head on Bill_Paym_Tran_no = Bill_No"
        ' Pending = 1 and Bill_Paym_Tran_type = 15 are always appended. Print_Pending_Due is never
        ' checked here, so this query takes no Pending = 0 rows.
        SqlQuery += " where " & FilterStr & " and pending = 1"
        SqlQuery += " and Bill_Paym_Tran_type = 15"
        SqlQuery += " group by Print_Name, Bill_Paym_TenderType"

        Con.Remove_DataTable("SessSettle_Print_Tender", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Tender", False)

        Dim DV As DataView
        ' Rows are sorted by Bill_Paym_TenderType in the view, since the query itself has no ORDER
        ' BY.
        DV = New DataView(Con.Con_DataSet.Tables("SessSettle_Print_Tender"), "", "Bill_Paym_TenderType", DataViewRowState.CurrentRows)
        Return DV
    End Function


    ''' <summary>
    ''' Net sales and percentage share per major category, reached through each detail line's item.
    ''' Lines whose item or major category has no master row are dropped by the inner joins.
    ''' </summary>
    Private Function Get_SessSettle_Print_Categ_Dv() As DataView
        Dim FilterStr As String = String.Empty
        FilterStr = " isnull(Bill_Paym_Sess_Code, 0) = " & Val(Me.Prop_Print_RefNo)
        If Prop_Print_RefNo = 0 Then
            If Prop_Print_FromDate = Prop_Print_ToDate Then
                FilterStr = " Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
            Else
                FilterStr = " Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
            End If
        End If
        If Print_Pending_Due Then
            FilterStr = "(" & FilterStr & ") or d.Pending = 0"
        End If

        SqlQuery = "select Maj_Name"
        SqlQuery += ", Sum(d.Bill_Net_Amt) as Bill_Net_Amt"
        SqlQuery += ", round((Sum(d.Bill_Net_Amt) * 100.00) / (Sum(Sum(d.Bill_Net_Amt)) over()), 2) as ContPerc"
        SqlQuery += " from View_Ticket_Dtl d"
        SqlQuery += " inner join Mast_Item on Item_Code = Bill_Item_Code"
        SqlQuery += " inner join Mast_Category_Major on Maj_Code = Item_Cat_Major"
        SqlQuery += " inner join View_Ticket_Head h on h.Bill_No = d.Bill_No and h.pending = d.pending"
        SqlQuery += " left outer join View_Bill_Payment on Bill_Paym_Tran_no = h.Bill_No"
        SqlQuery += " where " & FilterStr
        SqlQuery += " group by Maj_Name"

        Con.Remove_DataTable("SessSettle_Print_Paym", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Paym", False)

        Dim DV As DataView
        DV = New DataView(Con.Con_DataSet.Tables("SessSettle_Print_Paym"), "", "", DataViewRowState.CurrentRows)
        Return DV
    End Function


    ''' <summary>
    ''' Same shape as the major-category query, but grouped through Item_Cat_Inter and
    ''' Mast_Category_Inter.
    ''' </summary>
    Private Function Get_SessSettle_Print_IntCateg_Dv() As DataView
        Dim FilterStr As String = String.Empty
        FilterStr = " isnull(Bill_Paym_Sess_Code, 0) = " & Val(Me.Prop_Print_RefNo)
        If Prop_Print_RefNo = 0 Then
            If Prop_Print_FromDate = Prop_Print_ToDate Then
                FilterStr = " Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
            Else
                FilterStr = " Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
            End If
        End If
        If Print_Pending_Due Then
            FilterStr = "(" & FilterStr & ") or d.Pending = 0"
        End If

        SqlQuery = "select Int_Name"
        SqlQuery += ", Sum(d.Bill_Net_Amt) as Bill_Net_Amt"
        SqlQuery += ", round((Sum(d.Bill_Net_Amt) * 100.00) / (Sum(Sum(d.Bill_Net_Amt)) over()), 2) as ContPerc"
        SqlQuery += " from View_Ticket_Dtl d"
        SqlQuery += " inner join Mast_Item on Item_Code = Bill_Item_Code"
        SqlQuery += " inner join Mast_Category_Inter on Int_Code = Item_Cat_Inter"
        SqlQuery += " inner join View_Ticket_Head h on h.Bill_No = d.Bill_No and h.pending = d.pending"
        SqlQuery += " left outer join View_Bill_Payment on Bill_Paym_Tran_no = h.Bill_No"
        SqlQuery += " where " & FilterStr
        SqlQuery += " group by Int_Name"

        Con.Remove_DataTable("SessSettle_Print_IntCat", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_IntCat", False)

        Dim DV As DataView
        DV = New DataView(Con.Con_DataSet.Tables("SessSettle_Print_IntCat"), "", "", DataViewRowState.CurrentRows)
        Return DV
    End Function


    ''' <summary>
    ''' Net sales per user, taken from head rows joined to Mast_User on User_Id. Bills whose user
    ''' has no Mast_User row are dropped by the inner join.
    ''' </summary>
    Private Function Get_SessSettle_Print_User_Dv() As DataView
        Dim FilterStr As String = String.Empty
        FilterStr = " isnull(Bill_Paym_Sess_Code, 0) = " & Val(Me.Prop_Print_RefNo)
        If Prop_Print_RefNo = 0 Then
            If Prop_Print_FromDate = Prop_Print_ToDate Then
                FilterStr = " Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
            Else
                FilterStr = " Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
            End If
        End If
        If Print_Pending_Due Then
            ' Pending is unqualified here because only the head view is joined besides Mast_User
            ' and the payment view.
            FilterStr = "(" & FilterStr & ") or Pending = 0"
        End If

        SqlQuery = "select u.User_Name "
        SqlQuery += ", sum(Bill_Net_Amt) as Bill_Net_Amt"
        SqlQuery += " from View_Ticket_Head h"
        SqlQuery += " inner join Mast_User u on u.User_Id = h.User_Id"
        SqlQuery += " left outer join View_Bill_Payment on Bill_Paym_Tran_no = Bill_No"
        SqlQuery += " where " & FilterStr
        SqlQuery += " group by u.User_Name"

        Con.Remove_DataTable("SessSettle_Print_Sales", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Sales", False)

        Dim DV As DataView
        DV = New DataView(Con.Con_DataSet.Tables("SessSettle_Print_Sales"), "", "", DataViewRowState.CurrentRows)
        Return DV
    End Function

End Class
