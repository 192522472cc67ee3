' Loads the top-level sync table definitions that match the current sync action into the
' Dgv_Status grid, one row per table, and handles the grid's display and row-entry events. The
' caller must set Outlet_Sync_Action before Fill_Sync_MasterData runs, because that value picks
' the Sync_is_Hq filter and also decides whether timestamps are reformatted. The FlexSync_* fields
' act as column keys for Dgv_Status.Item. Entering a row passes its index to
' Fill_Sync_Pending_Tran_Dtl.
Imports System.Security.Cryptography

Imports Newtonsoft.Json
Partial Public Class FrmOutletSync
    Inherits System.Windows.Forms.Form

#Region "Grid Declaration"

    ''' <summary>
    ''' Backing store for Outlet_Sync_Action, read by both the query filter and the cell formatter.
    ''' </summary>
    Private Prop_OutletSync_Action As OutletSync_Action

    ''' <summary>
    ''' These untyped fields are used as column keys in Dgv_Status.Item; CellFormatting compares
    ''' FlexSync_Table_Ts.ToString with a column Name, so that field must match its column's name,
    ''' ignoring case.
    ''' </summary>
    Private FlexSync_Sno
    Private FlexSync_DispName
    Private FlexSync_Table_Name
    Private FlexSync_Table_Pk
    Private FlexSync_Table_Exception

    Private FlexSync_Table_Ts
    Private FlexSync_Table_Is_Restrict_Update
    Private FlexSync_Table_Is_HQ
    Private FlexSync_Table_Is_Parent

    Private FlexSync_Api_Name
    Private FlexSync_Table_Response
    Private FlexSync_Table_Response_query
    Private FlexSync_Table_SQL


#End Region

#Region "Fill Sync Master"
    Private Sub Fill_Sync_MasterData()
        Dim Sync_Mst_DV As New DataView
        Try

            Sql = "Select * from Sync_Master "
            ' Only root definitions are loaded, meaning rows with an empty parent name.
            Sql = Sql & " where Sync_Table_Parent_Name = ''"
            ' Download_CRM filters Sync_is_Hq = 1, Upload_CRM filters 2, and every other action,
            ' including Download_Master, filters 0.
            If Prop_OutletSync_Action = OutletSync_Action.OutletSync_Action_Donwload_CRM Then
                Sql = Sql & " and Sync_is_Hq = 1"
            ElseIf Prop_OutletSync_Action = OutletSync_Action.OutletSync_Action_Upload_CRM Then
                Sql = Sql & " and Sync_is_Hq = 2"
            Else
                Sql = Sql & " and Sync_is_Hq = 0"
            End If
            Sql = Sql & " Order by Sync_OrderBy"

            ' Drops any leftover Sync_Master table so the fill starts from a fresh result.
            Con.Remove_DataTable("Sync_Master", False)
            Con.Fill_DataSet(Sql, "Sync_Master", False)
            Sync_Mst_DV = New DataView(Con_DataSet.Tables("Sync_Master"), "", "", DataViewRowState.CurrentRows)

            ' With no matching rows, the grid keeps whatever rows it already had; the Finally
            ' block still runs.
            If Sync_Mst_DV.Count = 0 Then Exit Sub

            With Dgv_Status
                ' Row i in the grid takes the i-th definition in Sync_OrderBy order, with serial
                ' number i + 1.
                .RowCount = Sync_Mst_DV.Count
                For i As Integer = 0 To Sync_Mst_DV.Count - 1
                    .Item(FlexSync_Sno, i).Value = i + 1
                    .Item(FlexSync_DispName, i).Value = Sync_Mst_DV(i).Item("Sync_Table_DispName").ToString & ""
                    .Item(FlexSync_Table_Name, i).Value = Sync_Mst_DV(i).Item("Sync_Table_Name").ToString & ""
                    .Item(FlexSync_Table_Pk, i).Value = Sync_Mst_DV(i).Item("Sync_Table_Pk_List").ToString & ""
                    .Item(FlexSync_Table_Exception, i).Value = Sync_Mst_DV(i).Item("Sync_Table_Exc_FieldList").ToString & ""

                    ' Val returns 0 for empty or non-numeric text, so a missing flag reads as 0.
                    .Item(FlexSync_Table_Is_HQ, i).Value = Val(Sync_Mst_DV(i).Item("Sync_is_Hq").ToString & "")
                    .Item(FlexSync_Table_Is_Restrict_Update, i).Value = Val(Sync_Mst_DV(i).Item("Sync_is_Restrict_Update").ToString & "")
                    .Item(FlexSync_Table_Is_Parent, i).Value = Val(Sync_Mst_DV(i).Item("Sync_is_Parent").ToString & "")

                    .Item(FlexSync_Api_Name, i).Value = Sync_Mst_DV(i).Item("Sync_Api_Name").ToString & ""
                    .Item(FlexSync_Table_Response, i).Value = Sync_Mst_DV(i).Item("Sync_Table_Response_FieldList").ToString & ""
                    .Item(FlexSync_Table_Response_query, i).Value = Sync_Mst_DV(i).Item("Sync_Table_Response_Query").ToString & ""

                    .Item(FlexSync_Table_SQL, i).Value = Sync_Mst_DV(i).Item("Sync_Table_Query").ToString & ""
                    .Item(FlexSync_Table_Ts, i).Value = Sync_Mst_DV(i).Item("Sync_Table_Ts").ToString & ""

                    ' Clears the status cell for each loaded row.
                    .Item(FlexSync_Status, i).Value = ""
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Sync_MasterData", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Runs after success, an error, or the early exit, so the temporary table never
            ' outlives the call.
            Con.Remove_DataTable("Sync_Master", False)
            Sync_Mst_DV.Dispose()
        End Try
    End Sub

#End Region
#Region "Dgv_Events"

    Private Sub Dgv_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        Try
            ' Under any other action, timestamps are shown as stored.
            If Prop_OutletSync_Action = OutletSync_Action.OutletSync_Action_Donwload_Master Or _
                Prop_OutletSync_Action = OutletSync_Action.OutletSync_Action_Donwload_CRM Or _
                Prop_OutletSync_Action = OutletSync_Action.OutletSync_Action_Upload_CRM Then

                With Dgv_Status
                    ' The column name is trimmed and lower-cased before the comparison, so a
                    ' column named " Sync_TS " still matches.
                    If Trim(.Columns(e.ColumnIndex).Name & "").ToLower = FlexSync_Table_Ts.ToString.ToLower Then
                        ' DateTime.TryParse uses the current culture. An empty or unparsable Ts
                        ' value is shown as it is stored.
                        Dim Ts_Value As DateTime
                        ' A value that parses as 5 March at 14:07 is displayed as 05/03/<year>
                        ' 14:07, using a 24-hour clock.
                        If DateTime.TryParse(Convert.ToString(e.Value), Ts_Value) Then e.Value = Format(Ts_Value, "dd/MM/yyyy HH:mm")
                    End If

                End With

            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellFormatting", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Dgv_RowEnter(sender As Object, e As DataGridViewCellEventArgs)
        Try
            ' e.RowIndex is the index of the row being entered.
            Fill_Sync_Pending_Tran_Dtl(e.RowIndex)

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_RowEnter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region


#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property Outlet_Sync_Action As OutletSync_Action
        Get
            Return Prop_OutletSync_Action
        End Get
        Set(ByVal value As OutletSync_Action)
            Prop_OutletSync_Action = value
        End Set
    End Property
#End Region
End Class
