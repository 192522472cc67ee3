' Dispatches the form's current sync action to routines that write grid edits to the database,
' then refreshes the affected grid. Outlet_Sync_Selling_Update copies each row's new prices onto
' that item's batches. Outlet_Sync_Upload_Sto clears the action flag on the notification records
' of ticked rows. Both share the Sql string and the Con connection. Each opens Con, begins a
' transaction, writes every row, and commits once; any exception rolls back the whole batch and
' shows a message.
Imports C1.Win.C1Report
Imports System.Data.SqlClient
Partial Public Class FrmOutletSync
    Inherits System.Windows.Forms.Form

#Region "Navigate"

    Private FlexSync_Sto_no
    Private FlexSync_Tran_Type
    Private FlexSync_Branch_Code

#End Region

    ''' <summary>
    ''' Both download actions run the same master sync. Each writing routine catches its own errors,
    ''' so the grid refill still runs after a rollback.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs)
        Try

            If Prop_OutletSync_Action = OutletSync_Action.OutletSync_Action_Donwload_Master Then
                Outlet_Sync_Master()

            ElseIf Prop_OutletSync_Action = OutletSync_Action.OutletSync_Action_Donwload_CRM Then
                Outlet_Sync_Master()
            ElseIf Prop_OutletSync_Action = OutletSync_Action.OutletSync_Action_Upload_CRM Then
                Upload_2_HQ()

            ElseIf Prop_OutletSync_Action = OutletSync_Action.OutletSync_Action_Notify_Transaction Then
                Outlet_Sync_Upload_Sto()
                Fill_Sync_Pending_Tran()

            ElseIf Prop_OutletSync_Action = OutletSync_Action.OutletSync_Action_SinglePrice_Update Then
                Outlet_Sync_Selling_Update()
                Fill_Sync_SellingData()
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Button_Click", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub

    Private Sub Outlet_Sync_Selling_Update()


        Sql = String.Empty
        Dim Dv_Cur_SellingUpdate_BatchList As New DataView

        Try


            Con.Open()
            Con.BeginTransaction()

            With Dgv_Status
                For I = 0 To .RowCount - 1
                    Sql = " select max(batch_code) as batch_code"
                    Sql += " from mast_item_batch with (nolock)"
                    ' Val turns a blank or non-numeric item code into 0.
                    Sql += " where batch_item_code = " & Val(Dgv_Status.Item(FlexSelling_ItemCode, I).value)
                    ' Grouping by location returns one maximum per location, so only the newest
                    ' batch at each location is repriced. For example, batches 10 and 12 at one
                    ' location and 15 at another yield 12 and 15.
                    Sql += " Group by Batch_Loca"
                    ' Drops the previous row's table so the view holds only this item's batches.
                    Con.Remove_DataTable("Sync_Selling_Update", False)
                    Con.Fill_DataSet(Sql, "Sync_Selling_Update", False)
                    Dv_Cur_SellingUpdate_BatchList = New DataView(Con_DataSet.Tables("Sync_Selling_Update"), "", "", DataViewRowState.CurrentRows)

                    For J = 0 To Dv_Cur_SellingUpdate_BatchList.Count - 1

                        ' Val turns a blank price cell into 0, so an empty cell writes zero.
                        Sql = "Update mast_item_batch Set Batch_Selling = " & Val(.Item(FlexSelling_NewSelling, I).value)
                        Sql += ", Batch_Mrp = " & Val(.Item(FlexSelling_NewMrp, I).value)
                        Sql += ", Batch_WS_Price1 = " & Val(.Item(FlexSelling_NewWS1, I).value)
                        Sql += ", Batch_WS_Price2 = " & Val(.Item(FlexSelling_NewWS2, I).value)
                        Sql += ", Batch_WS_Price3 = " & Val(.Item(FlexSelling_NewWS3, I).value)

                        Sql += " where Batch_Code = " & Val(Dv_Cur_SellingUpdate_BatchList(J)("batch_code").ToString)
                        Con.Execute(Sql)

                    Next
                Next
            End With
            ' Commits only after every row succeeds, so prices are never left partly updated.
            Con.CommitTransaction()

        Catch ex As Exception
            Con.RollBack()
            Bp_Confirm(ex.Message, "Selling Update", MessageBoxIcon.Error)
        Finally
            ' Runs on success and on failure.
            Con.Remove_DataTable("Sync_Selling_Update", False)
            Dv_Cur_SellingUpdate_BatchList.Dispose()
        End Try

    End Sub

    Private Sub Outlet_Sync_Upload_Sto()

        Sql = String.Empty

        Try

            Con.Open()
            Con.BeginTransaction()
            With Dgv_Status
                For I = 0 To .RowCount - 1

                    ' Only rows whose status cell is true get written.
                    Dim Is_Send As Boolean = .Item(FlexSync_Sto_Status, I).Value

                    If Is_Send = True Then

                        Sql = "Update Notify_Transaction Set Notify_Action_Taken = " & 0
                        Sql += " where Notify_Tran_No = " & Val(.Item(FlexSync_Sto_no, I).value)
                        ' Trimming the type and doubling its apostrophes keeps the quoted literal
                        ' well formed.
                        Sql += " and Notify_Tran_Type = '" & Replace(Trim(.Item(FlexSync_Tran_Type, I).value), "'", "''")
                        Sql += "' and Notify_Outlet_Code = " & Val(Dgv_Status.Item(FlexSync_Branch_Code, I).value)
                        Con.Execute(Sql)

                    End If

                Next
            End With


            ' Committing once makes all flag changes apply together; the rollback below discards
            ' them all.
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Bp_Confirm(ex.Message, "Upload", MessageBoxIcon.Error)
        End Try

    End Sub
End Class
