' Partial form code that shows the pick lists (LOVs) for distributors or branches, delivery
' schedules, open orders to edit, and reprints, and then handles whatever the user picks. One
' handler, Lov_Selected, serves every list and tells them apart by the name of the grid's parent
' control. Each cancel routine hides Pan_Lov and its list, then calls Show_Panel_ForLov.
' Hide_Panel_ForLov notes the focused control and disables the three main panels before a list is
' shown. Printing a reprint goes through Reprint_Lov_Canceled, which also handles the email
' choice.
Imports Bpartner.ClsMain.Temp
Imports Bp_Panel
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Imports ClsTransaction.Transaction
Imports System.Security.Cryptography
Partial Public Class FrmReorder
    Inherits System.Windows.Forms.Form
#Region "Frmreorder"
#Region "Panel"
    ''' <summary>
    ''' The three panels that Hide_Panel_ForLov disables while a list is open.
    ''' </summary>
    Private Pan_Top As New Bp_Panel.Bp_Panel
    Private Pan_Fill As New Bp_Panel.Bp_Panel
    Private Pan_Bot As New Bp_Panel.Bp_Panel
#End Region
#End Region

#Region "Lov"
#Region "Dist Lov"
#End Region
#Region "ReprintLov"
#End Region
#Region "Edit Lov"
    ''' <summary>
    ''' Lists open orders for the distributor so one can be loaded for editing.
    ''' </summary>
    Private Lov_Edit As New ZendeNo.Bp_Lov
#End Region
#Region "Holding Transaction Data"
    ''' <summary>
    ''' State for a held transaction that is restored when the user picks from Lov_HoldTran.
    ''' </summary>
    Private Hold_TableName_Dtl As String
    Private Hold_Seq_No As Integer
    Private All_Control_Data_2_Hold As String
    ''' <summary>
    ''' Email choice for a reprint: 0 means print only, 1 email only, 2 email and print.
    ''' </summary>
    Private Email_Status As Integer


#End Region
#Region "Lov_Schedule"
    Private Lov_Schedule As New ZendeNo.Bp_Lov
