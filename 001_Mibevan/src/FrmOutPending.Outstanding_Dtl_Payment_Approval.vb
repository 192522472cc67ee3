' Loads the outstanding bills for the current transaction type into the Bp_OutDtl grid and, in
' approval mode, lets the user tick bills, keeps a running count and amount, and saves the ticked
' bills as one numbered approval that is then printed. Prop_Tran_Type is the switch shared by
' every part: it picks the query, the column layout, the due-type choices and whether ticking is
' live. Dv_OutDtl is built by Fill_Outstanding_Dtl and later read by Check_Approved, so a fill
' must come before any tick is counted. Ticks flow from key or click, through CellValueChanged,
' into Check_Approved and Align_Pending_Lable. Past approvals can be listed and printed again.
Imports ZendeNo
Imports System.Data.OleDb
Partial Public Class FrmOutPending
    Inherits System.Windows.Forms.Form

#Region "Fill_Outstanding_Dtl"

    ''' <summary>
    ''' Code is passed to the chosen query builder. With Fill_Data_Grid False only Dv_OutDtl is
    ''' rebuilt and the grid is left as it was. Either way the Finally block removes the
    ''' Pending_Details table name from the shared data set again.
    ''' </summary>
    Private Sub Fill_Outstanding_Dtl(ByVal Code As Long,
                                    Optional ByVal Fill_Data_Grid As Boolean = True)
        Try

            If (Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt) Then
                Sql = Get_Query_Receipt(Code)
            ElseIf (Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt) Then
                Sql = Get_Query_DueReceipt(Code)
            ElseIf (Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment) Or (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval) Then
                Sql = Get_Query_Payment(Code)
            ElseIf (Prop_Tran_Type = ClsTransaction.Transaction.Nt_LoylatyManagement) Then
                Sql = Get_Query_Loyalty(Code)
            ElseIf (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Agent_Payment) Then
                Sql = Get_Query_Agent_Payment(Code)
            End If

            ' Any earlier table under the same name is dropped first, so the fill starts from an
            ' empty table rather than adding to old rows.
            Con.Remove_DataTable("Pending_Details", False)
            Con.Fill_DataSet(Sql, "Pending_Details", False)

            Dv_OutDtl = New DataView(Con_DataSet.Tables("Pending_Details"), "", "", DataViewRowState.CurrentRows)

            If (Fill_Data_Grid = False) Then
                Exit Sub
            End If

            Dim Tot_Amt As Double = 0

            'Align Column
            With (Bp_OutDtl)
                ' The grid stays hidden while its columns are rebuilt and is shown again only at
                ' the end.
                .Visible = False
                ' Clearing columns stops a second tick column being added on reload. The current
                ' cell (a tick just clicked) is let go first: Mono's grid cannot leave a cell whose
                ' row the clear has already removed.
                .CurrentCell = Nothing
                .Columns.Clear()
                ' Binding regenerates one column per query field, so the index-based column
                ' settings below depend on the field order of each query.
                .DataSource = Dv_OutDtl

                If (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval) Then

                    EnableDoubleBuffered(Bp_OutDtl)

                    .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .RowTemplate.MinimumHeight = 40

                    .ReadOnly = False

                    ' Ticks are stored as 1 (TrueValue), which is the value Check_Approved and the
                    ' Space handler test for.
                    Dim _TickCol As New DataGridViewCheckBoxColumn()

                    With (_TickCol)
                        .Name = "Chk_SelectCol"
                        .HeaderText = "Select"
                        ' Widths are fractions of the grid width: on a 1000 pixel grid the tick
                        ' column is 100 pixels. The visible fractions here add up to 0.965,
                        ' leaving a little room.
                        .Width = Bp_OutDtl.Width * 0.1
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .TrueValue = 1
                        .FlatStyle = FlatStyle.Flat
                        .ReadOnly = False

                    End With
                    ' Inserting at index 0 shifts every data column one place right, so in this
                    ' branch Tran_No is column 4 rather than column 3 as in the other branch.
                    .Columns.Insert(0, _TickCol)

                    .Columns(1).Visible = False
                    .Columns(2).Visible = False
                    .Columns(3).Visible = False

                    ' Tran_No 
                    With .Columns(4)
                        .HeaderText = ""
                        .Width = Bp_OutDtl.Width * 0.01
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                        'Disable Editing
                        .ReadOnly = True
                    End With

                    'Tran Code
                    With .Columns(5)
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                        'Disable Editing
                        .ReadOnly = True
                    End With

                    'Trans Type
                    With .Columns(6)
                        .Visible = False
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                        'Disable Editing
                        .ReadOnly = True
                    End With

                    'INV
                    With .Columns(7)
                        .HeaderText = "Inv No"
                        .Width = Bp_OutDtl.Width * 0.15
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                        .ReadOnly = True
                    End With

                    'Date
                    With .Columns(8)
                        .Width = Bp_OutDtl.Width * 0.15
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                        'Disable Editing
                        .ReadOnly = True
                    End With
                    'Due Date
                    With .Columns(9)
                        .Width = Bp_OutDtl.Width * 0.18
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                        'Disable Editing
                        .ReadOnly = True
                    End With
                    'Due Days
                    With .Columns(10)
                        .Width = Bp_OutDtl.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                        'Disable Editing
                        .ReadOnly = True
                    End With

                    'Bill Amt
                    With .Columns(11)
                        .Width = Bp_OutDtl.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End With

                    'Pending Amt
                    With .Columns(12)
                        .Width = Bp_OutDtl.Width * 0.16
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


                        'Disable Editing
                        .ReadOnly = True
                    End With

                    'Balance Amt
                    With .Columns(13)
                        .HeaderText = ""
                        .Width = Bp_OutDtl.Width * 0.015
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


                        'Disable Editing
                        .ReadOnly = True
                    End With

                    ' The search list is sized to lie exactly over the grid.
                    With (Lov_Search)
                        .Left = Bp_OutDtl.Left
                        .Width = Bp_OutDtl.Width

                        .Top = Bp_OutDtl.Top
                        .Height = Bp_OutDtl.Height

                    End With

                    LblDistPendingAmt.Text = "Total Bills : " & Dv_OutDtl.Count
                    ' Compute returns DBNull when there are no rows; appending "" turns that into
                    ' an empty string and Val turns it into 0, so an empty list gives a Tag of 0.
                    LblDistPendingAmt.Tag = Val(Dv_OutDtl.Table.Compute("sum(Amount)", "") & "")

                    .ClearSelection()
                Else

                    ' Without the tick column the query fields start at index 0, and the first
                    ' three are hidden.
                    .Columns(0).Visible = False
                    .Columns(1).Visible = False
                    .Columns(2).Visible = False

                    ' Tran_No 
                    With .Columns(3)
                        .HeaderText = ""
                        .Width = Bp_OutDtl.Width * 0.01
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    'Date
                    With .Columns(4)
                        ' Here the visible widths add up to 1.0 of the grid: 0.01 + 0.2 + 0.2 +
                        ' 0.15 + 0.1 + 0.33 + 0.01.
                        .Width = Bp_OutDtl.Width * 0.2
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    'Invoice Amt
                    With .Columns(5)
                        .Width = Bp_OutDtl.Width * 0.2
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    'Invoice No
                    With .Columns(6)
                        .Width = Bp_OutDtl.Width * 0.15
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    With .Columns(7)
                        .Width = Bp_OutDtl.Width * 0.1
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                        ' For loyalty this column loses its header and the next one is headed
                        ' Points.
                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_LoylatyManagement Then
                            .HeaderText = ""
                        End If
                    End With

                    With .Columns(8)
                        ' The column is tagged "Sum".
                        .Tag = "Sum"
                        .Width = Bp_OutDtl.Width * 0.33
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_LoylatyManagement Then
                            .HeaderText = "Points"
                        End If
                    End With

                    'Balance Amt
                    With .Columns(9)
                        .HeaderText = ""
                        .Width = Bp_OutDtl.Width * 0.01
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With

                    LblDistPendingAmt.Text = "Total Bills : " & Dv_OutDtl.Count
                    LblDistPendingAmt.Tag = Val(Dv_OutDtl.Table.Compute("sum(Amount)", "") & "")
                    .ClearSelection()
                End If
                .Visible = True

            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Outstanding_Dtl", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Pending_Details", False)
        End Try
    End Sub
#End Region

#Region "UI"

    ''' <summary>
    ''' Each holds the position of its item in Cmb_Duetype, set by Fill_Cmb_Duetype.
    ''' </summary>
    Private DueType_None As Integer
    Private DueType_Period As Integer

    ''' <summary>
    ''' The large font is used while any bill is ticked, the smaller one otherwise; both are applied
    ''' by Align_Pending_Lable.
    ''' </summary>
    Private ReadOnly Lbl_Font_Selected As New Font("Arial", 17, FontStyle.Bold)
    Private ReadOnly Lbl_Font_Normal As New Font("verdana", 11, FontStyle.Bold)

    ''' <summary>
    ''' Rebuilds the distributor type combo while trying to keep the user's current choice.
    ''' </summary>
    Private Sub Fill_Cmb_Dist_Type()
        Try
            Dim Cntr As Integer
            Dim Sel_Text As String
            Dim Dv_DistType As New DataView

            'Filling Combo
            Sql = "Select Dist_Type_Name, Dist_Type_Code from Mast_Dist_Type where Dist_Type_Status = 1 Order by Dist_Type_Name"
            Con.Remove_DataTable("CmbDist_Type_Mast", False)
            Con.Fill_DataSet(Sql, "CmbDist_Type_Mast", False)

            Dv_DistType = New DataView(Con_DataSet.Tables("CmbDist_Type_Mast"), "", "", DataViewRowState.CurrentRows)

            With (Cmb_DistType)
                Sel_Text = .Text
                .Items.Clear()

                ' "Show All" always sits at index 0 with code -1, ahead of the active types sorted
                ' by name.
                .Items.Add(New ItemData("Show All", CStr(-1)))

                For Cntr = 0 To Con_DataSet.Tables("CmbDist_Type_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Dv_DistType(Cntr)("Dist_Type_Name").ToString(), Dv_DistType(Cntr)("Dist_Type_Code").ToString()))
                Next

                ' If restoring the earlier text leaves the combo empty, the choice falls back to
                ' Show All. A blank earlier text leaves no selection made here.
                If Sel_Text.Trim <> "" Then
                    .Text = Sel_Text
                    If .Text = String.Empty Then
                        .SelectedIndex = 0
                    End If
                End If
            End With

            'Remove DV
            Con.Remove_DataTable("CmbDist_Type_Mast", False)
            ' The table name is dropped once the items are copied, since the combo holds its own
            ' ItemData objects.
            Dv_DistType.Dispose()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Cmb_Dist_Type", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    'Fill Due Type
    Private Sub Fill_Cmb_Duetype()
        Try
            Dim Dist_Type_List As New List(Of ItemData)

            With (Dist_Type_List)
                ' None and Over Due Days are always offered; Due Date only for payment and
                ' approval, Period only for the two receipt types. Each DueType_ takes the position
                ' its item gets here (-1 when not offered), as the queries compare SelectedIndex.
                DueType_DueDate = -1 : DueType_Period = -1
                ' Worked example: for distributor payment the indexes come out None 0, Due Date 1,
                ' Over Due Days 2, Period -1; for a customer receipt they are None 0, Over Due
                ' Days 1, Period 2, Due Date -1.
                DueType_None = .Count
                .Add(New ItemData("None", DueType_None))

                If ((Prop_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment) Or (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval)) Then
                    DueType_DueDate = .Count
                    .Add(New ItemData("Due Date", DueType_DueDate))
                End If

                DueType_DueDays = .Count
                .Add(New ItemData("Over Due Days", DueType_DueDays))

                If ((Prop_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt) Or (Prop_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt)) Then
                    DueType_Period = .Count
                    .Add(New ItemData("Period ", DueType_Period))
                End If
            End With

            'Bind by using DataSource
            Cmb_Duetype.DataSource = Dist_Type_List

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Cmb_Duetype", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "DueDate Change"
    ''' <summary>
    ''' Changing the due date only brings back the load button; the grid is reloaded when the user
    ''' presses it.
    ''' </summary>
    Private Sub Dtp_DueDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            If (Btn_Load.Visible = False) Then
                Btn_Load.Visible = True
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dtp_DueDate_ValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    'Blocking Space in Grid

    Private Sub Bp_OutDtl_KeyUp(sender As Object, e As KeyEventArgs) Handles Bp_OutDtl.KeyUp
        With (Bp_OutDtl)
            ' Every other key is suppressed. In approval mode Space toggles the tick of the current
            ' row between 1 and 0, and that change raises CellValueChanged, which recalculates the
            ' totals.
            If (e.KeyCode = Keys.Space) Then

                e.Handled = True
                e.SuppressKeyPress = True

                If (Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Outstanding_Approval) OrElse (.CurrentRow Is Nothing) Then
                    Exit Sub
                End If

                If (.CurrentRow.Index >= 0) Then
                    .CurrentCell = .Item(4, .CurrentRow.Index)
                End If

                ' A value of 0 becomes 1, and any other value becomes 0.
                If (Val(.Item(0, .CurrentRow.Index).Value) = 0) Then
                    .Item(0, .CurrentRow.Index).Value = 1
                Else
                    .Item(0, .CurrentRow.Index).Value = 0
                End If
            Else
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' A check box click does not change the bound value until the edit is committed; committing at
    ''' once raises CellValueChanged, so the totals follow each click without the user having to
    ''' leave the cell.
    ''' </summary>
    Private Sub Bp_OutDtl_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Bp_OutDtl.CellContentClick
        Try

            If (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval) Then
                If e.ColumnIndex = 0 Then
                    With (Bp_OutDtl)
                        .CommitEdit(DataGridViewDataErrorContexts.Commit)
                    End With
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Bp_OutDtl_CellContentClick", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Bp_OutDtl_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles Bp_OutDtl.CellValueChanged
        Try
            If (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval) Then
                If e.ColumnIndex = 0 Then
                    With (Bp_OutDtl)
                        Check_Approved(False)
                    End With
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Bp_OutDtl_CellValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the rows whose tick is 1 and sums their Amount column. With Data_Found True and at
    ''' least one tick, it returns True at once and leaves the label untouched; in every other case
    ''' it relays out the label, writes the totals and returns False. An exception also gives False.
    ''' </summary>
    Private Function Check_Approved(Optional ByVal Data_Found As Boolean = False) As Boolean
        Try
            Dim SelectedData As Boolean

            Dim SelectedCount As Integer
            Dim SelectedAmt As Double

            With (Bp_OutDtl)
                For Cntr As Integer = 0 To Bp_OutDtl.RowCount - 1 Step 1
                    If Val(.Item(0, Cntr).Value) = 1 Then
                        SelectedData = True
                        SelectedCount += 1
                        SelectedAmt += Val(.Item("Amount", Cntr).Value)
                    End If
                Next

                If Data_Found = True And SelectedData = True Then
                    Return True
                End If
            End With

            Align_Pending_Lable(SelectedData)

            If SelectedData = True Then
                ' Example: ticked rows of 1500 and 2500 give "Total Bills : 2 / Amt : 4,000.00".
                LblDistPendingAmt.Text = "Total Bills : " & SelectedCount & " / Amt : " &
                Format(Val(SelectedAmt), "#,##,##,###.00")
            Else
                ' With nothing ticked the label shows the count of all loaded bills again.
                LblDistPendingAmt.Text = "Total Bills : " & Dv_OutDtl.Count
            End If
            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Found True hides the top panel and enlarges the total label into its space, 20 pixels above
    ''' the customer name box. False restores the panel and a smaller centred label.
    ''' </summary>
    Private Sub Align_Pending_Lable(ByVal Found As Boolean)
        Try
            If Found = True Then
                Pan_Top.Visible = False
                With LblDistPendingAmt
                    .Font = Lbl_Font_Selected
                    .Width = 480
                    .Height = 40
                    ' Width is set before Left because Left is worked out from it. A client width
                    ' of 1000 gives Left 515 here and 795 in the normal layout.
                    .Left = Pan_Top.ClientSize.Width - .Width - 5
                    .Top = TxtCustName.Top - 20

                    .TextAlign = ContentAlignment.MiddleLeft
                    .BringToFront()
                End With
            Else
                Pan_Top.Visible = True
                With LblDistPendingAmt
                    .Font = Lbl_Font_Normal
                    .Width = 200
                    .Height = 20
                    .Left = Pan_Top.ClientSize.Width - .Width - 5
                    .Top = TxtCustName.Top

                    .TextAlign = ContentAlignment.MiddleCenter
                    .BringToFront()
                End With
            End If


        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Align_Pending_Lable", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Saves every ticked row under one new approval number inside a single database transaction.
    ''' Any failed row rolls the whole approval back. It returns True once the commit has happened.
    ''' </summary>
    Private Function Update_Payment_Approval() As Boolean
        Dim Output As String = ""

        Dim Payment_Approval_Seq As Long
        Dim Payment_Approval_No As Long
        Dim Committed As Boolean = False

        Try

            Con.Open()
            Con.BeginTransaction()

            ' This no-change update makes the transaction take the row's lock before the number is
            ' read, so two approvals saved at once cannot both read the same next number.
            Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Payment Approval'")
            ' A NULL counter is read as 0, so the first approval gets sequence 1.
            Payment_Approval_Seq = CLng(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Payment Approval'"))


            ' A Long that is Nothing equals 0, so a voucher number of 0 is treated as missing
            ' settings and aborts before any row is written.
            Payment_Approval_No = GetSeqNo(Con, "Tran_Out_Distributor_Approval", "", "1", "", "", "Out_App_Ref_No", "Out_App_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
            If Payment_Approval_No = Nothing Then
                Throw New Exception("No Master settings for this Transaction")
            End If

            With (Bp_OutDtl)

                For Cntr As Integer = 0 To (.RowCount - 1) Step 1
                    ' The stored 1 converts to True, and an untouched cell converts to False, so
                    ' only ticked rows are written.
                    If (.Item(0, Cntr).Value) Then
                        Output = Insert_Dist_Payment_Approval(Payment_Approval_Seq, Payment_Approval_No, Val(.Item("Tran_No", Cntr).Value), Val(.Item("No", Cntr).Value), Val(.Item("Tran_Type", Cntr).Value), Val(.Item("Amount", Cntr).Value), Val(.Item("Code", Cntr).Value), Trim(.Item("Date", Cntr).Value))
                        If Output <> String.Empty Then
                            ' The failing row's tick cell is made current, so the user sees which
                            ' bill stopped the save.
                            .CurrentCell = .Item(0, Cntr)
                            Throw New Exception(Output)
                        End If
                    End If
                Next
            End With

            ' The counter is written back only after every row is inserted, still inside the
            ' transaction, so a rollback leaves it unchanged.
            Con.Execute("Update Ref_Number set ref_number = " & Payment_Approval_Seq & " where Ref_Type = 'Payment Approval'")
            Payment_Approval_No = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Payment_Approval_No, Prop_SystemDate, Till_Name, "")
            If Payment_Approval_No = Nothing Then
                Throw New Exception("No Master settings for this Transaction")
            End If

            Con.CommitTransaction()
            Committed = True

            Bp_Confirm("Please Note the payment approval no: " & CStr(Payment_Approval_No) & "", "Update Payment Approval", MessageBoxIcon.Information)

            PrintPayment_Approval(Val(Payment_Approval_Seq), False, False, False)

            Return True

        Catch ex As Exception
            ' A failure after the commit, in the confirmation or the printing, is not rolled back
            ' and the function still returns True, because the approval is already saved.
            If (Not Committed) Then
                Con.RollBack()
            End If
            Con.Close()
            ShowErrorMsg(Me.Name, "Update_Payment_Approval", ex, "", MsgBoxStyle.Critical)
            Return Committed
        Finally
            Con.Close()
        End Try
    End Function

#Region "Payment approvals"
    Dim menuitem As ContextMenuStrip

    ''' <summary>
    ''' Writes one approved outstanding (Tran_Out_Distributor_Approval) under the approval number
    ''' Seq (voucher number No); returns an error text, empty when written.
    ''' </summary>
    Private Function Insert_Dist_Payment_Approval(ByVal Seq As Long, ByVal No As Long, ByVal Tran_No As Long, ByVal Ref_No As String, ByVal Tran_Type As Integer, ByVal Amount As Double, ByVal Dist_Code As Long, ByVal Ref_Date As String) As String
        Try
            Con.Execute_Params("Insert into Tran_Out_Distributor_Approval (Out_App_No, Out_App_Ref_No, Out_App_Date, Out_App_Distcode, Out_app_trantype, Out_App_Tranno, Out_App_Refno, Out_App_RefAmt, Out_App_Refdate, User_Id)" &
                               " values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9)", Seq, No, Prop_SystemDate, Dist_Code, Tran_Type, Tran_No, Ref_No, Amount,
                               If(IsDate(Ref_Date), CDate(Ref_Date), CObj(DBNull.Value)), Login_Id)
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>The approvals made (number, date, distributor, amount), to print one again.</summary>
    Private Sub Show_Approval_Lov()
        Try
            With Approval_Lov
                ' Grouping gives one row per approval with its lines summed: two lines of 1500 and
                ' 2500 show as 4000. The nolock hints let the list read without waiting on other
                ' transactions' locks.
                .Sql_Query = "Select Out_App_No, Out_App_Ref_No, Out_App_Date, Dist_Name, Sum(Out_App_RefAmt) As Amount From Tran_Out_Distributor_Approval with (nolock)" &
                             " Inner join Mast_Distributor with (nolock) on Dist_Code = Out_App_Distcode Group by Out_App_No, Out_App_Ref_No, Out_App_Date, Dist_Name Order by Out_App_No desc"
                .DataTableName = "Payment_Approval_Lov"
                ' The five column width fractions add up to 1.0.
                .Column_Caption = "No,Voucher No,Date,Distributor,Amount" : .Column_Width = "0.1,0.15,0.2,0.35,0.2"
                .Column_Sort = "Out_App_No" : .Column_Sort_Order = "Desc"
                Pan_Lov.Visible = True
                .Visible = True
                .Display()
                .Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Approval_Lov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The approval chosen is printed again.</summary>
    Private Sub Lov_Selected(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With sender
                ' With no rows or no current row nothing happens and the list stays open.
                If .RowCount = 0 OrElse .CurrentRow Is Nothing Then Exit Sub
                ' Out_App_No is the same sequence number that Update_Payment_Approval passes to
                ' PrintPayment_Approval, here with the second flag True instead of False.
                Dim App_No As Long = Val(.Item("Out_App_No", .CurrentRow.Index).Value & "")
                ' The list is hidden before printing starts, and focus goes back to the grid.
                App_Lov_Cancelled()
                PrintPayment_Approval(App_No, True, False, False)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub App_Lov_Cancelled()
        Approval_Lov.Visible = False
        Pan_Lov.Visible = False
        Bp_OutDtl.Focus()
    End Sub
#End Region
End Class
