' Loads rows into a master DataGridView and shapes its columns from comma lists of captions and
' widths. A zero-width column is hidden, and if it has a caption it becomes a row header in an
' optional child grid; shown columns are added to an optional search combo box.
' Fill_DataView_Child then fills those child rows from one master row, in the order
' Fill_DataView_DG created them. Get_RowIndex searches the view's sort column and Move_RowIndex
' moves the current cell for navigation keys. The export routines write visible grid columns to an
' Excel sheet: Export_Begin writes titles and headers, Export_Rows writes rows and returns the
' next free row, and Export_End writes a footer and saves.
Option Explicit On

Public Module ModGridView

    ''' <summary>
    ''' When Data_View is Nothing, table DataTableName in Con.Con_DataSet is reloaded from Sql and
    ''' viewed with Defa_FiltCond and the sort; otherwise the given view is reused. Each width entry
    ''' is a fraction of DGV_Width and a zero entry hides the column. Tmp_DView is returned ByRef so
    ''' callers can search or export the same view later.
    ''' </summary>
    Public Sub Fill_DataView_DG(ByVal DataTableName As String, ByVal Data_View As DataView, ByVal Sql As String, ByVal Mast_Lov As DataGridView, ByRef Tmp_DView As DataView, ByVal Sort_FieldName As String, ByVal Sort_Order As String, ByVal Field_Caption As String, ByVal Field_width As String, ByVal DGV_Width As Integer, Optional ByVal Child_Lov As DataGridView = Nothing, Optional ByVal CmbSearch As ComboBox = Nothing, Optional ByVal Defa_FiltCond As String = "", Optional ByVal Regional_FieldName As String = "", Optional ByVal Regional_Lang As String = "", Optional ByVal Regional_FontSize As Integer = 12)
        Dim i As Integer
        Dim Arr_Caption As Array
        Dim Arr_Width As Array
        Dim Arr_Regional_Fields As Array
        Dim Tmp As DataTable

        Try
            If Data_View Is Nothing Then
                Con.Remove_DataTable(DataTableName, False)
                Con.Fill_DataSet(Sql, DataTableName, False)
                Tmp_DView = New DataView(Con.Con_DataSet.Tables(DataTableName), Defa_FiltCond, (Sort_FieldName & " " & Sort_Order), DataViewRowState.CurrentRows)
            Else
                ' A filtered view is copied into a new table, so the grid shows only those rows
                ' and later filters on Tmp_DView, such as those set by Get_RowIndex, narrow that
                ' subset rather than the full table.
                If Data_View.RowFilter <> "" Then
                    Tmp = Data_View.ToTable
                    Data_View = New DataView(Tmp, "", "", DataViewRowState.CurrentRows)
                End If
                Tmp_DView = Data_View
                Tmp_DView.Sort = Sort_FieldName & " " & Sort_Order
            End If
            ' Captions and widths are matched to columns by position, so each list needs an entry
            ' for every grid column; a short list makes the indexing throw, and the Catch reports
            ' it.
            Arr_Caption = Split(Field_Caption, ",", -1, CompareMethod.Text)
            Arr_Width = Split(Field_width, ",", -1, CompareMethod.Text)
            Arr_Regional_Fields = Split(Regional_FieldName, ",", -1, CompareMethod.Text)

            'Clear all child grids
            If Not Child_Lov Is Nothing Then
                With Child_Lov
                    .Rows.Clear()
                End With
            End If
            If Not CmbSearch Is Nothing Then
                CmbSearch.Items.Clear()
            End If
            With Mast_Lov
                .DataSource = Tmp_DView
                .AutoGenerateColumns = True
                For i = 0 To .ColumnCount - 1
                    ' Columns whose names appear in Regional_FieldName (case-insensitive) get font
                    ' Regional_Lang at Regional_FontSize.
                    If Regional_FieldName <> "" Then
                        For J As Integer = 0 To Arr_Regional_Fields.Length - 1
                            If Tmp_DView.Table.Columns(i).ColumnName.ToUpper = Arr_Regional_Fields(J).ToString.ToUpper Then
                                .Columns(i).DefaultCellStyle.Font = New Font(Regional_Lang, Regional_FontSize, FontStyle.Regular)
                            End If
                        Next
                    End If
                    .Columns(i).Name = Tmp_DView.Table.Columns(i).ColumnName
                    .Columns(i).HeaderText = Trim(Arr_Caption(i))
                    ' Programmatic mode stops the grid from re-sorting on a header click; the
                    ' order comes from the view's Sort set above.
                    .Columns(i).SortMode = DataGridViewColumnSortMode.Programmatic
                    ' Int32 and Decimal columns are right-aligned, using the types of the dataset
                    ' table named DataTableName.
                    If Con.Con_DataSet.Tables(DataTableName).Columns(i).DataType.ToString = "System.Int32" Or Con.Con_DataSet.Tables(DataTableName).Columns(i).DataType.ToString = "System.Decimal" Then
                        .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End If
                    ' The width text is compared numerically, so both "0" and "0.0" hide the
                    ' column.
                    If Arr_Width(i) = 0 Then
                        .Columns(i).Visible = False
                        'If the column Visible = False,add the field name and value to the new row on child grid control
                        If Trim(Arr_Caption(i)) <> "" And Not Child_Lov Is Nothing Then
                            With Child_Lov
                                If Not .Enabled Then
                                    .Visible = True
                                    .Enabled = True
                                End If
                                .Rows.Add()
                                .Rows(.RowCount - 1).HeaderCell.Value = Trim(Arr_Caption(i))
                            End With
                        End If
                    Else
                        If Not .Columns(i).Visible = True Then .Columns(i).Visible = True
                        ' Val reads the leading number, so "0.3" with DGV_Width 500 gives a width
                        ' of 150 pixels.
                        .Columns(i).Width = DGV_Width * Val(Arr_Width(i))
                        If Not CmbSearch Is Nothing Then
                            CmbSearch.Items.Add(Trim(Arr_Caption(i)))
                        End If
                        ' The first row becomes current at the first shown column; once CurrentRow
                        ' is set, later columns leave it unchanged.
                        If .CurrentRow Is Nothing Then If .RowCount > 0 Then .CurrentCell = .Item(i, 0)
                    End If
                Next i
            End With
        Catch ex As Exception
            ShowErrorMsg("ModGridView", "Fill_DataView_DG", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies master row RowCount's values from each hidden column with a non-empty header into
    ''' column 0 of successive Child_Lov rows.
    ''' </summary>
    Public Sub Fill_DataView_Child(ByVal Mast_Lov As DataGridView, ByVal Child_Lov As DataGridView, ByVal RowCount As Integer)
        Dim I As Integer
        Dim J As Integer
        Try
            ' Returns without changes when the master has fewer rows than RowCount.
            If Mast_Lov.RowCount < RowCount Then Exit Sub
            J = 0
            Child_Lov.ClearSelection()
            With Mast_Lov
                For I = 0 To Mast_Lov.ColumnCount - 1
                    ' J counts the matching columns, so the k-th hidden, captioned column fills
                    ' child row k, as Fill_DataView_DG laid out.
                    If Not .Columns(I).Visible And .Columns(I).HeaderCell.Value <> "" Then
                        Child_Lov(0, J).Value = .Item(I, RowCount).Value
                        J = J + 1
                    End If
                Next I
            End With
        Catch ex As Exception
            ShowErrorMsg("ModGridView", "Fill_DataView_Child", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Searches the column named by Dv.Sort. For a String column it sets Dv.RowFilter and returns 0
    ''' if any rows remain, leaving the filter in place. For Int32 or Decimal it returns the first
    ''' row whose value starts with SearchStr. Returns -1 when nothing matches, when there is no
    ''' sort, or on error.
    ''' </summary>
    Public Function Get_RowIndex(ByVal Dv As DataView, ByVal SearchStr As String, Optional ByVal Show_Data_not_Found As Boolean = True, Optional ByVal Default_Filter As String = "", Optional ByVal Get_Exact_Filter As Boolean = False) As Integer
        Dim Str As Array, RowIndex As Integer
        Dim Sort_Field As String
        Dim Filter_not_Found As Boolean
        Dim Tmp_Filter As String
        Try
            If Default_Filter <> "" Then Tmp_Filter = Default_Filter & " and "
            RowIndex = -1
            ' " asc" and " desc" are stripped from the lower-cased sort, e.g. "Name DESC" gives
            ' "name".
            Sort_Field = Replace(Replace(LCase(Dv.Sort), LCase(" Desc"), ""), LCase(" Asc"), "")
            ' Comparing a String to Nothing is true for an empty string, so a view with no sort
            ' returns -1 at once.
            If Sort_Field = Nothing Then Return RowIndex
            Select Case Dv.Table.Columns(Trim(Sort_Field)).DataType.Name
                Case "String"
                    ' Quotes are doubled so the text stays one literal in the filter expression;
                    ' this also covers the words split out below.
                    SearchStr = SearchStr.Replace("'", "''")
                    If Get_Exact_Filter Then
                        Dv.RowFilter = Tmp_Filter & Sort_Field & " = '" & SearchStr & "'"
                    Else
                        Dv.RowFilter = Tmp_Filter & Sort_Field & " like '" & SearchStr & "%'"
                    End If
                    ' Fallback when the prefix match finds nothing or there are several words:
                    ' each word must start the field or start a word inside it. "ab cd" gives
                    ' "(name like 'ab%' or name like '% ab%') and (name like 'cd%' or name like '%
                    ' cd%')".
                    If Not Get_Exact_Filter And (Dv.Count = 0 Or Split(SearchStr.Trim, " ").Count > 1) Then
                        Filter_not_Found = True
                        Str = Split(SearchStr.Trim, " ")
                        SearchStr = ""
                        ' Builds the conditions for the second and later words; the first word's
                        ' condition is put in front afterwards.
                        For RowIndex = 1 To UBound(Str)
                            If SearchStr <> "" Then
                                SearchStr = SearchStr & " and "
                            End If
                            SearchStr = SearchStr & "(" & Sort_Field & " like '" & Str(RowIndex) & "%' or " & Sort_Field & " like '% " & Str(RowIndex) & "%')"
                        Next
                        If SearchStr <> "" Then
                            SearchStr = " and " & SearchStr
                        End If
                        SearchStr = "(" & Sort_Field & " like '" & Str(0) & "%' or " & Sort_Field & " like '% " & Str(0) & "%')" & SearchStr
                        Dv.RowFilter = Tmp_Filter & SearchStr
                    End If
                Case "Int32", "Decimal"
                    ' Compares SearchStr with the leading characters of each value as text, so
                    ' "12" matches 123 and 12.5; the index follows Dv's current order.
                    For RowIndex = 0 To Dv.Count - 1
                        If SearchStr = Mid(Dv.Item(RowIndex).Item(Trim(Sort_Field)).ToString, 1, SearchStr.Length) Then
                            Return RowIndex
                        End If
                    Next
                    If Show_Data_not_Found Then
                        Mod_Message.Bp_Confirm("Data not found for the search text", "Search failed", MessageBoxIcon.Error)
                    End If
                    Return -1
            End Select
            ' Reset because the word loop above used RowIndex as its counter.
            RowIndex = -1
            If Dv.Count > 0 Then
                SearchStr = Dv.Item(0).Item(Trim(Sort_Field)).ToString
                If Not Filter_not_Found Then
                End If
                ' After filtering, the match is the first row of the filtered view.
                RowIndex = 0
            Else
                If Show_Data_not_Found Then
                    Mod_Message.Bp_Confirm("Data not found for the search text", "Search failed", MessageBoxIcon.Error)
                End If
            End If
            Return RowIndex
        Catch ex As Exception
            ShowErrorMsg("ModGridView", "Get_RowIndex", ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Codes 40, 38, 34, 33, 36 and 35 are Down, Up, PageDown, PageUp, Home and End; other keys are
    ''' ignored. The target row is clamped to 0 through RowCount - 1, the column is kept, and a
    ''' current row is required.
    ''' </summary>
    Public Sub Move_RowIndex(ByVal Dgv As DataGridView, ByVal KeyPressed As Integer)
        Dim FirstDisplayedScrollingRowIndex As Integer
        Dim DisplayedRowCount As Integer
        Dim CurrentRowIndex As Integer
        Try
            With Dgv
                If KeyPressed = 40 Or KeyPressed = 38 Or KeyPressed = 34 Or KeyPressed = 33 Or KeyPressed = 36 Or KeyPressed = 35 Then
                    If .RowCount = 0 Then Exit Sub
                    FirstDisplayedScrollingRowIndex = .FirstDisplayedScrollingRowIndex
                    ' Fully shown rows set the page size: with 25 rows, row 3 current and 10
                    ' shown, PageDown moves to row 13 and scrolls 10 rows.
                    DisplayedRowCount = .DisplayedRowCount(False)
                    If KeyPressed = Keys.Down Then              'Down arrow key pressed
                        CurrentRowIndex = .CurrentRow.Index + 1
                        If CurrentRowIndex > .RowCount - 1 Then CurrentRowIndex = .RowCount - 1
                    ElseIf KeyPressed = Keys.Up Then         'Up arrow key pressed
                        CurrentRowIndex = .CurrentRow.Index - 1
                        If CurrentRowIndex < 0 Then CurrentRowIndex = 0
                    ElseIf KeyPressed = Keys.PageDown Then      'Page down
                        CurrentRowIndex = .CurrentRow.Index + DisplayedRowCount
                        FirstDisplayedScrollingRowIndex = FirstDisplayedScrollingRowIndex + DisplayedRowCount
                        If FirstDisplayedScrollingRowIndex > .RowCount - 1 Then FirstDisplayedScrollingRowIndex = .RowCount - 1
                        If CurrentRowIndex > .RowCount - 1 Then CurrentRowIndex = .RowCount - 1
                    ElseIf KeyPressed = Keys.PageUp Then     'Page up
                        CurrentRowIndex = .CurrentRow.Index - DisplayedRowCount
                        FirstDisplayedScrollingRowIndex = FirstDisplayedScrollingRowIndex - DisplayedRowCount
                        If FirstDisplayedScrollingRowIndex < 0 Then FirstDisplayedScrollingRowIndex = 0
                        If CurrentRowIndex < 0 Then CurrentRowIndex = 0
                    ElseIf KeyPressed = Keys.Home Then         'Home
                        CurrentRowIndex = 0
                    ElseIf KeyPressed = Keys.End Then         'End
                        CurrentRowIndex = .RowCount - 1
                    End If
                    ' For arrows, Home and End the first displayed row is unchanged here; setting
                    ' CurrentCell then scrolls the target row into view.
                    .FirstDisplayedScrollingRowIndex = FirstDisplayedScrollingRowIndex
                    .CurrentCell = .Item(.CurrentCell.ColumnIndex, CurrentRowIndex)
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg("ModGridView", "Move_RowIndex", ex)
        End Try
    End Sub

#Region "Export"
    ''' <summary>
    ''' Writes the grid's shown columns for the rows of Dv to a new Excel sheet named Sheet_Name,
    ''' under the title lines, and saves it as Export\File_Name.xlsx in the program folder. A
    ''' Sno_Column is filled with the running row number; Row_Filter, when given, narrows Dv.
    ''' </summary>
    Public Sub Export_DataGridView(ByVal Dgv As DataGridView, ByVal Dv As DataView, ByVal Sno_Column As String, ByVal Sheet_Name As String, ByVal File_Name As String, ByVal Title As String, ByVal Title_Header As String, ByVal Title_Bottom As String, ByVal Row_Filter As String)
        Try
            ' The new view is built on Dv.Table with Dv's sort, so Row_Filter replaces any filter
            ' Dv had instead of adding to it.
            If Row_Filter <> "" Then Dv = New DataView(Dv.Table, Row_Filter, Dv.Sort, DataViewRowState.CurrentRows)
            Dim Excel As New Microsoft.Office.Interop.Excel.Application
            Dim Row As Integer = Export_Begin(Excel, Dgv, Sheet_Name, Title, Title_Header)
            ' Data starts at the row Export_Begin returns, and each Export_Rows call returns the
            ' next free row.
            Row = Export_Rows(Excel.ActiveSheet, Dgv, Dv.Cast(Of DataRowView).ToList(), Sno_Column, Row)
            Export_End(Excel, Row, Title_Bottom, File_Name)
        Catch ex As Exception
            ShowErrorMsg("ModGridView", "Export_DataGridView", ex)
        End Try
    End Sub

    ''' <summary>
    ''' As Export_DataGridView for a summary and its details: each row of Dv_Sum is followed by the
    ''' rows of Dv_Dtl that Dtl_Filter (e.g. "Code = {0}") picks with the row's Key_Column value.
    ''' </summary>
    Public Sub Export_DataView(ByVal Dgv_Sum As DataGridView, ByVal Dgv_Dtl As DataGridView, ByVal Dv_Sum As DataView, ByVal Dv_Dtl As DataView, ByVal Dtl_Filter As String, ByVal Key_Column As String, ByVal Sno_Column As String, ByVal Sheet_Name As String, ByVal File_Name As String, ByVal Title As String, ByVal Title_Header As String, ByVal Title_Bottom As String)
        Try
            Dim Excel As New Microsoft.Office.Interop.Excel.Application
            Dim Row As Integer = Export_Begin(Excel, Dgv_Sum, Sheet_Name, Title, Title_Header)
            ' Each summary line is followed by its detail lines. Numbering restarts with every
            ' Export_Rows call, so a summary row's Sno is 1 and its details are numbered 1, 2, …
            ' within the group.
            For i = 0 To Dv_Sum.Count - 1
                Row = Export_Rows(Excel.ActiveSheet, Dgv_Sum, {Dv_Sum(i)}.ToList(), Sno_Column, Row)
                ' Quotes are doubled so the key can sit inside a quoted Dtl_Filter, e.g. O'Neil
                ' becomes O''Neil.
                Dim Key As String = Replace(Dv_Sum(i)(Key_Column) & "", "'", "''")
                ' Details come from Dv_Dtl.Table with Dv_Dtl's sort, so only Dtl_Filter applies,
                ' not any RowFilter already on Dv_Dtl.
                Row = Export_Rows(Excel.ActiveSheet, Dgv_Dtl, New DataView(Dv_Dtl.Table, String.Format(Dtl_Filter, Key), Dv_Dtl.Sort, DataViewRowState.CurrentRows).Cast(Of DataRowView).ToList(), Sno_Column, Row)
            Next
            Export_End(Excel, Row, Title_Bottom, File_Name)
        Catch ex As Exception
            ShowErrorMsg("ModGridView", "Export_DataView", ex)
        End Try
    End Sub

    Private Function Export_Begin(ByVal Excel As Microsoft.Office.Interop.Excel.Application, ByVal Dgv As DataGridView, ByVal Sheet_Name As String, ByVal Title As String, ByVal Title_Header As String) As Integer
        ' Every write goes to the new workbook's active sheet: Title in A1, Title_Header in A2,
        ' row 3 blank, and visible column headers in row 4 from column A.
        Dim Sheet As Microsoft.Office.Interop.Excel.Worksheet = Excel.Workbooks.Add().ActiveSheet
        If Sheet_Name <> "" Then Sheet.Name = Sheet_Name
        Sheet.Range("A1").Value = Title
        Sheet.Range("A2").Value = Title_Header
        Dim Col As Integer = 0
        For Each Dgc As DataGridViewColumn In Dgv.Columns
            If Dgc.Visible Then
                Sheet.Range("A4").Offset(0, Col).Value = Dgc.HeaderText
                Col += 1
            End If
        Next
        ' Only cells A1 to A4 are bolded, i.e. the two titles and the first column header.
        Sheet.Range("A1", "A4").Font.Bold = True
        ' Row 5 is the first data row, just below the headers.
        Return 5
    End Function

    Private Function Export_Rows(ByVal Sheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal Dgv As DataGridView, ByVal Rows As List(Of DataRowView), ByVal Sno_Column As String, ByVal Row As Integer) As Integer
        For i = 0 To Rows.Count - 1
            Dim Col As Integer = 0
            For Each Dgc As DataGridViewColumn In Dgv.Columns
                If Dgc.Visible Then
                    ' The field is DataPropertyName when set, else the column Name, which
                    ' Fill_DataView_DG sets to the table column name.
                    Dim Field As String = If(Dgc.DataPropertyName <> "", Dgc.DataPropertyName, Dgc.Name)
                    ' The Sno column (case-insensitive) gets the running number i + 1 for this
                    ' call instead of a data value.
                    If Sno_Column <> "" AndAlso UCase(Field) = UCase(Sno_Column) Then
                        Sheet.Range("A" & Row).Offset(0, Col).Value = i + 1
                    ElseIf Rows(i).DataView.Table.Columns.Contains(Field) Then
                        Sheet.Range("A" & Row).Offset(0, Col).Value = Rows(i)(Field)
                    End If
                    Col += 1
                End If
            Next
            Row += 1
        Next
        Return Row
    End Function

    Private Sub Export_End(ByVal Excel As Microsoft.Office.Interop.Excel.Application, ByVal Row As Integer, ByVal Title_Bottom As String, ByVal File_Name As String)
        ' Row is the next free row, so Row + 1 leaves one blank line: data in rows 5–7 puts the
        ' footer in row 9.
        Excel.ActiveSheet.Range("A" & Row + 1).Value = Title_Bottom
        ' CreateDirectory does nothing when the folder already exists, so the save path is always
        ' available.
        IO.Directory.CreateDirectory(MyappPath & "\Export")
        Excel.ActiveWorkbook.SaveAs(MyappPath & "\Export\" & File_Name & ".xlsx")
    End Sub
#End Region
End Module