#End Region
#End Region
    ''' <summary>
    ''' Item rows of the order chosen from Lov_Edit, filled in Lov_Selected.
    ''' </summary>
    Private Edit_Dw As DataView
    ''' <summary>
    ''' Internal and reference numbers of the order being edited, set when it is picked from
    ''' Lov_Edit.
    ''' </summary>
    Private Order_No As Integer
    Private Order_Ref_No As Integer
#Region "Show Lov"

    Private Sub Show_Lov_Dist(ByVal Exec_Query As String)
        With Lov_Dist
            ' Indent requests list branches, so they need fewer columns. Caption and width lists
            ' have the same count, with zero-width first and last columns, e.g. ", Id, Name,"
            ' splits into 4 entries against widths 0, 0.15, 0.85, 0.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest Then
                .Sql_Query = Exec_Query
                .Column_Caption = ", Id, Name,"
                .Column_Width = "0, 0.15, 0.85, 0"
                .DataTableName = "Reorder_Branch_Lov"
            Else
                .Sql_Query = Exec_Query
                .Column_Caption = ", Id, Name, GST, Mobile_1, Mobile_2,"
                .Column_Width = "0, 0.15, 0.45, 0.2, 0.1, 0.1, 0"
                .DataTableName = "Reorder_Dist_Lov"
            End If
            ' The sort column is set for both the branch list and the distributor list.
            .Column_Sort = "Dist_Name"
            .Display()
        End With

    End Sub

    Private Sub Show_Schedule_Lov()
        ' Panels are disabled before the list shows so the form cannot be edited underneath it.
        Hide_Panel_ForLov()
        With Lov_Schedule
            .Display()
            .Visible = True
            Pan_Lov.Visible = True
            .Focus()
        End With
    End Sub
    Private Sub Show_Reorder_Edit()

        With Lov_Edit
            .Top = 0
            .Height = Pan_Lov.Height

            ' Lists orders with status 0 for the distributor in Txt_DistCode. Non-numeric text
            ' becomes code 0 through Val. Style 103 formats the date as dd/mm/yyyy.
            Sql = "select PurOrd_no as PurOrd_no"
            Sql += ", PurOrd_ref_no"
            Sql += ", convert(varchar(10),PurOrd_Date,103) PurOrd_Date"
            Sql += ", PurOrd_Net_Amt"
            Sql += ", isnull(Dist_name, '') Dist_name"
            Sql += " from tran_PurcOrd_head with (nolock)"
            Sql += " left outer join Mast_Distributor with (nolock) on dist_code = PurOrd_Dist_Code"
            Sql += " Where PurOrd_Status = " & 0 & " and Dist_code=" & Val(Txt_DistCode.Text) & ""
            .Sql_Query = Sql
            ' If captions map to columns by position, the blank first caption hides the internal
            ' number, so OrdNo is shown over the reference number. The widths 0 + .08 + .2 + .12 +
            ' .6 add up to 1.
            .Column_Caption = ",OrdNo,OrdDate,Amount,Distributor"
            .Column_Width = "0,0.08,.2,.12,.6"
            .Column_Sort = "PurOrd_no"
            .Column_Sort_Order = "Desc"
            .DataTableName = "Purchase_Order_Edit_Lov"
            .Display()
            .Visible = True
            Pan_Lov.Visible = True
            .Focus()
        End With

    End Sub
    Private Sub Show_RepackScheduler_Reprint()

        Hide_Panel_ForLov()
        With Lov_Reprint
            .Top = 0
            .Height = Pan_Lov.Height

            ' The number and date are aliased to the purchase-order names. Column_Sort and
            ' Lov_Selected's "PurOrd_no" lookup then work the same for every reprint list. Style
            ' 108 keeps only hh:mm:ss of the schedule time.
            Sql = "select RpkSch_no as PurOrd_no"
            Sql += ", RpkSch_ref_no"
            Sql += ", convert(varchar(10),RpkSch_Date,103) PurOrd_Date"
            Sql += ", convert(varchar(10), RpkSch_Schedule_time, 108) as RpkSch_Schedule_time"
            Sql += ", isnull(Dist_name, '') Dist_name"
            Sql += " from Tran_RepackSch_Head with (nolock)"
            Sql += " left outer join Mast_Distributor with (nolock) on dist_code = RpkSch_Dist_Code"
            Sql += " Where RpkSch_Status = 1"
            .Sql_Query = Sql
            .Column_Caption = ",No,Date,Time,Distributor"
            .Column_Width = "0,0.08,.2,.12,.6"
            .Column_Sort = "PurOrd_no"
            .Column_Sort_Order = "Desc"
            ' Reprint_Lov_Canceled reads this table name to decide which header table supplies the
            ' distributor code.
            .DataTableName = "Repack_Scheduler_Reprint_Lov"
            .Display()
            .Visible = True
            Pan_Lov.Visible = True
            .Focus()


        End With
    End Sub
    Private Sub Show_IndentRequest_Reprint()

        Hide_Panel_ForLov()
        With Lov_Reprint
            .Top = 0
            .Height = Pan_Lov.Height

            Sql = "select IndReq_no as PurOrd_no"
            Sql += ", IndReq_ref_no"
            Sql += ", convert(varchar(10),IndReq_Date,103) PurOrd_Date"
            ' The branch name is aliased as Dist_name so this reprint list has the same column
            ' names as the others.
            Sql += ", isnull(Branch_name, '') Dist_name"
            Sql += " from Tran_IndentReq_Head with (nolock)"
            Sql += " left outer join Mast_Branch with (nolock) on branch_code = IndReq_Branch_Code"
            Sql += " Where IndReq_Status = 1"
            .Sql_Query = Sql
            .Column_Caption = ",No,Date,Distributor"
            .Column_Width = "0,0.08,.2,.72"
            .Column_Sort = "PurOrd_no"
            .Column_Sort_Order = "Desc"
            .DataTableName = "Indent_Request_Reprint_Lov"
            .Display()
            .Visible = True
            Pan_Lov.Visible = True
            .Focus()


        End With
    End Sub
#End Region

#Region "LOV Selected Events"

    ''' <summary>
    ''' The sender is used late-bound, so the grid members are resolved at run time. The three
    ''' guards stop on an empty grid, no current row, or a negative row index.
    ''' </summary>
    Private Sub Lov_Selected(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With sender
                If .RowCount = 0 Then Exit Sub
                If .CurrentRow Is Nothing Then Exit Sub
                If Val(.CurrentRow.Index) < 0 Then Exit Sub

                ' Names are compared in upper case, so differences in case between the control
                ' names do not matter.
                If sender.parent.name.ToString.ToUpper = Lov_Dist.Name.ToUpper Then
                    ' The distributor data is filled before the list closes, while its current row
                    ' still points at the chosen distributor.
                    Fill_Dist_Data(.currentrow.index, Lov_Dist.Get_DataView, False, 0, True)
                    Dist_Lov_Canceled()


                    ' The damage stock lookup reads the Dist_Code column from the chosen row of
                    ' the same grid.
                    Load_Damage_Stock_Details(Val(.item(.columns("Dist_Code").index, .currentrow.index).Value), Me)

                    SendKeys.Send("{tab}") ' To call the Cellvaluechange event at Dgv_Item (for updating total row_count)


                ElseIf sender.parent.name.ToString.ToUpper = Lov_Reprint.Name.ToUpper Then
                    ' The column as the reprint lists alias it (Mono's grid finds a column by its exact name).
                    Reprint_Lov_Canceled(Val(.Item("PurOrd_no", .CurrentRow.Index).value))


                ElseIf sender.parent.name.ToString.ToUpper = Lov_HoldTran.Name.ToUpper Then
                    ' Cell formatting is switched off before the held rows are loaded into
                    ' Dgv_Item.
                    Dgv_Item.Enable_Cell_Formating = False
                    Hold_Seq_No = Val(.Item("Hold_No", .CurrentRow.Index).Value)
                    ' The held header and detail tables and the stored control data are restored
                    ' for the chosen hold number.
                    Fill_Hold_Data(Me, New Bp_dataGridView, Hold_Seq_No, Hold_TableName_Head, Hold_TableName_Dtl, All_Control_Data_2_Hold, Lov_HoldTran.Name, Lov_HoldTran_Dtl.Name)
                    HoldTran_Lov_Canceled()

                    Dgv_Item.CurrentCell.Selected = True
                    Dgv_Item.Focus()

                ElseIf sender.parent.name.ToString.ToUpper = Lov_Edit.Name.ToUpper Then


                    ' The chosen order's numbers are kept in form fields for the later save or
                    ' update.
                    Order_No = Val(.Item("purord_no", .CurrentRow.Index).value)
                    Order_Ref_No = Val(.Item("purord_Ref_No", .Currentrow.Index).value)

                    ' The distributor's active items are joined to the lines and notes of the
                    ' chosen order, giving quantity and remarks per item in name order.
                    Sql = "Select DistItem_Item_Code,Isnull(PurOrd_Qty,'') as Qty,Isnull(PurOrd_Remarks,'') As Remarks From Mast_Dist_Item_Dtl"
                    Sql += " left outer Join Tran_PurcOrd_Head H on DistItem_Dist_code=PurOrd_Dist_Code"
                    Sql += " left Join Tran_PurcOrd_Dtl D On Distitem_item_code=PurOrd_Item_Code and h.PurOrd_No=D.PurOrd_No"
                    Sql += " Left Outer join Tran_PurcOrd_Dtl_Note Note on Note.PurOrd_No=D.PurOrd_No And D.PurOrd_Item_code=Note.PurOrd_Item_code"
                    Sql += " Inner Join Mast_Item on Item_code=Distitem_item_code and Item_Status = 1"
                    Sql += " Where DistItem_Dist_code=" & Val(Txt_DistCode.Text) & " and H.purOrd_no=" & Val(.Item("purord_no", .CurrentRow.Index).Value)
                    Sql += " Order by item_Name"
                    ' The old table is dropped first, so a previous edit's rows do not mix with
                    ' the new fill.
                    Con.Remove_DataTable("Reorder_Edit_Data", False)
                    Con.Fill_DataSet(Sql, "Reorder_Edit_Data", False)
                    ' An unfiltered, unsorted view over all current rows of the newly filled
                    ' table.
                    Edit_Dw = New DataView(Con.Con_DataSet.Tables("Reorder_Edit_Data"), "", "", DataViewRowState.CurrentRows)


                    Pan_Lov.Visible = False
                    Lov_Edit.Visible = False
                    ' Row 0 of the edit list's view, the True flag and the distributor code are
                    ' passed, unlike the distributor-list path.
                    Fill_Dist_Data(0, Lov_Edit.Get_DataView, True, Val(Txt_DistCode.Text), True)

                ElseIf sender.parent.name.ToString.ToUpper = Lov_Schedule.Name.ToUpper Then
                    ' The schedule name and time are joined by a tab into the name box, while the
                    ' code box takes the numeric schedule code. For example, "12" stays "12", and
                    ' text with no leading digits becomes "0".
                    Txt_DistName.Text = .Item("Sch_Name", .CurrentRow.Index).value & vbTab & .Item("Time", .CurrentRow.Index).value
                    Txt_DistCode.Text = Val(Val(.Item("Sch_code", .CurrentRow.Index).value))

                    Pan_Lov.Visible = False
                    Lov_Schedule_Cancelled()
                End If

            End With
        Catch ex As Exception
            ' Errors are reported with the method name, and the selection is abandoned.
            ShowErrorMsg(Me.Name, "Lov_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    Private Sub HoldTran_Lov_Canceled()
        Try

            Pan_Lov.Visible = False
            Lov_HoldTran.Visible = False
            Lov_HoldTran_Dtl.Visible = False
            Show_Panel_ForLov()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "HoldTran_Lov_Canceled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Dist_Lov_Canceled()
        Try

            Pan_Lov.Visible = False
            Lov_Dist.Visible = False
            Show_Panel_ForLov()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dist_Lov_Canceled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Lov_Edit_Cancelled()
        Try

            Pan_Lov.Visible = False
            Lov_Edit.Visible = False
            Show_Panel_ForLov()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Edit_Cancelled", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub
    Private Sub Lov_Schedule_Cancelled()
        Try

            Pan_Lov.Visible = False
            Lov_Schedule.Visible = False
            Show_Panel_ForLov()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Schedule_Cancelled", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' Serves as both cancel and print: a number of 0 or less only closes the list, while a
    ''' positive number prints first.
    ''' </summary>
    Private Sub Reprint_Lov_Canceled(ByVal PurcOrd_No As Long)
        Try
            If Val(PurcOrd_No) > 0 Then

                ' The distributor code is read from the header table of the list the number came from.
                Dim Dist_Code_Sql As String = "Select PurOrd_Dist_Code from Tran_PurcOrd_Head with (nolock) where PurOrd_No = " & Val(PurcOrd_No)
                ' The header table is chosen by the table name the Show routine gave the list. The
                ' query defaults to purchase orders.
                If Lov_Reprint.DataTableName = "Repack_Scheduler_Reprint_Lov" Then
                    Dist_Code_Sql = "Select RpkSch_Dist_Code from Tran_RepackSch_Head with (nolock) where RpkSch_No = " & Val(PurcOrd_No)
                End If
                If Lov_Reprint.DataTableName = "Indent_Request_Reprint_Lov" Then
                    ' Indent requests go to a branch, so no distributor email option applies.
                    Email_Status = 0
                Else
                    ' An empty or null result becomes 0 through the appended "" and Val.
                    ' Email_Status is tested after this call.
                    Check_Email_Settings(Val(Con.GetValue(Dist_Code_Sql) & ""))
                End If

                If Email_Status <> 0 Then
                    ' The three results set Email_Status to 0, 1 or 2, in the order of the three
                    ' button labels. Any other result leaves Email_Status unchanged.
                    Select Case Bp_Confirm("<SIZE=10><B>Sent Email</B></SIZE> option enabled for this distributor" & vbLf & vbLf & "Please select the below option to proceed", "Print", MessageBoxIcon.Question, 1, "&Print Only", "&Email Only", "&Email && Print")
                        Case MsgBoxResult.Yes
                            Email_Status = 0

                        Case MsgBoxResult.No
                            Email_Status = 1

                        Case MsgBoxResult.Cancel
                            Email_Status = 2

                    End Select
                End If

                ' The print routine is chosen by transaction type, not by which reprint list was
                ' open.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_scheduler Then
                    PrintRepackScheduler(PurcOrd_No, True, False, True)
                Else
                    PrintPurchaseOrder(PurcOrd_No, True, False, True)
                End If

            End If
            ' The list closes whether or not anything was printed.
            Pan_Lov.Visible = False
            Lov_Reprint.Visible = False
            Show_Panel_ForLov()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Reprint_Lov_Canceled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#Region "Show_Panel_ForLov"

    Private Sub Hide_Panel_ForLov()
        Try
            ' The focused control is noted first, since disabling the panel that holds it can move
            ' focus away.
            Get_Focus_Ctrl_BfrLOV()
            With Me
                .Pan_Top.Enabled = False
                .Pan_Fill.Enabled = False
                .Pan_Bot.Enabled = False
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Hide_Panel_ForLov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region
End Class
