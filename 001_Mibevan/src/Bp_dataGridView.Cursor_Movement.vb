Option Strict Off
Option Explicit On

Partial Public Class Bp_dataGridView

#Region "Cursor movement"
    ' The same Enter-key walk as 004's Bp_Dgv, on this grid's Sno and UD_Id columns.
    Private Force_2_MovedToNextRow As Boolean

    ''' <summary>
    ''' The upper-cased name of the column at Column_Index, as the cell painters compare it.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Column_Index As Integer) As String
        Get
            Return Columns(Column_Index).Name.ToUpper
        End Get
    End Property

    ''' <summary>
    ''' Lets a caller advance the cursor as if Enter had been pressed.
    ''' </summary>
    Public Sub Set_MoveCellPosition()
        Force_2_MovedToNextRow = True
        Capture_CurrentPosition()
        Move_ColumnPosition()
    End Sub

    ''' <summary>
    ''' Sets NewCol to the first visible column from StartCol to EndCol that is not DISABLED (column
    ''' or cell tag) and, while Enter is handled, is tagged TABSTOP.
    ''' </summary>
    Private Sub Capture_ColumnPosition(ByRef NewCol As Integer, ByVal StartCol As Integer, ByVal EndCol As Integer, ByVal StepCol As Integer)
        Try
            For Col As Integer = StartCol To EndCol Step StepCol
                If Columns(Col).Tag Is Nothing Then Columns(Col).Tag = ""
                If Columns(Col).Visible = False OrElse Columns(Col).Tag.ToString.ToUpper.Contains("DISABLED") OrElse
                        (Item(Col, CurrentRow.Index).Tag & "").ToString.ToUpper.Contains("DISABLED") OrElse
                        (Columns(Col).Tag.ToString.ToUpper.Contains("TABSTOP") = False And MovedToNextRow = True) Then
                Else
                    NewCol = Col
                    Exit For
                End If
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Capture_ColumnPosition", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every selection change: after Enter the cursor goes to the next usable column of
    ''' the row, or to the next row (added past the last one) with its Sno filled.
    ''' </summary>
    Private Sub Move_ColumnPosition()
        Dim Current_Col As Integer, Start_Col As Integer, End_Col As Integer, Step_Col As Integer, Row_No As Integer
        Try
            If Allow_RowCol_Change = False Or Get_Column_Index("Sno") < 0 Then Exit Sub
            If PreviousCellPosition Is Nothing OrElse CurrentCell Is Nothing Then Exit Sub
            If Force_2_MovedToNextRow = True Or (Control.MouseButtons = MouseButtons.None AndAlso MovedToNextRow = True AndAlso
                    CurrentCell.RowIndex = PreviousCellPosition.RowIndex + 1 AndAlso CurrentCell.ColumnIndex = PreviousCellPosition.ColumnIndex) Then
                Force_2_MovedToNextRow = False
                MovedToNextRow = True
                Row_No = PreviousCellPosition.RowIndex
                Allow_RowCol_Change = False
                CurrentCell = Item(PreviousCellPosition.ColumnIndex, Row_No)
                Allow_RowCol_Change = True
                Start_Col = PreviousCellPosition.ColumnIndex + 1
                End_Col = ColumnCount - 1
            ElseIf MovedToNextRow = False AndAlso Val(Item("Sno", CurrentRow.Index).Value) = 0 AndAlso CurrentRow.Index > PreviousCellPosition.RowIndex Then
                ' A row without Sno below the entered rows is not entered by the mouse.
                Row_No = PreviousCellPosition.RowIndex
                Start_Col = PreviousCellPosition.ColumnIndex
                End_Col = Start_Col
            Else
                MovedToNextRow = False
                PreviousCellPosition = Nothing
                Exit Sub
            End If
            Step_Col = 1
            Current_Col = -1
            If Start_Col <= End_Col Then Capture_ColumnPosition(Current_Col, Start_Col, End_Col, Step_Col)
            If Current_Col = -1 And MovedToNextRow = True Then
                MovedToNextRow = False
                Row_No += 1
                If Row_No > RowCount - 1 Then Rows.Add()
                If Columns("Sno").ReadOnly = False OrElse Val(Item("Sno", Row_No).Value) = 0 Then Item("Sno", Row_No).Value = Row_No + 1
                Current_Col = Get_Column_Index("UD_Id")
                If Current_Col < 0 Then Capture_ColumnPosition(Current_Col, 0, ColumnCount - 1, 1)
            End If
            If Current_Col = -1 Then Current_Col = PreviousCellPosition.ColumnIndex
            Allow_RowCol_Change = False
            If Item(Current_Col, Row_No).Visible = True Then CurrentCell = Item(Current_Col, Row_No)
            Allow_RowCol_Change = True
            PreviousCellPosition = Nothing
            MovedToNextRow = False
        Catch ex As Exception
            PreviousCellPosition = Nothing
            MovedToNextRow = False
            Allow_RowCol_Change = True
            ShowErrorMsg(Me.Name, "Move_ColumnPosition", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Renumbers Sno from RowNo down to the first unnumbered row, after a row is deleted.
    ''' </summary>
    Private Sub ResetSno(ByVal RowNo As Integer)
        Try
            For I As Integer = RowNo To RowCount - 1
                If Val(Item("Sno", I).Value) = 0 Then Exit For
                Item("Sno", I).Value = I + 1
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ResetSno", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Before the previous row is copied down, gives this row's cell the previous row's cell kind
    ''' (a combo or check cell in a text column) so the value copied fits it.
    ''' </summary>
    Private Sub Get_Previous_Cell(ByVal Col_Index As Integer)
        Dim Prev_Cell As DataGridViewCell = Item(Col_Index, CurrentRow.Index - 1)
        If Prev_Cell.GetType IsNot Item(Col_Index, CurrentRow.Index).GetType Then
            Rows(CurrentRow.Index).Cells(Col_Index) = CType(Prev_Cell.Clone, DataGridViewCell)
        End If
    End Sub
