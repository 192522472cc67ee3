''' <summary>
''' Turns a DataGridView into a fixed totals panel of 115 unbound rows with caption, percentage and
''' amount columns, where hard-coded row indexes decide what may be typed. On entering a cell, it
''' locks or unlocks paired cells according to which one already holds a non-zero value. Selection
''' is pushed off the caption column, and each keystroke in the editing text box is checked per row
''' through ChkNumericValue. Committed edits and Delete raise Bill_Calculation so a handler can
''' recompute. Allow_GridCol_Change is the only shared state, and it guards OnSelectionChanged
''' against its own re-entry.
''' </summary>
Public Class Bp_dataGridViewTotal
    Inherits DataGridView

    ''' <summary>
    ''' Re-entrancy guard: moving CurrentCell inside OnSelectionChanged raises the selection change
    ''' again, and the nested call sees False and returns at once.
    ''' </summary>
    Private Allow_GridCol_Change As Boolean = True

    Public Sub New()

        ' Rows are never added or removed because every handler below addresses rows by fixed
        ' index (43 to 91), which must stay below RowCount.
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        '//  row height can not be resize
        Me.AllowUserToResizeRows = False
        Me.AllowUserToResizeColumns = False

        ' With StandardTab on, Tab leaves the grid for the next control instead of moving between
        ' cells, and OnKeyDown relies on this to turn Enter into leaving the grid.
        Me.StandardTab = True
        Me.RowHeadersVisible = False
        Me.ColumnHeadersVisible = False

        Me.Font = New Font("Verdana", 8, FontStyle.Regular)
        Me.ColumnCount = 3
        ' Creates 115 empty unbound rows, indexed 0 to 114.
        Me.RowCount = 115
        Me.ScrollBars = ScrollBars.None

        With Me.Columns(0)
            .Name = "InvTot_Caption"
            .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Regular)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = UserColourBackColor
            .DefaultCellStyle.ForeColor = UserColourLabelForeColor
            ' Captions can never be edited, and OnSelectionChanged also moves the current cell off
            ' this column.
            .ReadOnly = True
        End With

        ' Percentage column: OnCellEndEdit refills it with "%" when left blank, and only rows 44,
        ' 60, 62 and 71 let the selection rest here.
        With Me.Columns(1)
            .Name = "InvTot_Perc"
            .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.BackColor = UserColourBackColor
            .DefaultCellStyle.ForeColor = UserColourLabelForeColor
        End With

        With Me.Columns(2)
            .Name = "InvTot_Amount"
            .DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.BackColor = UserColourBackColor
            .DefaultCellStyle.ForeColor = UserColourLabelForeColor
        End With

    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Enter Then

                ' Dropping the current cell takes the grid off any cell, and the queued Tab then
                ' moves focus to the next control rather than to another cell.
                Me.CurrentCell = Nothing
                SendKeys.Send("{tab}")

            ElseIf e.KeyCode = Keys.Delete Then

                ' Delete clears only cells that are not read-only, that is, those OnCellEnter has
                ' left unlocked.
                If Not Me.CurrentCell.ReadOnly Then
                    ' Writing Value directly does not go through edit mode, so OnCellEndEdit never
                    ' sees this change, and the event on the next line is raised by hand to
                    ' trigger recalculation.
                    Me(Me.CurrentCell.ColumnIndex, Me.CurrentRow.Index).Value = ""
                    RaiseEvent Bill_Calculation(Me, Me.CurrentCell.ColumnIndex, Me.CurrentRow.Index, "", False)
                End If

                If Me.IsCurrentCellInEditMode = False Then
                    ' Passing False enters edit mode without selecting the cell text.
                    Me.BeginEdit(False)
                End If

            ElseIf e.KeyCode = Keys.Back Then

                ' Backspace likewise opens the editor first, without selecting the text.
                If Me.IsCurrentCellInEditMode = False Then
                    Me.BeginEdit(False)
                End If

            End If

            MyBase.OnKeyDown(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_RowLeave", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Applies an either/or rule to paired inputs before the user can type: whichever already holds
    ''' a non-zero value stays editable and its partner is locked, and when both are zero both open.
    ''' Locks are only recomputed on entry, so they reflect values as they were when the row was
    ''' last entered.
    ''' </summary>
    Protected Overrides Sub OnCellEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try

            ' Row 44 pairs its percentage with its own amount, and the percentage wins: with 5 in
            ' column 1 and 200 in column 2, column 2 is locked, while with 0 and 200, column 1 is
            ' locked instead.
            If e.RowIndex = 44 Then
                If Val(Me(1, e.RowIndex).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = False
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = True
                ElseIf Val(Me(1, e.RowIndex).Value) = 0 And Val(Me(2, e.RowIndex).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = True
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                ElseIf Val(Me(1, e.RowIndex).Value) = 0 And Val(Me(2, e.RowIndex).Value) = 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = False
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                End If

            End If

            ' Entering row 46 consults only row 45: any non-zero amount there locks row 46's
            ' amount.
            If e.RowIndex = 46 Then

                If Val(Me(2, 45).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = True
                Else
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                End If

            End If

            ' Rows 45 and 46 are a pair of amounts, locked as whole rows: with 0 in row 45 and 150
            ' in row 46, row 45 becomes read-only and row 46 editable.
            If e.RowIndex = 45 Then

                If Val(Me(2, e.RowIndex).Value) <> 0 Then
                    Me.Rows(45).ReadOnly = False
                    Me.Rows(46).ReadOnly = True
                ElseIf Val(Me(2, e.RowIndex).Value) = 0 And Val(Me(2, 46).Value) <> 0 Then
                    Me.Rows(45).ReadOnly = True
                    Me.Rows(46).ReadOnly = False
                ElseIf Val(Me(2, e.RowIndex).Value) = 0 And Val(Me(2, 46).Value) = 0 Then
                    Me.Rows(45).ReadOnly = False
                    Me.Rows(46).ReadOnly = False
                End If

            End If

            ' Rows 47/48 and 49/50 repeat the 45/46 rule with the same structure.
            If e.RowIndex = 48 Then

                If Val(Me(2, 47).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = True
                Else
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                End If

            End If

            If e.RowIndex = 47 Then

                If Val(Me(2, e.RowIndex).Value) <> 0 Then
                    Me.Rows(47).ReadOnly = False
                    Me.Rows(48).ReadOnly = True
                ElseIf Val(Me(2, e.RowIndex).Value) = 0 And Val(Me(2, 48).Value) <> 0 Then
                    Me.Rows(47).ReadOnly = True
                    Me.Rows(48).ReadOnly = False
                ElseIf Val(Me(2, e.RowIndex).Value) = 0 And Val(Me(2, 48).Value) = 0 Then
                    Me.Rows(47).ReadOnly = False
                    Me.Rows(48).ReadOnly = False
                End If

            End If

            If e.RowIndex = 50 Then

                If Val(Me(2, 49).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = True
                Else
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                End If

            End If

            If e.RowIndex = 49 Then

                If Val(Me(2, e.RowIndex).Value) <> 0 Then
                    Me.Rows(49).ReadOnly = False
                    Me.Rows(50).ReadOnly = True
                ElseIf Val(Me(2, e.RowIndex).Value) = 0 And Val(Me(2, 50).Value) <> 0 Then
                    Me.Rows(49).ReadOnly = True
                    Me.Rows(50).ReadOnly = False
                ElseIf Val(Me(2, e.RowIndex).Value) = 0 And Val(Me(2, 50).Value) = 0 Then
                    Me.Rows(49).ReadOnly = False
                    Me.Rows(50).ReadOnly = False
                End If

            End If

            ' Rows 60, 62 and 71 follow the same percentage-versus-amount rule as row 44.
            If e.RowIndex = 60 Then
                If Val(Me(1, e.RowIndex).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = False
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = True
                ElseIf Val(Me(1, e.RowIndex).Value) = 0 And Val(Me(2, e.RowIndex).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = True
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                ElseIf Val(Me(1, e.RowIndex).Value) = 0 And Val(Me(2, e.RowIndex).Value) = 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = False
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                End If

            End If

            If e.RowIndex = 62 Then
                If Val(Me(1, e.RowIndex).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = False
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = True
                ElseIf Val(Me(1, e.RowIndex).Value) = 0 And Val(Me(2, e.RowIndex).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = True
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                ElseIf Val(Me(1, e.RowIndex).Value) = 0 And Val(Me(2, e.RowIndex).Value) = 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = False
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                End If

            End If

            If e.RowIndex = 71 Then
                If Val(Me(1, e.RowIndex).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = False
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = True
                ElseIf Val(Me(1, e.RowIndex).Value) = 0 And Val(Me(2, e.RowIndex).Value) <> 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = True
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                ElseIf Val(Me(1, e.RowIndex).Value) = 0 And Val(Me(2, e.RowIndex).Value) = 0 Then
                    Me.Rows(e.RowIndex).Cells(1).ReadOnly = False
                    Me.Rows(e.RowIndex).Cells(2).ReadOnly = False
                End If

            End If

            ' The base call comes after the locks are set, so CellEnter subscribers and the
            ' following edit see the updated ReadOnly state.
            MyBase.OnCellEnter(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_CellEnter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Protected Overrides Sub OnCellEndEdit(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            ' With no current cell the method returns before the event or the base call, so
            ' neither Bill_Calculation nor CellEndEdit subscribers run.
            If Me.CurrentCell Is Nothing Then Exit Sub

            If e.ColumnIndex = 1 Then
                ' A blank percentage is put back to "%" rather than left empty.
                If Me(e.ColumnIndex, e.RowIndex).Value = String.Empty Then
                    Me(e.ColumnIndex, e.RowIndex).Value = "%"
                End If
            End If

            ' Raised for every committed edit in any column, with empty text and EditMode False,
            ' so it carries only the cell position.
            RaiseEvent Bill_Calculation(Me, e.ColumnIndex, e.RowIndex, "", False)

            MyBase.OnCellEndEdit(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_CellEndEdit", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the current cell on an input column. Anything in column 0 or 1 moves to column 2,
    ''' except on rows 44, 60, 62 and 71, whose percentage input keeps it in column 1; clicking the
    ''' caption of row 10, say, lands on its amount.
    ''' </summary>
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        Try
            If Allow_GridCol_Change = False Then Exit Sub
            If Me.CurrentCell Is Nothing Then Exit Sub
            If Me.RowCount < 1 Then Exit Sub

            '// Add Flag to not raise in loop

            Allow_GridCol_Change = False

            If Me.CurrentCell.ColumnIndex <= 1 And Me.ColumnCount >= 3 Then
                ' Reassigning CurrentCell raises SelectionChanged again, and the cleared flag
                ' makes that nested call exit before reaching MyBase.
                If Me.CurrentRow.Index = 44 Then
                    Me.CurrentCell = Me(1, Me.CurrentRow.Index)
                ElseIf Me.CurrentRow.Index = 60 Then
                    Me.CurrentCell = Me(1, Me.CurrentRow.Index)
                ElseIf Me.CurrentRow.Index = 62 Then
                    Me.CurrentCell = Me(1, Me.CurrentRow.Index)
                ElseIf Me.CurrentRow.Index = 71 Then
                    Me.CurrentCell = Me(1, Me.CurrentRow.Index)
                Else
                    Me.CurrentCell = Me(2, Me.CurrentRow.Index)
                End If


            End If

            ' The flag is restored before the base call, so subscribers are told of the outer
            ' change only, once the cell has settled.
            Allow_GridCol_Change = True

            MyBase.OnSelectionChanged(e)
        Catch ex As Exception
            ' Restored on failure too, otherwise snapping would stay off for the life of the grid.
            Allow_GridCol_Change = True
            ShowErrorMsg(Me.Name, "DataGridView_SelectionChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Protected Overrides Sub OnEditingControlShowing(ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        Try
            ' Only text box editors are styled and filtered, and the type is matched by its full
            ' name.
            If e.Control.GetType().ToString() = "System.Windows.Forms.DataGridViewTextBoxEditingControl" Then

                Dim dataGridViewTextBox As DataGridViewTextBoxEditingControl = CType(e.Control, DataGridViewTextBoxEditingControl)
                e.CellStyle.BackColor = UserColourGridBackSelectColor
                e.CellStyle.ForeColor = UserColourGridForeSelectColor

                ' The grid reuses one editing control across cells, so each handler is removed
                ' before being added to keep it from firing twice per key.
                RemoveHandler dataGridViewTextBox.KeyPress, AddressOf edtctrlOnTextKeypress
                AddHandler dataGridViewTextBox.KeyPress, AddressOf edtctrlOnTextKeypress

                RemoveHandler dataGridViewTextBox.TextChanged, AddressOf edtctrlOnTextChanged
                AddHandler dataGridViewTextBox.TextChanged, AddressOf edtctrlOnTextChanged

            End If
            MyBase.OnEditingControlShowing(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_EditingControlShowing", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub edtctrlOnTextChanged(sender As Object, e As EventArgs)
        Try
            If Me.CurrentCell Is Nothing Then Exit Sub

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_TextChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Filters each typed character by row, and setting Handled swallows the key. sender is the
    ''' editing text box, whose Text and SelectionStart are read late-bound.
    ''' </summary>
    Private Sub edtctrlOnTextKeypress(sender As Object, e As KeyPressEventArgs)
        Try
            If Me.CurrentCell Is Nothing Then Exit Sub


            ' And binds tighter than Or, so only row 44 needs column 1 here, while rows 43, 45,
            ' 47, 49, 59, 61 and 70 match in any column and are checked by ChkNumericValue with
            ' 100. Row 44's amount falls to the next branch.
            If Me.CurrentRow.Index = 44 And Me.CurrentCell.ColumnIndex = 1 Or Me.CurrentRow.Index = 43 Or Me.CurrentRow.Index = 45 Or Me.CurrentRow.Index = 47 Or
                Me.CurrentRow.Index = 49 Or Me.CurrentRow.Index = 59 Or Me.CurrentRow.Index = 61 Or Me.CurrentRow.Index = 70 Then

                If ChkNumericValue(Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, Decimal_Place_Paise, 1, False, 100, "", "") = False Then
                    e.Handled = True
                End If

            ElseIf Me.CurrentRow.Index = 44 Or Me.CurrentRow.Index = 52 Or Me.CurrentRow.Index = 46 Or Me.CurrentRow.Index = 48 Or Me.CurrentRow.Index = 50 Or
                Me.CurrentRow.Index = 71 Or Me.CurrentRow.Index = 82 Or Me.CurrentRow.Index = 83 Or Me.CurrentRow.Index = 84 Then

                ' The value passed on is row 91's amount less row 39's, plus what this cell
                ' already holds so its own value is not counted against it: 1000 and 800 with 50
                ' in the cell give 250.
                Dim _Value As Double = Val(Me(2, 91).Value) - Val(Me(2, 39).Value)
                _Value = _Value + Val(Me(2, Me.CurrentRow.Index).Value)

                ' When row 91 is non-zero and the computed value is zero, every key is swallowed:
                ' 1000 and 1000 with an empty cell give 0.
                If Val(Me(2, 91).Value) <> 0 And _Value = 0 Then
                    e.Handled = True
                    GoTo EventExitSub
                End If

                If ChkNumericValue(Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, Decimal_Place_Paise, 1, False, _Value, "", "") = False Then
                    e.Handled = True
                End If

            ElseIf Me.CurrentRow.Index = 63 Or Me.CurrentRow.Index = 64 Or Me.CurrentRow.Index = 65 Or Me.CurrentRow.Index = 85 Or Me.CurrentRow.Index = 86 Or Me.CurrentRow.Index = 87 Then
                ' With row 91 at zero, keys in these rows pass unfiltered.
                If Val(Me(2, 91).Value) = 0 Then
                    GoTo EventExitSub
                End If

                If ChkNumericValue(Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, Decimal_Place_Paise, 1, False, 99999999, "", "") = False Then
                    e.Handled = True
                End If

            ElseIf Me.CurrentRow.Index = 90 Then
                ' Row 90 is the only row checked with True and 10, and rows not listed in any
                ' branch are not filtered.
                If ChkNumericValue(Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, Decimal_Place_Paise, 1, True, 10, "", "") = False Then
                    e.Handled = True
                End If

            End If

' Common exit for the early jumps above, and a key not marked Handled reaches the text box as
' typed.
EventExitSub:

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_TextKeypress", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    '// Event
    '// For Calculation
    Public Event Bill_Calculation(ByVal sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, ByVal EditMode As Boolean)

End Class
