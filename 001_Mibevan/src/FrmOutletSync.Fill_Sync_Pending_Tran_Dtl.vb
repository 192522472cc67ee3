' Loads the notices behind one head-grid row into the status grid; Fill_Sync_Pending_Tran calls it
' for row 0 after loading the counts, and Dgv_RowEnter calls it for each row entered.
Partial Public Class FrmOutletSync

    ''' <summary>
    ''' Lists in the status grid the notices (Notify_Transaction) of the kind picked in row Row of
    ''' the head grid: transaction number, kind and outlet, ticked to be sent again.
    ''' </summary>
    Private Sub Fill_Sync_Pending_Tran_Dtl(ByVal Row As Integer)
        Try
            ' Clearing comes before the range check, so an out-of-range Row such as -1 still
            ' leaves the status grid empty.
            Dgv_Status.Clear_Rows(-1, FlexSync_Sto_Status)
            If Row < 0 Or Row > Dgv_Head.RowCount - 1 Then Exit Sub
            Con.Remove_DataTable("Sync_Transaction_Dtl", False)
            ' Type and action come from hidden head-grid cells; Val turns a blank Action_Taken
            ' cell into 0, so the query then asks for ready notices instead of 99.
            Con.Fill_DataSet_Params("Select Notify_Tran_No, Notify_Tran_Type, Notify_Outlet_Code from Notify_Transaction where Notify_Tran_Type = @P0 and Notify_Action_Taken = @P1 order by Notify_Tran_No",
                                    "Sync_Transaction_Dtl", Dgv_Head.Item(FlexSync_Head_Tran_Type, Row).Value & "", CInt(Val(Dgv_Head.Item(FlexSync_Head_Action_Taken, Row).Value & "")))
            With Dgv_Status
                ' With no notices the count is 0 and Math.Max gives 1, so the loop does not run
                ' and one blank row is shown.
                .RowCount = Math.Max(Con_DataSet.Tables("Sync_Transaction_Dtl").Rows.Count, 1)
                For i As Integer = 0 To Con_DataSet.Tables("Sync_Transaction_Dtl").Rows.Count - 1
                    Dim Dr As DataRow = Con_DataSet.Tables("Sync_Transaction_Dtl").Rows(i)
                    .Item(FlexSync_Sno, i).Value = i + 1
                    .Item(FlexSync_Sto_no, i).Value = Dr("Notify_Tran_No") & ""
                    .Item(FlexSync_Tran_Type, i).Value = Dr("Notify_Tran_Type") & ""
                    .Item(FlexSync_Branch_Code, i).Value = Dr("Notify_Outlet_Code") & ""
                    .Item(FlexSync_Sto_Status, i).Value = False
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Sync_Pending_Tran_Dtl", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Sync_Transaction_Dtl", False)
        End Try
    End Sub

End Class