#End Region

#Region "Editing control"
    ''' <summary>A key pressed in an editing cell goes first to the form's KeyPreview, as in Bp_Dgv (Mono keeps it from the form).</summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        Return If(Bp_Dgv.Edit_Key_Preview(Me, m), MyBase.ProcessKeyPreview(m))
    End Function

    ''' <summary>
    ''' Enter in an editing cell does what Enter does on the grid (OnKeyDown: the item list on UD_Id, the walk to the
    ''' next column); the grid's own dialog-key handling would only commit and move down.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        Return Bp_Dgv.Edit_Enter(Me, keyData, AddressOf OnKeyDown) OrElse MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub edtctrlOnTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If CurrentCell Is Nothing Then Exit Sub
            Current_Column_Name = Get_Column_Name
            ' The line is recalculated on the text being typed (Calc_Total's EditingText).
            RaiseEvent Item_Calculation(Me, CurrentCell.ColumnIndex, CurrentRow.Index, sender.Text)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_TextChanged", ex)
        End Try
    End Sub

    Private Sub edtctrlOnTextKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If CurrentCell Is Nothing Then Exit Sub
            Current_Column_Name = Get_Column_Name
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_TextKeyDown", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters the keys typed into a cell by its column tag: ALPHA, CAP (upper case), NUMERIC,
    ''' MONEY (two decimals), ALLOWNEG for a minus sign.
    ''' </summary>
    Private Sub edtctrlOnTextKeypress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Try
            If CurrentCell Is Nothing Then Exit Sub
            Current_Column_Name = Get_Column_Name
            Dim Col_Tag As String = (Columns(CurrentCell.ColumnIndex).Tag & "").ToString.ToUpper
            Dim Allow_Negative As Boolean = Col_Tag.Contains("ALLOWNEG")
            If Col_Tag.Contains("ALPHA") Then
                If ChkAlphaNumeric(Asc(e.KeyChar), sender.Text) = False Then e.Handled = True
            ElseIf Col_Tag.Contains("CAP") Then
                e.KeyChar = UCase(e.KeyChar)
            ElseIf Col_Tag.Contains("NUMERIC") Then
                If ChkNumericValue(Enum_Text_Format.Numeric, Asc(e.KeyChar), sender.Text, sender.SelectionStart, 0, 1, Allow_Negative, 0) = False Then e.Handled = True
            ElseIf Col_Tag.Contains("MONEY") Then
                If ChkNumericValue(Enum_Text_Format.Money, Asc(e.KeyChar), sender.Text, sender.SelectionStart, 2, 1, Allow_Negative, 0) = False Then e.Handled = True
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_TextKeypress", ex)
        End Try
    End Sub
#End Region

End Class
