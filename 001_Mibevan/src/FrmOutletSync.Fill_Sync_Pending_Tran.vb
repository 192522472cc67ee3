' Builds a summary of transactions that are waiting on outlet sync, one grid row per transaction
' kind and state. A single union query counts header rows that have a matching Notify_Transaction
' entry, and the result is loaded into a named table in the shared dataset. The values are then
' copied cell by cell into Dgv_Head, and the detail pane is filled for the first row. The named
' table is dropped before the load and again in Finally, so the dataset never keeps it between
' calls.
Imports Newtonsoft.Json.Linq
Partial Public Class FrmOutletSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Summary grid whose rows are rebuilt from scratch on every fill.
    ''' </summary>
    Friend WithEvents Dgv_Head As New Bp_Dgv

    ''' <summary>
    ''' These fields are declared without a type, so they are Object; each one is passed as the
    ''' column argument of the grid's Item lookup.
    ''' </summary>
    Private FlexSync_Head_Tran_Type
    Private FlexSync_Head_Tran_Desc
    Private FlexSync_Head_Count
    Private FlexSync_Head_Action_Taken
    ''' <summary>
    ''' Passed as the column argument when the status grid is cleared at the start of a fill.
    ''' </summary>
    Private FlexSync_Sto_Status


    ''' <summary>
    ''' Fills Dgv_Head with counts per transaction type and action code, then shows the details of
    ''' the first row.
    ''' </summary>
    Private Sub Fill_Sync_Pending_Tran()
        Dim DV_Sync_Transaction_Head As New DataView
        Try

            ' Both grids are cleared before querying, so a failed or empty load leaves them empty
            ' rather than showing stale counts.
            Dgv_Head.Clear_Rows(-1, FlexSync_Head_Tran_Desc)
            Dgv_Status.Clear_Rows(-1, FlexSync_Sto_Status)

            ' Each branch uses Count(*) with no GROUP BY, so it always returns exactly one row,
            ' even when the count is zero. The fifteen branches therefore give fifteen rows, in
            ' this order. Action code 99 is labelled "Pending for upload" and 0 is labelled "Ready
            ' to Sync" or a convert step.
            Sql = "select 'STO' Tran_Type, 'Pending for upload' Tran_Desc, Count(*) Tran_Count, 99 Action_Taken from Tran_STO_Head "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 99 and Notify_Outlet_Code = Sto_Branch_Code and Notify_Tran_No = Sto_No and Notify_Tran_Type = 'STO'"
            Sql = Sql & " where Notify_Action_Taken = 99"

            Sql = Sql & " union all"
            Sql = Sql & " select 'STO' Tran_Type, 'Ready to Sync' Tran_Desc, Count(*) Tran_Count, 0 Action_Taken from Tran_STO_Head "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = Sto_Branch_Code and Notify_Tran_No = Sto_No and Notify_Tran_Type = 'STO'"
            Sql = Sql & " where Notify_Action_Taken = 0"

            Sql = Sql & " union all"
            ' Oms_ header tables match Notify_Outlet_Code against the source branch column rather
            ' than the local branch, and only action code 0 is counted for them.
            Sql = Sql & " select 'STI' Tran_Type, 'Ready to convert to STI' Tran_Desc, Count(*) Tran_Count, 0 Action_Taken from Oms_Tran_STO_Head "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = Sto_Source_Branch_Code and Notify_Tran_No = Sto_No and Notify_Tran_Type = 'STI'"
            Sql = Sql & " where Notify_Action_Taken = 0"


            Sql = Sql & " union all"
            Sql = Sql & " select 'SAL' Tran_Type, 'Pending for upload' Tran_Desc, Count(*) Tran_Count, 99 Action_Taken from Tran_Sales_Head "
            ' Because of this inner join, a sales bill is counted only if its customer code is
            ' found in View_Customer; the same holds for distributors at the purchase return and
            ' purchase order branches.
            Sql = Sql & " inner join View_Customer on Cust_Code = Bill_Cust_Code "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 99 and Notify_Outlet_Code = Branch_Code and Notify_Tran_No = Bill_No and Notify_Tran_Type = 'SAL'"
            Sql = Sql & " where Notify_Action_Taken = 99"

            Sql = Sql & " union all"
            Sql = Sql & " select 'SAL' Tran_Type, 'Ready to Sync' Tran_Desc, Count(*) Tran_Count, 0 Action_Taken from Tran_Sales_Head "
            Sql = Sql & " inner join View_Customer on Cust_Code = Bill_Cust_Code "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = Branch_Code and Notify_Tran_No = Bill_No and Notify_Tran_Type = 'SAL'"
            Sql = Sql & " where Notify_Action_Taken = 0"

            Sql = Sql & " union all"
            Sql = Sql & " select 'PUR' Tran_Type, 'Ready to convert to Purchase' Tran_Desc, Count(*) Tran_Count, 0 Action_Taken from Oms_Tran_Sales_Head "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = Bill_Source_Branch_Code and Notify_Tran_No = Bill_No and Notify_Tran_Type = 'PUR'"
            Sql = Sql & " where Notify_Action_Taken = 0"


            Sql = Sql & " union all"
            Sql = Sql & " select 'PURRET' Tran_Type, 'Pending for upload' Tran_Desc, Count(*) Tran_Count, 99 Action_Taken from Tran_PurcRet_Head "
            Sql = Sql & " inner join View_Distributor on Dist_Code = PurRet_Dist_Code "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 99 and Notify_Outlet_Code = Branch_Code and Notify_Tran_No = PurRet_No and Notify_Tran_Type = 'PURRET'"
            Sql = Sql & " where Notify_Action_Taken = 99"

            Sql = Sql & " union all"
            Sql = Sql & " select 'PURRET' Tran_Type, 'Ready to Sync' Tran_Desc, Count(*) Tran_Count, 0 Action_Taken from Tran_PurcRet_Head "
            Sql = Sql & " inner join View_Distributor on Dist_Code = PurRet_Dist_Code "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = Branch_Code and Notify_Tran_No = PurRet_No and Notify_Tran_Type = 'PURRET'"
            Sql = Sql & " where Notify_Action_Taken = 0"

            Sql = Sql & " union all"
            Sql = Sql & " select 'SALRET' Tran_Type, 'Ready to convert to Sales Return' Tran_Desc, Count(*) Tran_Count, 0 Action_Taken from Oms_Tran_PurcRet_Head "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = PurRet_Source_Branch_Code and Notify_Tran_No = PurRet_No and Notify_Tran_Type = 'SALRET'"
            Sql = Sql & " where Notify_Action_Taken = 0"

            Sql = Sql & " union all"
            Sql = Sql & " select 'INDREQ' Tran_Type, 'Pending for upload' Tran_Desc, Count(*) Tran_Count, 99 Action_Taken from Tran_IndentReq_Head "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 99 and Notify_Outlet_Code = IndReq_Branch_Code and Notify_Tran_No = IndReq_No and Notify_Tran_Type = 'INDREQ'"
            Sql = Sql & " where Notify_Action_Taken = 99"

            Sql = Sql & " union all"
            Sql = Sql & " select 'INDREQ' Tran_Type, 'Ready to Sync' Tran_Desc, Count(*) Tran_Count, 0 Action_Taken from Tran_IndentReq_Head "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = IndReq_Branch_Code and Notify_Tran_No = IndReq_No and Notify_Tran_Type = 'INDREQ'"
            Sql = Sql & " where Notify_Action_Taken = 0"

            Sql = Sql & " union all"
            Sql = Sql & " select 'INDLOAD' Tran_Type, 'Ready to load Indent' Tran_Desc, Count(*) Tran_Count, 0 Action_Taken from Oms_Tran_IndentReq_Head "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = IndReq_Source_Branch_Code and Notify_Tran_No = IndReq_No and Notify_Tran_Type = 'INDLOAD'"
            Sql = Sql & " where Notify_Action_Taken = 0"


            Sql = Sql & " union all"
            Sql = Sql & " select 'POREQ' Tran_Type, 'Pending for upload' Tran_Desc, Count(*) Tran_Count, 99 Action_Taken from Tran_PurcOrd_Head "
            Sql = Sql & " inner join View_Distributor on Dist_Code = PurOrd_Dist_Code "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 99 and Notify_Outlet_Code = Branch_Code and Notify_Tran_No = PurOrd_No and Notify_Tran_Type = 'POREQ'"
            Sql = Sql & " where Notify_Action_Taken = 99"

            Sql = Sql & " union all"
            Sql = Sql & " select 'POREQ' Tran_Type, 'Ready to Sync' Tran_Desc, Count(*) Tran_Count, 0 Action_Taken from Tran_PurcOrd_Head "
            Sql = Sql & " inner join View_Distributor on Dist_Code = PurOrd_Dist_Code "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = Branch_Code and Notify_Tran_No = PurOrd_No and Notify_Tran_Type = 'POREQ'"
            Sql = Sql & " where Notify_Action_Taken = 0"

            Sql = Sql & " union all"
            Sql = Sql & " select 'POLOAD' Tran_Type, 'Ready to convert to Purchase Order' Tran_Desc, Count(*) Tran_Count, 0 Action_Taken from Oms_Tran_PurcOrd_Head "
            Sql = Sql & " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = PurOrd_Source_Branch_Code and Notify_Tran_No = PurOrd_No and Notify_Tran_Type = 'POLOAD'"
            Sql = Sql & " where Notify_Action_Taken = 0"

            ' Drops any leftover copy of the table so that the load starts with no earlier rows.
            Con.Remove_DataTable("Sync_Transaction_Head", False)

            Con.Fill_DataSet(Sql, "Sync_Transaction_Head", False)
            ' No filter and no sort, so the view keeps the union order, and row indexes line up
            ' with the query branches.
            DV_Sync_Transaction_Head = New DataView(Con_DataSet.Tables("Sync_Transaction_Head"), "", "", DataViewRowState.CurrentRows)

            ' Leaving here skips both the grid fill and the detail refresh, but Finally still
            ' drops the table.
            If DV_Sync_Transaction_Head.Count = 0 Then Exit Sub
            With Dgv_Head
                ' The grid is sized to match the view. For example, 15 result rows give grid rows
                ' 0 to 14, numbered 1 to 15 in the serial column.
                .RowCount = DV_Sync_Transaction_Head.Count
                For i = 0 To DV_Sync_Transaction_Head.Count - 1
                    .Item(FlexSync_Sno, i).value = i + 1
                    ' Appending "" makes each cell value a String.
                    .Item(FlexSync_Head_Tran_Type, i).value = DV_Sync_Transaction_Head(i).Item("Tran_Type").ToString & ""
                    .Item(FlexSync_Head_Tran_Desc, i).value = DV_Sync_Transaction_Head(i).Item("Tran_Desc").ToString & ""
                    .Item(FlexSync_Head_Count, i).value = DV_Sync_Transaction_Head(i).Item("Tran_Count").ToString & ""
                    ' The action code is stored with the row because the same type appears twice,
                    ' once with 99 and once with 0, and only this column tells those rows apart.
                    .Item(FlexSync_Head_Action_Taken, i).value = DV_Sync_Transaction_Head(i).Item("Action_Taken").ToString & ""
                Next
                ' Clears any selection left from the previous fill.
                .ClearSelection()
            End With

            ' Loads the details for grid row 0, which with this query order is the STO "Pending
            ' for upload" row.
            Fill_Sync_Pending_Tran_Dtl(0)

        Catch ex As Exception
            ' Any failure is reported with the form name and method name; rows already written to
            ' the grid stay there.
            ShowErrorMsg(Me.Name, "Fill_Sync_Pending_Tran", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Runs on every path, including the early exit; the grid keeps its copied values after
            ' the table is gone.
            Con.Remove_DataTable("Sync_Transaction_Head", False)
            DV_Sync_Transaction_Head.Dispose()
        End Try

    End Sub


End Class
