' Turns the grid into a keyboard data-entry sheet. Enter, or Set_MoveCellPosition, moves to the
' next eligible column to the right, wraps to the next row, adds rows unless Restrict_New_Rows is
' set, and numbers a serial column named by Sno_Name. Leaving a cell or the grid records the
' starting cell in PreviousCellPosition through Capture_CurrentPosition. OnSelectionChanged then
' runs Move_ColumnPosition, which reads that cell with the MovedToNextRow and Cell_End_Edit flags,
' picks the target cell and clears the state. Allow_RowCol_Change is turned off around every
' CurrentCell assignment the code makes, so those assignments don't start the walk again. Keywords
' in column and cell Tags drive the walk, the formatting, password masking, read-only cells and
' the key filters.
Imports ZendeNo
Public Class Bp_Dgv
    Inherits System.Windows.Forms.DataGridView
    ''' <summary>
    ''' When False, OnCellLeave records nothing and Move_ColumnPosition does nothing. Public code
    ''' can set it through Redraw to fill the grid without the walk running.
    ''' </summary>
    Private Allow_RowCol_Change As Boolean
    Private Temp_DataView As DataView
    ''' <summary>
    ''' Set by Enter in OnKeyDown, or by OnCellEndEdit when the next row has no serial number. While
    ''' True, only TABSTOP columns are eligible, and running out of them moves the walk to the next
    ''' row. Each walk clears it.
    ''' </summary>
    Private MovedToNextRow As Boolean
    ''' <summary>
    ''' Set by OnCellEndEdit for cells that are neither check boxes nor combo boxes. It lets the
    ''' walk undo the grid's own move down one row after an edit.
    ''' </summary>
    Private Cell_End_Edit As Boolean
    ''' <summary>
    ''' Set only by Set_MoveCellPosition, and used up by the next walk.
    ''' </summary>
    Private Force_2_MovedToNextRow As Boolean
    Private Current_Column_Name As String
    Private Allow_Manual_Grid_Allign As Boolean
    ''' <summary>
    ''' The row count that Clear_Rows restores. The shown code never changes it.
    ''' </summary>
    Private Rows_Count As Integer = 1
    Private Prop_BackGroundImage As Image
    Private Prop_Sno_Name As String = String.Empty
    Private Prop_First_Column As String = String.Empty

    Private Prop_Allow_AlternateColour As Boolean
    Private Prop_Restrict_New_Rows As Boolean
    ''' <summary>
    ''' The cell the walk starts from. Capture_CurrentPosition only fills it while it is Nothing, so
    ''' the first cell left wins until a walk or a clear resets it.
    ''' </summary>
    Private PreviousCellPosition As System.Windows.Forms.DataGridViewCell

    Private Prop_Track_CurrentRow As Boolean = False
    Private Prop_Enable_Cell_Formating As Boolean = True
    ''' <summary>
    ''' Per-column limits, indexed by column index rather than by name. Each use of Maximum_Value
    ''' resizes the array to ColumnCount + 1 slots.
    ''' </summary>
    Private Prop_Maximum_Value(0) As Object

    ''' <summary>
    ''' Raised when Enter is pressed while the current row is the last row, before the grid handles
    ''' the key.
    ''' </summary>
    Public Event Item_Finish(ByVal sender As Object)
    ''' <summary>
    ''' Raised with the live text on each change in a text editing cell, and once with an empty
    ''' string when an edit ends.
    ''' </summary>
    Public Event Grid_CellTextChanged(ByVal sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String)

    Public Sub New()
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToResizeRows = False
        Me.AllowUserToOrderColumns = False
        Me.AutoSizeRowsMode = Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.StandardTab = True
        Me.RowHeadersVisible = False
        Me.ColumnHeadersVisible = True
        Me.ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.EnableHeadersVisualStyles = False
        Me.ColumnHeadersHeight = 24
        With Me.AlternatingRowsDefaultCellStyle
            .BackColor = UserColourGridAlternateRow2Color
        End With
        Me.Font = New System.Drawing.Font("Verdana", 8, System.Drawing.FontStyle.Regular)
        ' Starting with one row gives the user a row to type into before any data is loaded.
        Me.RowCount = 1
        Allow_RowCol_Change = True
        Temp_DataView = New DataView
    End Sub

    Public Property Restrict_New_Rows() As Boolean
        Get
            Return Prop_Restrict_New_Rows
        End Get
        Set(ByVal value As Boolean)
            Prop_Restrict_New_Rows = value
        End Set
    End Property
    Public Property Sno_Name() As String
        Get
            Return Prop_Sno_Name
        End Get
        Set(ByVal value As String)
            Prop_Sno_Name = value
        End Set
    End Property
    Public Property First_Column() As String
        Get
            Return Prop_First_Column
        End Get
        Set(ByVal value As String)
            Prop_First_Column = value
        End Set
    End Property

    Public Property Allow_AlternateColour() As Boolean
        Get
            Return Prop_Allow_AlternateColour
        End Get
        Set(ByVal value As Boolean)
            ' The alternate rows get one of two user colours, so turning this off gives the
            ' alternate rows the Row1 colour.
            Prop_Allow_AlternateColour = value
            Dim Curr_Style As System.Windows.Forms.DataGridViewCellStyle = Me.AlternatingRowsDefaultCellStyle
            If value = True Then
                Curr_Style.BackColor = UserColourGridAlternateRow2Color
            Else
                Curr_Style.BackColor = UserColourGridAlternateRow1Color
            End If
            Curr_Style = Nothing
        End Set
    End Property
    Public ReadOnly Property Get_Column_Name() As String
        Get
            If Me.CurrentCell Is Nothing Then Return String.Empty
            ' Upper-cased, so callers must compare it with upper-case names.
            Return Columns(Me.CurrentCell.ColumnIndex).Name.ToUpper
        End Get
    End Property
    Public Property Redraw() As Boolean
        Get
            Return Allow_RowCol_Change
        End Get
        Set(ByVal value As Boolean)
            Allow_RowCol_Change = value
        End Set
    End Property
    Default Public Property Maximum_Value(ByVal Column_Name As String) As String
        Get
            ' Grows the array on every read so that columns added after construction get a slot.
            ' ReDim Preserve keeps the earlier values at their indexes. An unknown column name
            ' gives no column here, and reading its Index throws.
            ReDim Preserve Prop_Maximum_Value(ColumnCount)
            If Column_Name Is Nothing Then Return String.Empty
            Return Prop_Maximum_Value(Columns(Column_Name).Index)
        End Get
        Set(ByVal value As String)
            ' Stores the value by the column's current index, so moving a column's position in the
            ' collection changes which slot it reads.
            ReDim Preserve Prop_Maximum_Value(ColumnCount)
            Prop_Maximum_Value(Columns(Column_Name).Index) = value
        End Set
    End Property
    ''' <summary>
    ''' The grid's own cell indexer, grid(column, row), which the default Maximum_Value hides.
    ''' </summary>
    Default Public ReadOnly Property Maximum_Value(ByVal Column_Index As Integer, ByVal Row_Index As Integer) As DataGridViewCell
        Get
            Return MyBase.Item(Column_Index, Row_Index)
        End Get
    End Property
    ''' <summary>
    ''' The grid's own name-and-row cell indexer, which the string Maximum_Value would otherwise
    ''' hide.
    ''' </summary>
    Default Public ReadOnly Property Maximum_Value(ByVal Column_Name As String, ByVal Row_Index As Integer) As DataGridViewCell
        Get
            Return MyBase.Item(Column_Name, Row_Index)
        End Get
    End Property
    Public Function Get_Column_Index(ByVal Column_Name As String) As Integer
        ' Callers treat -1 as "no such column" and skip the step; Nothing and unknown names both
        ' give it.
        If Column_Name Is Nothing Then Return -1
        If Columns.Contains(Column_Name) = False Then Return -1
        Return Columns(Column_Name).Index
    End Function
    Public Property Track_Current_Row() As Boolean
        Get
            Return Prop_Track_CurrentRow
        End Get
        Set(ByVal value As Boolean)
            Prop_Track_CurrentRow = value
            ' Setting True makes the alternate-row colour the Row1 colour and removes cell
            ' borders, so the row colours set in OnRowEnter and OnRowLeave mark the current row.
            ' Setting False undoes neither change.
            If value = True Then
                Me.AlternatingRowsDefaultCellStyle.BackColor = UserColourGridAlternateRow1Color
                Me.CellBorderStyle = DataGridViewCellBorderStyle.None
            End If
        End Set
    End Property
    Public Property Enable_Cell_Formating() As Boolean
        Get
            Return Prop_Enable_Cell_Formating
        End Get
        Set(ByVal value As Boolean)
            Prop_Enable_Cell_Formating = value
        End Set
    End Property

    Public Sub Clear_Rows(Optional ByVal RowCount As Integer = -1, Optional ByVal Focus_Column As String = "")
        Dim i As Integer

        ' With a row index, only that row is blanked, and its serial cell is kept: Clear_Rows(3)
        ' empties every other cell of row index 3.
        If RowCount > -1 Then
            For i = 0 To ColumnCount - 1
                If Columns(i).Name.ToUpper <> Prop_Sno_Name.ToUpper Then
                    Item(i, RowCount).Value = ""
                End If
            Next
        Else
            ' Resetting RowCount and setting CurrentCell both fire selection changes, which would
            ' otherwise run the walk on a half-rebuilt grid.
            Allow_RowCol_Change = False
            Me.RowCount = 0
            Me.RowCount = Rows_Count
            If Get_Column_Index(Prop_Sno_Name) > -1 Then
                If Columns(Prop_Sno_Name).ReadOnly = False Then
                    ' The first row is numbered 1, so the walk and ResetSno treat it as a filled
                    ' row.
                    Me.Item(Prop_Sno_Name, 0).Value = 1
                End If
            End If
            If Get_Column_Index(Focus_Column) > -1 Then
                Me.CurrentCell = Item(Focus_Column, 0)
            End If
            Allow_RowCol_Change = True
            ' A cell from the removed rows must not be the start of the next walk, so it is
            ' dropped and the new current cell is recorded.
            PreviousCellPosition = Nothing

            Capture_CurrentPosition()
        End If
    End Sub

    Public Sub Set_MoveCellPosition()
        ' The force flag makes the next walk start at the column right after the recorded cell,
        ' wherever the selection now is. This gives code the same move that Enter gives the user.
        Force_2_MovedToNextRow = True
        Capture_CurrentPosition()
        Move_ColumnPosition()
    End Sub

    Private Sub Capture_CurrentPosition()
        If PreviousCellPosition Is Nothing = False Then Exit Sub
        If Me.CurrentCell Is Nothing Then Exit Sub
        ' Goes through Item rather than keeping CurrentCell, so the grid's cell object for that
        ' position is what gets stored.
        PreviousCellPosition = Me.Item(Me.CurrentCell.ColumnIndex, Me.CurrentCell.RowIndex)
    End Sub
    Private Sub Capture_ColumnPosition(ByRef NewCol As Integer, ByVal StartCol As Integer, ByVal EndCol As Integer, ByVal StepCol As Integer)
        Try
            With Me
                ' Scans from StartCol to EndCol in the given direction and takes the first column
                ' that passes. If none passes, NewCol keeps the value the caller set, which the
                ' callers make -1. For example, Step -1 from column 4 to 0 picks the nearest
                ' eligible column to the left.
                For Col As Integer = StartCol To EndCol Step StepCol
                    ' A column with no Tag gets an empty one, so the ToString calls that follow
                    ' can't meet Nothing.
                    If .Columns(Col).Tag Is Nothing = True Then .Columns(Col).Tag = ""
                    ' A column is skipped if it is hidden, or its Tag or the current row's cell in
                    ' it says DISABLED, or, during an Enter walk, its Tag lacks TABSTOP. The cell
                    ' Tag is read on the current row, not the target row.
                    If .Columns(Col).Visible = False OrElse _
                            .Columns(Col).Tag.ToString.ToUpper.Contains("DISABLED") = True OrElse _
                            (.Item(Col, .CurrentRow.Index).Tag & "").ToString.ToUpper.Contains("DISABLED") = True OrElse _
                            (.Columns(Col).Tag.ToString.ToUpper.Contains("TABSTOP") = False And MovedToNextRow = True) Then
                    Else
                        NewCol = Col
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
            ' On an error NewCol keeps whatever it held, and the caller falls back to the recorded
            ' column.
            ShowErrorMsg(Me.Name, "Capture_ColumnPosition", ex)
        End Try
    End Sub
    Private Sub Move_ColumnPosition()
        Try
            With Me
                Dim Current_Col As Integer
                Dim Start_Col As Integer
                Dim End_Col As Integer
                Dim Step_Col As Integer
                Dim bytCurrentRow As Integer
                If Allow_RowCol_Change = False Then Exit Sub
                ' A grid with no serial column has no walk at all; selection then moves only as
                ' the base grid moves it.
                If String.IsNullOrEmpty(Prop_Sno_Name) Then Exit Sub
                ' A cell of a removed row is no position to move from (Mono forgets its column).
                If PreviousCellPosition IsNot Nothing AndAlso PreviousCellPosition.DataGridView Is Nothing Then PreviousCellPosition = Nothing

                ' The walk needs both a recorded starting cell and a current cell. Otherwise the
                ' state is left as it is for the next selection change.
                If PreviousCellPosition Is Nothing = False AndAlso .CurrentCell Is Nothing = False Then
                    ' A forced move: the selection is put back on the recorded cell, and the
                    ' search runs to the right of its column.
                    If Force_2_MovedToNextRow = True Then
                        Force_2_MovedToNextRow = False
                        MovedToNextRow = True

                        bytCurrentRow = PreviousCellPosition.RowIndex
                        Current_Col = PreviousCellPosition.ColumnIndex
                        ' Turned off around the assignment so the selection change it fires does
                        ' not run this routine again.
                        Allow_RowCol_Change = False
                        .CurrentCell = Item(Current_Col, bytCurrentRow)
                        Allow_RowCol_Change = True
                        Start_Col = PreviousCellPosition.ColumnIndex + 1
                        End_Col = .ColumnCount - 1
                        Step_Col = 1

                    ElseIf Control.MouseButtons = Windows.Forms.MouseButtons.None AndAlso Cell_End_Edit = True AndAlso _
                        .CurrentCell.RowIndex = PreviousCellPosition.RowIndex + 1 AndAlso .CurrentCell.ColumnIndex = PreviousCellPosition.ColumnIndex Then
                        Cell_End_Edit = False
                        bytCurrentRow = PreviousCellPosition.RowIndex
                        Current_Col = PreviousCellPosition.ColumnIndex
                        Allow_RowCol_Change = False
                        .CurrentCell = Item(Current_Col, bytCurrentRow)
                        Allow_RowCol_Change = True
                        Start_Col = PreviousCellPosition.ColumnIndex
                        End_Col = Start_Col
                        Step_Col = 1

                    ElseIf Control.MouseButtons = Windows.Forms.MouseButtons.None AndAlso MovedToNextRow = True AndAlso _
                        .CurrentCell.RowIndex = PreviousCellPosition.RowIndex + 1 AndAlso .CurrentCell.ColumnIndex = PreviousCellPosition.ColumnIndex Then
                        bytCurrentRow = PreviousCellPosition.RowIndex
                        Current_Col = PreviousCellPosition.ColumnIndex
                        Allow_RowCol_Change = False
                        .CurrentCell = Item(Current_Col, bytCurrentRow)
                        Allow_RowCol_Change = True
                        Start_Col = PreviousCellPosition.ColumnIndex + 1
                        End_Col = .ColumnCount - 1

                        ' If the row below is already numbered, the walk jumps to the last
                        ' numbered row at First_Column. With serial numbers 1, 2, 3, 0 in rows 0
                        ' to 3 and Enter pressed on row 0, the loop meets 0 at row 3, and the walk
                        ' targets row 2. When no row has 0, the previous row is kept.
                        If .CurrentRow.Index < .RowCount - 1 Then 'JUST TO SKIP SNO IF ROWCOUNT MORE THAN 1
                            If Val(.Item(Prop_Sno_Name, .CurrentRow.Index + 1).Value) > 0 Then
                                For sno As Integer = .CurrentRow.Index To .RowCount - 1
                                    If Val(.Item(Prop_Sno_Name, sno).Value) = 0 Then
                                        bytCurrentRow = sno - 1
                                        Current_Col = Get_Column_Index(Prop_First_Column)
                                        Start_Col = Current_Col
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        Step_Col = 1


                    ElseIf MovedToNextRow = False AndAlso Val(.Item(Prop_Sno_Name, .CurrentRow.Index).Value) = 0 Then
                        bytCurrentRow = PreviousCellPosition.RowIndex
                        Current_Col = PreviousCellPosition.ColumnIndex
                        Start_Col = PreviousCellPosition.ColumnIndex
                        End_Col = PreviousCellPosition.ColumnIndex
                        Step_Col = 1

                    ElseIf Me.CurrentCell Is Nothing = False Then
                        If MovedToNextRow = True AndAlso .CurrentCell.RowIndex = PreviousCellPosition.RowIndex Then MovedToNextRow = False
                        bytCurrentRow = .CurrentCell.RowIndex
                        Start_Col = .CurrentCell.ColumnIndex
                        End_Col = .ColumnCount - 1
                        Step_Col = 1

                        If .CurrentCell.ColumnIndex < PreviousCellPosition.ColumnIndex Then
                            Start_Col = .CurrentCell.ColumnIndex
                            End_Col = 0
                            Step_Col = -1
                        End If
                    End If

                    ' -1 marks "nothing found", since Capture_ColumnPosition leaves NewCol alone
                    ' on a miss.
                    Current_Col = -1
                    Capture_ColumnPosition(Current_Col, Start_Col, End_Col, Step_Col)

                    ' An Enter walk with no TABSTOP column left goes on to the next row from
                    ' column 0. MovedToNextRow is cleared first, so there any visible column that
                    ' isn't disabled qualifies. If Enter is pressed on the last of 3 rows, row
                    ' index 3 is past the end: a row is added and numbered 4, or with
                    ' Restrict_New_Rows the walk stays on row 2.
                    If Current_Col = -1 And MovedToNextRow = True Then
                        MovedToNextRow = False
                        bytCurrentRow += 1
                        Start_Col = 0
                        End_Col = .ColumnCount - 1
                        If bytCurrentRow > .RowCount - 1 Then
                            If Prop_Restrict_New_Rows = True Then
                                bytCurrentRow -= 1
                            Else
                                .Rows.Add()
                            End If
                        End If
                        If .Columns(Prop_Sno_Name).ReadOnly = False Then .Item(Prop_Sno_Name, bytCurrentRow).Value = bytCurrentRow + 1
                        Capture_ColumnPosition(Current_Col, Start_Col, End_Col, Step_Col)
                    End If
                    ' With no eligible column at all, the walk stays in the recorded column.
                    If Current_Col = -1 Then Current_Col = PreviousCellPosition.ColumnIndex
                    If bytCurrentRow = -1 Then bytCurrentRow = 0

                    Allow_RowCol_Change = False
                    ' A hidden target cell can't be current, so the selection is then left where
                    ' the grid put it.
                    If Item(Current_Col, bytCurrentRow).Visible = True Then
                        .CurrentCell = Item(Current_Col, bytCurrentRow)
                    End If
                    Allow_RowCol_Change = True
                    ' Clearing the state means the next cell left starts a new walk.
                    PreviousCellPosition = Nothing
                    MovedToNextRow = False
                End If

            End With
        Catch ex As Exception
            ' The state is reset on any error, so the guard isn't left off and no old start cell
            ' remains.
            PreviousCellPosition = Nothing
            MovedToNextRow = False
            Allow_RowCol_Change = True
            ShowErrorMsg(Me.Name, "Move_ColumnPosition", ex)
        End Try
    End Sub
    Public Sub DeleteRow(ByVal RowIndex As Integer, Optional ByVal Add_NewRow As Boolean = True)
        Try
            With Me
                ' The rows below shift up one; ResetSno then renumbers them from the removed
                ' index. For example, numbers 1 to 4 with index 1 removed become 1, 2, 3. By
                ' default a blank row is appended so the row count stays the same.
                .Rows.RemoveAt(RowIndex)
                ResetSno(RowIndex)
                If Add_NewRow = True Then .Rows.Add()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DeleteRow", ex)
        End Try
    End Sub
    Private Sub ResetSno(ByVal RowNo As Integer)
        Try
            With Me
                ' Renumbers each row as its index + 1 and stops at the first row whose serial
                ' value is 0, the first blank row. A read-only serial column is left as it is.
                For I As Integer = RowNo To .RowCount - 1
                    If Val(.Item(Prop_Sno_Name, I).Value) = 0 Then Exit For
                    If Val(.Item(Prop_Sno_Name, I).Value) > 0 Then
                        If .Columns(Prop_Sno_Name).ReadOnly = False Then .Item(Prop_Sno_Name, I).Value = I + 1
                    End If
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ResetSno", ex)
        End Try
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Enter Then
                ' The flag is set before the base grid handles Enter. Its move down to the next
                ' row fires the selection change that runs the walk.
                MovedToNextRow = True
                If Me.CurrentRow.Index = RowCount - 1 Then
                    RaiseEvent Item_Finish(Me)
                End If

            ElseIf e.KeyCode = Keys.Back Then
                With Me
                    ' BeginEdit(False) opens the cell without selecting its text, so Backspace
                    ' deletes one character instead of the whole value.
                    If .IsCurrentCellInEditMode = False Then .BeginEdit(False)
                End With
            End If
            MyBase.OnKeyDown(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_RowLeave", ex)
        End Try
    End Sub
    Protected Overrides Sub OnCellEnter(ByVal e As DataGridViewCellEventArgs)
        Try
            MyBase.OnCellEnter(e)
            With Me
                If .CurrentCell Is Nothing = True Then Exit Sub
                If .Columns(e.ColumnIndex).Tag Is Nothing = True Then Exit Sub
                ' A READONLY column Tag makes the whole column read-only the first time any of its
                ' cells is entered, and nothing here turns it back. A READONLY cell Tag does the
                ' same for that one cell.
                If .Columns(e.ColumnIndex).Tag.ToString.ToUpper.Contains("READONLY") = True Then
                    .Columns(e.ColumnIndex).ReadOnly = True
                End If
                If (.CurrentCell.Tag & "").ToString.ToUpper.Contains("READONLY") = True Then
                    .CurrentCell.ReadOnly = True
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_CellEnter", ex)
        End Try
    End Sub

    Protected Overrides Sub OnCellEndEdit(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            ' The empty text tells handlers of Grid_CellTextChanged that the edit has ended. It is
            ' raised before the base handler.
            RaiseEvent Grid_CellTextChanged(Me, Me.CurrentCell.ColumnIndex, Me.CurrentRow.Index, "")
            MyBase.OnCellEndEdit(e)
            With Me
                Dim cellType As Type
                Dim cmbcell As DataGridViewComboBoxCell
                Dim chkcell As DataGridViewCheckBoxCell
                ' A grid without a Sno column has no Enter walk (Move_ColumnPosition).
                If PreviousCellPosition Is Nothing = True OrElse String.IsNullOrEmpty(Prop_Sno_Name) Then Exit Sub

                cellType = .Item(e.ColumnIndex, e.RowIndex).GetType()
                cmbcell = TryCast(.CurrentCell, DataGridViewComboBoxCell)
                chkcell = TryCast(.CurrentCell, DataGridViewCheckBoxCell)
                ' Check box and combo box cells don't take part in the undo of the grid's move
                ' down.
                Cell_End_Edit = True
                If cellType.Name.ToUpper = "DataGridViewCheckBoxCell".ToUpper Then
                    Cell_End_Edit = False
                ElseIf cellType.Name.ToUpper = "DataGridViewComboBoxCell".ToUpper Then
                    Cell_End_Edit = False
                End If
                ' When the row below is unnumbered, the end of the edit counts as Enter: the walk
                ' goes right through TABSTOP columns instead of back to the edited cell.
                If .CurrentRow.Index < .RowCount - 1 Then
                    If Val(.Item(Prop_Sno_Name, .CurrentRow.Index + 1).Value) = 0 Then
                        MovedToNextRow = True
                        Cell_End_Edit = False
                    End If
                Else
                    ' On the last row, the current cell is selected again when both its row and
                    ' its column differ from the recorded cell.
                    If cellType.Name.ToUpper = "DataGridViewComboBoxCell".ToUpper Then
                        With cmbcell
                            If PreviousCellPosition.RowIndex <> e.RowIndex And PreviousCellPosition.ColumnIndex <> e.ColumnIndex Then
                                .Selected = True
                            Else
                            End If
                        End With
                        If PreviousCellPosition.RowIndex <> e.RowIndex And PreviousCellPosition.ColumnIndex <> e.ColumnIndex Then
                            cmbcell.Selected = True
                        Else
                        End If
                    ElseIf cellType.Name.ToUpper = "DataGridViewCheckBoxCell".ToUpper Then
                        With chkcell
                            If PreviousCellPosition.RowIndex <> e.RowIndex And PreviousCellPosition.ColumnIndex <> e.ColumnIndex Then
                                .Selected = True
                            Else
                            End If
                        End With
                        If PreviousCellPosition.RowIndex <> e.RowIndex And PreviousCellPosition.ColumnIndex <> e.ColumnIndex Then
                            chkcell.Selected = True
                        Else
                        End If
                    Else
                        If PreviousCellPosition.RowIndex <> e.RowIndex And PreviousCellPosition.ColumnIndex <> e.ColumnIndex Then
                            .CurrentCell.Selected = True
                        Else
                        End If
                    End If

                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_CellEndEdit", ex)
        End Try
    End Sub

    Protected Overrides Sub OnCellFormatting(ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        Try
            Dim dgvNewColumn As DataGridViewColumn
            Dim Col_Tag As String
            Dim intEndPos As Integer
            Dim intStartPos As Integer
            Dim Temp_Format As String
            ' Formatting is skipped entirely when there is no current cell or when
            ' Enable_Cell_Formating is False.
            If Me.CurrentCell Is Nothing = True Then Exit Sub
            If Prop_Enable_Cell_Formating = False Then Exit Sub
            dgvNewColumn = Me.Columns(e.ColumnIndex)
            Col_Tag = dgvNewColumn.Tag & ""
            ' Only values whose Val is non-zero are formatted, so zero and text values show as
            ' stored.
            If InStr(Col_Tag.ToUpper, "<<Fmt".ToUpper) <> 0 Or InStr(Col_Tag.ToUpper, "<<DynFmt".ToUpper) <> 0 Then
                If Val(e.Value) <> 0 Then
                    intStartPos = InStr(Col_Tag.ToUpper, "<<Fmt".ToUpper)
                    intEndPos = InStr(Col_Tag.ToUpper, "Fmt>>".ToUpper)
                    If intStartPos <> 0 Then
                        ' InStr is 1-based and "<<Fmt" is 5 characters long. For a Tag of
                        ' "<<Fmt0.00Fmt>>", start is 1 and the end marker is at 10, so Mid(Tag, 6,
                        ' 4) gives "0.00", and 3.5 shows as "3.50". The markers are found
                        ' case-insensitively, but the format text keeps its case.
                        Temp_Format = Mid(Col_Tag, intStartPos + 5, intEndPos - (intStartPos + 5))
                        e.Value = Format(e.Value, Temp_Format)
                        ' This return comes before the base call, so CellFormatting handlers don't
                        ' run for cells with a fixed format.
                        Exit Sub
                    End If

                    intStartPos = InStr(Col_Tag.ToUpper, "<<DynFmt".ToUpper)
                    intEndPos = InStr(Col_Tag.ToUpper, "DynFmt>>".ToUpper)
                    If intStartPos <> 0 Then
                        ' A DynFmt Tag holds a column name, and that column's value in the same
                        ' row is used as the format. This lets each row carry its own format.
                        Temp_Format = Mid(Col_Tag, intStartPos + 8, intEndPos - (intStartPos + 8))
                        e.Value = Format(e.Value, Item(Temp_Format, e.RowIndex).Value)
                    End If

                End If

            ElseIf InStr(Col_Tag.ToUpper, "PASSWORD".ToUpper) <> 0 Then
                ' The real value is kept in the cell's Tag, and the display becomes one asterisk
                ' per character.
                If e.RowIndex >= 0 Then Item(e.ColumnIndex, e.RowIndex).Tag = e.Value
                If e.Value Is Nothing = False Then
                    e.Value = New String("*", e.Value.ToString.Length)
                End If
            End If
            dgvNewColumn = Nothing
            MyBase.OnCellFormatting(e)

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "OnCellFormatting", ex)
        End Try
    End Sub

    Protected Overrides Sub OnCellLeave(ByVal e As DataGridViewCellEventArgs)
        Try
            ' While the code moves the selection itself, no cell is recorded. The base CellLeave
            ' event is not raised for those moves either.
            If Allow_RowCol_Change = False Then
                Exit Sub
            End If
            Capture_CurrentPosition()
            MyBase.OnCellLeave(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_CellLeave", ex)
        End Try
    End Sub
    Protected Overrides Sub OnCellValidating(ByVal e As DataGridViewCellValidatingEventArgs)
        Try
            ' Only wraps the base call, so an error in a validating handler goes to ShowErrorMsg
            ' instead of the caller.
            MyBase.OnCellValidating(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_CellLeave", ex)
        End Try
    End Sub

    Protected Overrides Sub OnRowEnter(ByVal e As DataGridViewCellEventArgs)
        Try
            With Me
                If .CurrentCell Is Nothing Then Exit Sub
                If Me.ReadOnly = False Then
                    ' Entering the last row of an editable grid adds a row, so a blank row is
                    ' always ready below, unless Restrict_New_Rows is set.
                    If .CurrentRow.Index = .RowCount - 1 Then
                        If Prop_Restrict_New_Rows = False Then .Rows.Add()
                    End If
                End If
                If Prop_Track_CurrentRow = True Then .Rows(e.RowIndex).DefaultCellStyle.BackColor = UserColourBackColor
            End With
            MyBase.OnRowEnter(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_RowEnter", ex)
        End Try
    End Sub
    Protected Overrides Sub OnRowLeave(ByVal e As DataGridViewCellEventArgs)
        Try
            If Prop_Track_CurrentRow = False Then
                MyBase.OnRowLeave(e)
                Exit Sub
            End If
            With Me
                ' Gives the row it leaves the text back colour, undoing the highlight from
                ' OnRowEnter.
                .Rows(e.RowIndex).DefaultCellStyle.BackColor = UserColourTextBackColor
            End With
            MyBase.OnRowLeave(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_RowLeave", ex)
        End Try
    End Sub
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        Try
            ' A grid whose rows were cleared has no current cell to return to.
            If Me.RowCount = 0 OrElse CurrentCell Is Nothing Then Exit Sub
            Dim cellType As Type
            Dim cmbcell As DataGridViewComboBoxCell
            Dim chkcell As DataGridViewCheckBoxCell

            ' The type is read from the cell that is current before the recorded cell is restored.
            cellType = Item(CurrentCell.ColumnIndex, CurrentCell.RowIndex).GetType()
            cmbcell = TryCast(CurrentCell, DataGridViewComboBoxCell)
            chkcell = TryCast(CurrentCell, DataGridViewCheckBoxCell)

            ' A cell of rows since refilled is no cell to return to.
            If PreviousCellPosition Is Nothing = True OrElse PreviousCellPosition.DataGridView IsNot Me Then Exit Sub
            ' Returns to the cell that OnLostFocus recorded. Every early exit here also skips the
            ' base call, so GotFocus is not raised in those cases.
            If PreviousCellPosition.RowIndex < 0 Then Exit Sub

            Me.CurrentCell = PreviousCellPosition
            If cellType.Name.ToUpper = "DataGridViewComboBoxCell".ToUpper Then
                With cmbcell
                    .Selected = True
                End With
                cmbcell.Selected = True
            ElseIf cellType.Name.ToUpper = "DataGridViewCheckBoxCell".ToUpper Then
                With chkcell
                    .Selected = True
                End With
                chkcell.Selected = True
            Else
                CurrentCell.Selected = True
            End If
            MyBase.OnGotFocus(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_GotFocus", ex)
        End Try
    End Sub
    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        Try
            ' Cleared first, so the cell current at the moment of leaving replaces any earlier
            ' record and is the one OnGotFocus returns to.
            PreviousCellPosition = Nothing
            ' Focus taken by the grid's own editing control is no leave: the edited cell is captured when it is left.
            If IsCurrentCellInEditMode = False Then Capture_CurrentPosition()
            ' Removes the highlight while the grid is unfocused.
            Me.ClearSelection()
            MyBase.OnLostFocus(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_LostFocus", ex)
        End Try
    End Sub
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        Try
            ' Every selection change, including the grid's own move after Enter, runs the walk
            ' before SelectionChanged handlers see it.
            Move_ColumnPosition()
            MyBase.OnSelectionChanged(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_SelectionChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Data errors are swallowed: no dialog is shown and no DataError event is raised.
    ''' </summary>
    Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        'Do nothing
    End Sub
    Protected Overrides Sub OnEditingControlShowing(ByVal e As DataGridViewEditingControlShowingEventArgs)
        Try
            ' Only text editing controls get the colours and handlers, matched by their full type
            ' name.
            If e.Control.GetType().ToString = "System.Windows.Forms.DataGridViewTextBoxEditingControl" Then
                Dim dgvEdit As DataGridViewTextBoxEditingControl = CType(e.Control, DataGridViewTextBoxEditingControl)
                e.CellStyle.BackColor = UserColourGridBackSelectColor
                e.CellStyle.ForeColor = UserColourGridForeSelectColor

                If (Me.Columns(CurrentCell.ColumnIndex).Tag & "").ToString.ToUpper.Contains("PASSWORD") Then
                    dgvEdit.PasswordChar = "*"
                End If
                ' The grid reuses its editing control, so each handler is removed before it is
                ' added, which keeps one subscription per event.
                RemoveHandler dgvEdit.KeyPress, AddressOf edtctrlOnTextKeypress
                AddHandler dgvEdit.KeyPress, AddressOf edtctrlOnTextKeypress

                RemoveHandler dgvEdit.KeyDown, AddressOf edtctrlOnTextKeyDown
                AddHandler dgvEdit.KeyDown, AddressOf edtctrlOnTextKeyDown

                RemoveHandler dgvEdit.TextChanged, AddressOf edtctrlOnTextChanged
                AddHandler dgvEdit.TextChanged, AddressOf edtctrlOnTextChanged

            End If
            MyBase.OnEditingControlShowing(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_EditingControlShowing", ex)
        End Try
    End Sub

    Private Sub edtctrlOnTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Me.CurrentCell Is Nothing Then
                Exit Sub
            End If
            Current_Column_Name = Get_Column_Name
            ' Reading Text through the untyped sender is late-bound, so it depends on the control
            ' having a Text property.
            RaiseEvent Grid_CellTextChanged(Me, Me.CurrentCell.ColumnIndex, Me.CurrentRow.Index, sender.text)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_TextChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' A key pressed in an editing cell goes first to the form's KeyPreview (its F-key actions), as on Windows:
    ''' Mono's grid keeps from the form each key its editing control takes.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        ' A non-Nothing answer from the parent decides. Nothing falls back to the grid's own
        ' preview.
        Return If(Edit_Key_Preview(Me, m), MyBase.ProcessKeyPreview(m))
    End Function
    ''' <summary>ProcessKeyPreview's part (here and in 001's Bp_dataGridView): Grid's parent's answer, or Nothing for the grid's own.</summary>
    Public Shared Function Edit_Key_Preview(ByVal Grid As DataGridView, ByVal m As Message) As Boolean?
        Dim Edit_Ctrl As IDataGridViewEditingControl = TryCast(Grid.EditingControl, IDataGridViewEditingControl)
        ' Only the message number tested here qualifies. The grid must be editing, have a parent,
        ' and have an editing control that wants the key together with the current modifiers.
        If m.Msg = &H100 AndAlso Grid.IsCurrentCellInEditMode AndAlso Edit_Ctrl IsNot Nothing AndAlso Grid.Parent IsNot Nothing AndAlso
                Edit_Ctrl.EditingControlWantsInputKey(CType(m.WParam.ToInt32, Keys) Or ModifierKeys, False) Then
            ' The parent's preview method is not public, so it is reached by reflection on Control
            ' and called with this message.
            Return CBool(GetType(Control).GetMethod("ProcessKeyPreview", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid.Parent, New Object() {m}))
        End If
        ' Nothing, not False, means "not handled here", so the caller's If goes on to the base
        ' preview.
        Return Nothing
    End Function
    ''' <summary>
    ''' Enter in an editing cell does what Enter does on the grid (OnKeyDown: the walk to the next TABSTOP column
    ''' or line), as in 001's Bp_dataGridView; the grid's own dialog-key handling would only commit and move down.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        Return Edit_Enter(Me, keyData, AddressOf OnKeyDown) OrElse MyBase.ProcessDialogKey(keyData)
    End Function
    ''' <summary>ProcessDialogKey's part (here and in 001's Bp_dataGridView): Enter in Grid's editing cell goes to Key_Down.</summary>
    Public Shared Function Edit_Enter(ByVal Grid As DataGridView, ByVal keyData As Keys, ByVal Key_Down As Action(Of KeyEventArgs)) As Boolean
        ' Only a plain Enter counts, since keyData carries modifiers, and only while a cell is
        ' being edited. Any other key goes to the base grid.
        If keyData <> Keys.Enter OrElse Not Grid.IsCurrentCellInEditMode Then Return False
        ' Returning True after the call keeps the base grid from also handling Enter.
        Key_Down(New KeyEventArgs(keyData))
        Return True
    End Function
    Private Sub edtctrlOnTextKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If Me.CurrentCell Is Nothing Then Exit Sub
            ' Only records the current column's upper-case name.
            Current_Column_Name = Get_Column_Name

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_TextKeyDown", ex)
        End Try
    End Sub
    Private Sub edtctrlOnTextKeypress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim Allow_Negative_Values As Boolean = False
        Try
            If Me.CurrentCell Is Nothing Then
                Exit Sub
            End If
            ' The column is taken by its index: Mono's grid finds a column by its exact name, not the upper-cased one.
            Current_Column_Name = Get_Column_Name
            Dim Col_Tag As String = (Columns(Me.CurrentCell.ColumnIndex).Tag & "").ToString.ToUpper
            ' ALLOWNEG is a modifier: it only changes the NUMERIC and MONEY checks.
            If Col_Tag.Contains("ALLOWNEG") Then
                Allow_Negative_Values = True
            End If
            ' The first keyword found wins, in this order. DDMMYYYY is tested before MMYYYY
            ' because it contains it, and a Tag such as ALPHANUMERIC matches ALPHA before NUMERIC.
            If Col_Tag.Contains("ALPHA") Then
                If ChkAlphaNumeric(Asc(e.KeyChar), sender.Text) = False Then
                    e.Handled = True
                End If
            ElseIf Col_Tag.Contains("CAP") Then
                If ChkAlphaNumeric(Asc(e.KeyChar), sender.Text) = False Then
                    e.Handled = True
                    e.KeyChar = UCase(e.KeyChar)
                End If
            ElseIf Col_Tag.Contains("NUMERIC") Then
                ' The column's limit comes from the Maximum_Value property through the column's
                ' own name. A False answer sets Handled, which drops the key.
                If ChkNumericValue(Enum_Text_Format.Numeric, Asc(e.KeyChar), sender.Text, sender.SelectionStart, 0, 1, Allow_Negative_Values, Val(Maximum_Value(Columns(Me.CurrentCell.ColumnIndex).Name))) = False Then
                    e.Handled = True
                End If
            ElseIf Col_Tag.Contains("MONEY") Then
                If ChkNumericValue(Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, 2, 1, Allow_Negative_Values, Val(Maximum_Value(Columns(Me.CurrentCell.ColumnIndex).Name))) = False Then
                    e.Handled = True
                End If
            ElseIf Col_Tag.Contains("DDMMYYYY") Then
                If ChkDateValue(sender, Asc(e.KeyChar), sender.text, -1, -1, Enum_Text_YearFormat.DD_MM_YYYY) = False Then
                    e.Handled = True
                End If
            ElseIf Col_Tag.Contains("MMYYYY") Then
                If ChkDateValue(sender, Asc(e.KeyChar), sender.text, -1, -1, Enum_Text_YearFormat.MM_YYYY) = False Then
                    e.Handled = True
                End If
            ElseIf Col_Tag.Contains("TIME") Then
                If ChkTimeValue(sender, Asc(e.KeyChar), sender.text) = False Then
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_TextKeypress", ex)
        End Try
    End Sub
End Class
