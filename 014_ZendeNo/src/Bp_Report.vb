' A report panel that shows configured columns in three grids kept column-aligned: a head grid for
' captions and per-column search text, a body grid for data rows with optional group subtotals,
' and a total grid for aggregates over every row. It can also switch to a chart or a paged print
' preview. Add registers columns into parallel Field arrays whose slot i matches grid column i in
' every grid. Execute builds the grid columns from those arrays, loads Report_View and calls
' ReFill, which every later sort or filter goes back through, because both are kept in the view's
' Sort and RowFilter. Body rows carry their DataRowView in Tag while subtotal and total rows carry
' none, and that difference drives bold styling, cell charts, print fonts and drill-down.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math
Imports Newtonsoft
Imports Newtonsoft.Json


Partial Public Class Bp_Report
    Inherits Panel

    Dim Dv As Data.DataView
    Dim Dt As Data.DataTable

    ''' <summary>
    ''' Printable area of the current page, taken from the margin bounds each time a page is drawn.
    ''' </summary>
    Dim Doc_Height As Int64
    Dim Doc_Width As Int64
    ''' <summary>
    ''' Page counter for the page label; it is reset to 0 by Show_Document and again once the last
    ''' page has been drawn.
    ''' </summary>
    Dim Page_No As Int64
    ''' <summary>
    ''' Index of the next body row to print. It carries over between PrintPage calls, so each page
    ''' resumes where the previous page stopped.
    ''' </summary>
    Dim More_Page_CurRow As Integer

#Region "Property"

    Dim Prop_Report_Query As String
    Dim Prop_Report_Book_Type_Column As String
    ''' <summary>
    ''' Source of every row shown. Its RowFilter and Sort hold the filter and sort state, so
    ''' assigning a new view discards both.
    ''' </summary>
    Dim Prop_Report_View As DataView
    ''' <summary>
    ''' Title and period are drawn at the top of every printed page; the title also names the print
    ''' document.
    ''' </summary>
    Dim Prop_Report_Title As String
    Dim Prop_Report_Period As String
    Dim Prop_Report_Current_DateTime As Boolean
    Dim Prop_Show_Current_PageNumber As Boolean
    Dim Prop_Show_AlternateColor As Boolean
    Dim Prop_Left_Margin As Integer
    Dim Prop_Right_Margin As Integer
    Dim Prop_Top_Margin As Integer
    Dim Prop_Bottom_Margin As Integer
    Dim Prop_Report_Width As Integer
    Dim Prop_Report_Height As Integer


    Dim Prop_Graph_Field As String
    Dim Prop_Graph_3D As Boolean
    Dim Prop_Graph_ShowLabel As Boolean

    Dim Prop_Export_FileName As String
    Dim Prop_Excel_SheetName As String
    Dim Prop_Serial_Number_Caption As String


    ''DrillDownPrams
    Dim Prop_Drill_Down_Query As String
    ''' <summary>
    ''' Comma list of view column names, each trimmed before lookup. A name the view lacks makes the
    ''' row lookup throw, and Dgv_KeyDown then reports the error instead of raising Drill_Down.
    ''' </summary>
    Dim Prop_Drill_Down_Param As String
    ''' <summary>
    ''' Passed unchanged as Report_Type in the Drill_Down event.
    ''' </summary>
    Dim Prop_Drill_Down_Report_Type As String
    Dim Prop_Drill_Down_Report_Name As String


    Dim Prop_Disable_Export As Boolean
    ''' <summary>
    ''' When set, Btn_Export opens the text-filter dialog instead of the Excel export.
    ''' </summary>
    Dim Prop_Document_Viewer As Boolean
    ''' <summary>
    ''' When set, Execute opens on the chart instead of the grids.
    ''' </summary>
    Dim Prop_Graph_Viewer As Boolean
    Dim Prop_isExport As Boolean
    ''' <summary>
    ''' When set, a column with AutoFitSize &gt; 0 takes that fraction of the panel's client width;
    ''' 0.25 of an 800 px panel gives 200 px.
    ''' </summary>
    Dim Prop_isAutofit As Boolean
    Dim Prop_Alternate_Row_Colour As Boolean



#End Region

#Region "Control Declaration"

#End Region




    ''' <summary>
    ''' Raised by Enter on a body row when Report_Drill_Down_Query is set: Query is that filter with
    ''' the row's values of the Report_Drill_Down_Param columns (a comma list) in its {0}, {1} ...
    ''' slots, with the report type and book type of this report. RaiseEvent does nothing when no
    ''' handler is attached.
    ''' </summary>
    Public Delegate Sub Drill_DownEventHandler(ByVal Query As String, ByVal Report_Type As String, ByVal Book_Type As Integer)
    Public Event Drill_Down As Drill_DownEventHandler

    ''' <summary>
    ''' Column of the head grid that the sort, filter and menu work on.
    ''' </summary>
    Dim Cur_Column As Integer = 0
    ''' <summary>
    ''' Indices of the columns that print, in column order. Show_Document rebuilds this list, and
    ''' Document_PrintPage and Print_Row read it for every page.
    ''' </summary>
    Dim Print_Fields As New List(Of Integer)

#Region "Columns"
    ''' <summary>
    ''' Adds one column, filling one slot of every Field* array. Aggregate is Sum, Avg, Count, Max
    ''' or Min (or empty); Align is L, R or C; AutoFitSize is the share of the report width the
    ''' column takes when Report_isAutoFit is set; a cell chart draws the columns named in
    ''' CellChart_Column (comma-separated) as bars. The web reports' column lists name some
    ''' arguments CalCulate, TextAlign and IsHidden (the same as Aggregate, Align and Hide) and pass
    ''' IsKey, IsLast, Solid, Movable, GrandCompute and IsTotalRowBackColor, which change nothing
    ''' here.
    ''' </summary>
    Public Sub Add(ByVal Name As String, ByVal Caption As String, Optional ByVal Width As Integer = 100, Optional ByVal Hide As Boolean = False, Optional ByVal Format As String = "", Optional ByVal Aggregate As String = "", Optional ByVal Align As String = "L", Optional ByVal Frozen As Boolean = False, Optional ByVal IsChart As Boolean = False, Optional ByVal FontName As String = "", Optional ByVal FontSize As Single = 0, Optional ByVal IsGroupBy As Boolean = False, Optional ByVal AutoFitSize As Double = 0, Optional ByVal IsCellChart As Boolean = False, Optional ByVal CellChart_Column As String = "", Optional ByVal IsCellChartPrintLabel As Boolean = False,
                   Optional ByVal CalCulate As String = "", Optional ByVal TextAlign As String = "", Optional ByVal IsHidden As Boolean = False, Optional ByVal IsKey As Boolean = False, Optional ByVal IsLast As Boolean = False, Optional ByVal Solid As Boolean = False, Optional ByVal Movable As Boolean = True, Optional ByVal GrandCompute As Boolean = False, Optional ByVal IsTotalRowBackColor As Boolean = False)
        ' A non-empty alias overrides its partner, so Aggregate:="Sum" together with
        ' CalCulate:="Count" counts. IsHidden can only hide a column, never unhide it.
        If CalCulate <> "" Then Aggregate = CalCulate
        If TextAlign <> "" Then Align = TextAlign
        If IsHidden Then Hide = True
        ' A negative count is treated as empty, so the first column lands in slot 0.
        If ArrayCount < 0 Then ArrayCount = 0
        Dim i As Integer = ArrayCount
        ' Slot 0 is filled without a resize, so each array must already hold at least one element.
        ' Every later call grows all arrays to i+1 elements with Preserve, which keeps the earlier
        ' slots. All arrays must stay the same length, because every loop runs from 0 to
        ' ArrayCount-1 over them and uses i as the grid column index.
        If i > 0 Then
            ReDim Preserve FieldName(i), FieldCaption(i), FieldWidth(i), FieldHide(i), FieldIsShow(i), FieldIsPrint(i), FieldDisplayFormat(i)
            ReDim Preserve FieldAggregate(i), FieldAllign(i), FieldFrozen(i), FieldIsChart(i), FieldFontName(i), FieldFontSize(i), FieldIsGroupBy(i)
            ReDim Preserve FieldIsGroupByName(i), FieldAutoFitSize(i), FieldIsCellChart(i), FieldCellChart_Column(i), FieldCellChart_MaxValue(i), FieldisCellChartPrintLabel(i)
        End If
        FieldName(i) = Name
        FieldCaption(i) = Caption
        FieldWidth(i) = Width
        FieldHide(i) = Hide
        ' Show and Print start as the opposite of Hide. The show/hide dialog changes only these
        ' two flags, never FieldHide, so a column added with Hide stays hidden and never appears
        ' in that dialog.
        FieldIsShow(i) = Not Hide
        FieldIsPrint(i) = Not Hide
        FieldDisplayFormat(i) = Format
        FieldAggregate(i) = Aggregate
        ' Appending "" turns Nothing into "" before UCase. Any value other than R or C later falls
        ' back to left alignment.
        FieldAllign(i) = UCase(Align & "")
        FieldFrozen(i) = Frozen
        FieldIsChart(i) = IsChart
        FieldFontName(i) = FontName
        FieldFontSize(i) = FontSize
        FieldIsGroupBy(i) = IsGroupBy
        FieldIsGroupByName(i) = Caption
        FieldAutoFitSize(i) = AutoFitSize
        FieldIsCellChart(i) = IsCellChart
        FieldCellChart_Column(i) = CellChart_Column
        ' Reset here; ReFill recomputes it from the data for cell-chart columns.
        FieldCellChart_MaxValue(i) = 0
        FieldisCellChartPrintLabel(i) = IsCellChartPrintLabel
        ' The new column's slot is the count before this increment, so slots and indices run from
        ' 0 with no gaps.
        ArrayCount += 1
    End Sub

    Public Function Field_Name(ByVal Index As Integer) As String
        ' Appending "" returns "" for an empty slot; an index outside the arrays throws.
        Return FieldName(Index) & ""
    End Function

    ''' <summary>
    ''' Display format of the column of that name, "" when there is no such column.
    ''' </summary>
    Public Function Field_DisplayFormat(ByVal Name As String) As String
        Dim i As Integer = Field_Index(Name)
        If i < 0 Then Return ""
        Return FieldDisplayFormat(i) & ""
    End Function

    ''' <summary>
    ''' Linear search, ignoring case; with duplicate names the first match wins. It returns -1 when
    ''' nothing matches, which Field_Value treats as no value.
    ''' </summary>
    Private Function Field_Index(ByVal Name As String) As Integer
        For i = 0 To ArrayCount - 1
            If UCase(FieldName(i) & "") = UCase(Name & "") Then Return i
        Next
        Return -1
    End Function
#End Region

#Region "Fill"
    ''' <summary>
    ''' Builds the head, body and total grids from the columns added and fills them from
    ''' Report_View; without a view, Report_Query (its @Book@ replaced by Report_Book_Type) is run
    ''' through the library's connection first.
    ''' </summary>
    Public Sub Execute()
        Try
            ' The query runs only while no view exists. Later Execute calls reuse the view
            ' together with its current filter and sort.
            If Prop_Report_View Is Nothing And Prop_Report_Query <> "" Then
                ' The table is named after this control's Name, so two reports on one form fill
                ' separate tables of the shared data set.
                Dim Tbl As String = "Bp_Report_" & Me.Name
                ChkConnection()
                Con.Remove_DataTable(Tbl, False)
                Con.Fill_DataSet(Replace(Prop_Report_Query, "@Book@", Prop_Report_Book_Type), Tbl, False)
                Prop_Report_View = New DataView(Con.Con_DataSet.Tables(Tbl), "", "", DataViewRowState.CurrentRows)
            End If
            ' All three grids are rebuilt with the same columns in the same order. Show/hide,
            ' scroll syncing and positional Rows.Add all rely on column i meaning the same field
            ' in each grid.
            Dgv_Head.Columns.Clear()
            Dgv_Body.Columns.Clear()
            Dgv_Total.Columns.Clear()
            For i = 0 To ArrayCount - 1
                For Each Dgv As DataGridView In {Dgv_Head, Dgv_Body, Dgv_Total}
                    Dim Col As New DataGridViewTextBoxColumn
                    Col.Name = FieldName(i)
                    Col.HeaderText = FieldCaption(i)
                    Col.SortMode = DataGridViewColumnSortMode.NotSortable
                    ' Val makes an empty or non-numeric width 0, and the column's MinimumWidth
                    ' then sets a floor under the width.
                    Col.Width = Math.Max(CInt(Val(FieldWidth(i) & "")), Col.MinimumWidth)
                    ' With autofit, an AutoFitSize of 0.3 on a 1000 px panel makes the column 300
                    ' px wide, whatever Width was given.
                    If Prop_isAutofit And Val(FieldAutoFitSize(i) & "") > 0 Then Col.Width = Math.Max(CInt(Me.ClientSize.Width * Val(FieldAutoFitSize(i))), Col.MinimumWidth)
                    ' A column shows only if it is not Hide, still marked Show, and has a width
                    ' above 0. A width of 0 hides the column but keeps its data for aggregates and
                    ' filters.
                    Col.Visible = Not CBool(FieldHide(i)) And CBool(FieldIsShow(i)) And Val(FieldWidth(i) & "") > 0
                    Col.DefaultCellStyle.Format = FieldDisplayFormat(i) & ""
                    Col.DefaultCellStyle.Alignment = If(FieldAllign(i) = "R", DataGridViewContentAlignment.MiddleRight, If(FieldAllign(i) = "C", DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleLeft))
                    ' No font name keeps the grid's font; with a name but a size of 0 or less, the
                    ' size falls back to 8 pt.
                    If FieldFontName(i) & "" <> "" Then Col.DefaultCellStyle.Font = New Font(FieldFontName(i).ToString, If(Val(FieldFontSize(i) & "") > 0, CSng(FieldFontSize(i)), 8.0F))
                    Dgv.Columns.Add(Col)
                    Col.Frozen = CBool(FieldFrozen(i))
                Next
            Next
            ' The head grid holds exactly one row, used for per-column search text that
            ' Dgv_CellEndEdit reads from Rows(0).
            Dgv_Head.RowCount = 1
            Dgv_Body.ScrollBars = ScrollBars.Both
            ' Rows are filled only after every column exists, because ReFill adds values
            ' positionally.
            ReFill()
            Lbl_Title.Visible = True
            Lbl_Status.Visible = True
            If Prop_Graph_Viewer Then
                Show_Chart()
                Show_View(Pan_Chart)
            Else
                Show_View(Pan_Body)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Execute", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the body and total grids again from Report_View (new data, a filter or a sort). With
    ''' group-by columns a subtotal row follows each group, the group's value standing on its first
    ''' row only; the total grid holds the aggregates of every row. As the rows come back the grid
    ''' makes a cell current again, from which the dashboard's refresh re-selects its row.
    ''' </summary>
    Public Sub ReFill()
        Try
            ' The grids are cleared before the guard, so a missing view or a report with no
            ' columns ends with empty grids instead of stale rows.
            Dgv_Body.Rows.Clear()
            Dgv_Total.Rows.Clear()
            If Prop_Report_View Is Nothing Or ArrayCount <= 0 Then Exit Sub
            Dim All_Rows As New List(Of DataRowView), Group_Rows As New List(Of DataRowView)
            Dim Prev_Key As String = Nothing, Key As String
            Dim Has_Group As Boolean = FieldIsGroupBy.Any(Function(G) CBool(G))
            For r = 0 To Prop_Report_View.Count - 1
                Dim Drv As DataRowView = Prop_Report_View(r)
                ' The key joins the group columns' values with Chr(1) between them, so "A"+"BC"
                ' and "AB"+"C" stay distinct. A null and an empty string both give just Chr(1), so
                ' they fall into the same group.
                Key = ""
                For i = 0 To ArrayCount - 1
                    If CBool(FieldIsGroupBy(i)) Then Key &= Field_Value(Drv, i) & Chr(1)
                Next
                ' A subtotal is written only when the key changes after the first row. Grouping
                ' follows the view's order, so the view must already be sorted by the group
                ' columns; otherwise every key change closes a group.
                If Has_Group And Prev_Key IsNot Nothing And Key <> Prev_Key Then
                    Add_Total_Row(Dgv_Body, Group_Rows, "Sub Total")
                    Group_Rows.Clear()
                End If
                Dim Vals(ArrayCount - 1) As Object
                For i = 0 To ArrayCount - 1
                    Vals(i) = Field_Value(Drv, i)
                    ' Repeated group values are blanked: rows keyed A, A, B show A only on the
                    ' first row, followed by a subtotal, then B.
                    If CBool(FieldIsGroupBy(i)) And Key = Prev_Key Then Vals(i) = Nothing
                Next
                ' Only data rows get a Tag. Subtotal and total rows stay untagged, which is how
                ' drill-down, bold styling, cell charts and printing tell them apart.
                Dgv_Body.Rows(Dgv_Body.Rows.Add(Vals)).Tag = Drv
                Group_Rows.Add(Drv)
                All_Rows.Add(Drv)
                Prev_Key = Key
            Next
            ' The loop closes a group only when the next key differs, so the last group's subtotal
            ' is added here.
            If Has_Group And Group_Rows.Count > 0 Then Add_Total_Row(Dgv_Body, Group_Rows, "Sub Total")
            ' The total row is added even when the view is empty; sums and counts then show 0.
            Add_Total_Row(Dgv_Total, All_Rows, "Total")
            For i = 0 To ArrayCount - 1
                If CBool(FieldIsCellChart(i)) Then
                    ' The maximum starts at 0, so negative values never raise it. Names are split
                    ' on commas without trimming: "A, B" looks up " B", finds no column, and
                    ' contributes 0.
                    Dim Max_Value As Double = 0
                    For Each Drv In All_Rows
                        For Each Fld As String In Split(FieldCellChart_Column(i) & "", ",")
                            Max_Value = Math.Max(Max_Value, Val(Field_Value(Drv, Field_Index(Fld)) & ""))
                        Next
                    Next
                    FieldCellChart_MaxValue(i) = Max_Value
                End If
            Next
            ' Counts view rows, so subtotal rows are not included.
            Lbl_Status.Text = Prop_Report_View.Count & " Records"
            ' The chart is redrawn only while it is on screen; Btn_Report redraws it before
            ' showing it.
            If Pan_Chart.Visible Then Show_Chart()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ReFill", ex)
        End Try
    End Sub

    Private Function Field_Value(ByVal Drv As DataRowView, ByVal i As Integer) As Object
        ' An index of -1, a column the view's table lacks, and a DBNull all return Nothing, so
        ' callers treat the three alike as empty.
        If i < 0 OrElse Not Drv.DataView.Table.Columns.Contains(FieldName(i) & "") Then Return Nothing
        If IsDBNull(Drv(FieldName(i))) Then Return Nothing
        Return Drv(FieldName(i))
    End Function

    ''' <summary>
    ''' The aggregate of column i over Rows: Sum, Avg and Count of its values, or Max and Min;
    ''' Nothing for a column with no aggregate.
    ''' </summary>
    Friend Function Get_Aggregate(ByVal Rows As List(Of DataRowView), ByVal i As Integer) As Object
        ' Count includes every non-null value, text included, while Values keeps only numeric
        ' ones. For 5, "x" and null, Count is 2 and Sum is 5.
        Dim Values As New List(Of Double), Count As Integer = 0
        For Each Drv In Rows
            Dim V As Object = Field_Value(Drv, i)
            If V IsNot Nothing Then Count += 1
            If V IsNot Nothing AndAlso IsNumeric(V) Then Values.Add(CDbl(V))
        Next
        Select Case UCase(FieldAggregate(i) & "")
            Case "SUM"
                ' Summing an empty list gives 0.
                Return Values.Sum()
            Case "AVG", "AVERAGE"
                ' Avg over no numbers returns 0, but Max and Min return Nothing. In Add_Total_Row
                ' such a Max or Min column can therefore receive the caption.
                If Values.Count = 0 Then Return 0
                Return Values.Average()
            Case "COUNT"
                Return Count
            Case "MAX"
                If Values.Count = 0 Then Return Nothing
                Return Values.Max()
            Case "MIN"
                If Values.Count = 0 Then Return Nothing
                Return Values.Min()
        End Select
        ' An empty or unknown aggregate name also returns Nothing and leaves the cell free for the
        ' caption.
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds a row of aggregates; the caption stands in the first shown column without one. The
    ''' row has no Tag, so it takes no drill-down and is drawn bold.
    ''' </summary>
    Private Sub Add_Total_Row(ByVal Dgv As DataGridView, ByVal Rows As List(Of DataRowView), ByVal Caption As String)
        ' Values are positional, matching the grid's columns. Visibility is read from the grid
        ' passed in, which matches the body because all three grids share their show/hide
        ' settings.
        Dim Vals(ArrayCount - 1) As Object, Caption_Set As Boolean = False
        For i = 0 To ArrayCount - 1
            Vals(i) = Get_Aggregate(Rows, i)
            ' The caption takes the first visible column without an aggregate. If every visible
            ' column has one, the row carries no caption.
            If Vals(i) Is Nothing And Not Caption_Set And Dgv.Columns(i).Visible Then
                Vals(i) = Caption
                Caption_Set = True
            End If
        Next
        Dgv.Rows.Add(Vals)
    End Sub
#End Region

#Region "Views"
    ''' <summary>
    ''' Shows the grids (Pan_Body), the chart (Pan_Chart) or the print preview (Pan_Viewer).
    ''' </summary>
    Private Sub Show_View(ByVal View As Panel)
        ' Exactly one of the three views is visible; the head and total panels appear only with
        ' the body.
        Pan_Head.Visible = View Is Pan_Body
        Pan_Total.Visible = View Is Pan_Body
        Pan_Body.Visible = View Is Pan_Body
        Pan_Chart.Visible = View Is Pan_Chart
        Pan_Viewer.Visible = View Is Pan_Viewer
        ' The button names the view it will switch to, and CmdBtn_Click toggles on
        ' Pan_Chart.Visible.
        Btn_Report.Text = If(View Is Pan_Chart, "&Show Report", "&Show Chart")
        Arrange_Controls()
        If View Is Pan_Body Then Dgv_Body.Focus()
    End Sub

    Private Sub Bp_Report_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Arrange_Controls()
    End Sub

    Private Sub Arrange_Controls()
        ' The top 24 px strip holds the title, status and two buttons. On an 800 px panel, Export
        ' sits at 700, Report at 600, and the status label spans from 400 to 600 over the title.
        Dim W As Integer = Me.ClientSize.Width, H As Integer = Me.ClientSize.Height
        Btn_Export.SetBounds(W - 100, 0, 100, 24)
        Btn_Report.SetBounds(Btn_Export.Left - 100, 0, 100, 24)
        Lbl_Title.SetBounds(0, 0, W, 24)
        ' Math.Max keeps widths and heights non-negative when the panel is shrunk smaller than its
        ' fixed parts.
        Lbl_Status.SetBounds(W \ 2, 0, Math.Max(Btn_Report.Left - W \ 2, 0), 24)
        ' The head panel is tall enough for the column headers plus the single search row.
        Pan_Head.SetBounds(0, 24, W, Dgv_Head.ColumnHeadersHeight + 26)
        Pan_Total.SetBounds(0, Math.Max(H - 32, 0), W, 32)
        ' The body fills the space between the head and the 32 px total strip at the bottom.
        Pan_Body.SetBounds(0, Pan_Head.Bottom, W, Math.Max(Pan_Total.Top - Pan_Head.Bottom, 0))
        Dgv_Body.Height = Pan_Body.ClientSize.Height
        Pan_Chart.SetBounds(0, 24, W, Math.Max(H - 24, 0))
        Pan_Viewer.SetBounds(0, 24, W, Math.Max(H - 24, 0))
        Pan_Viewer_Head.SetBounds(0, 0, W, 27)
        Document_Viewer.SetBounds(0, 27, W, Math.Max(Pan_Viewer.Height - 27, 0))
    End Sub

    ''' <summary>
    ''' Opens the print preview of the shown rows and columns marked for print.
    ''' </summary>
    Private Sub Show_Document()
        Dim Doc As New Printing.PrintDocument
        Doc.DocumentName = Prop_Report_Title & ""
        ' Only columns that are both visible and marked for print are included; their grid widths
        ' decide the layout.
        Print_Fields.Clear()
        For i = 0 To ArrayCount - 1
            If Dgv_Body.Columns(i).Visible And CBool(FieldIsPrint(i)) Then Print_Fields.Add(i)
        Next
        Dim Print_Width As Integer = Print_Fields.Sum(Function(i) Dgv_Body.Columns(i).Width)
        ' Landscape is chosen only when a positive maximum is set and is exceeded: with a maximum
        ' of 1000, columns of 600 and 500 (1100) turn the page.
        Doc.DefaultPageSettings.Landscape = Prop_Report_Document_Max_Width > 0 And Print_Width > Prop_Report_Document_Max_Width
        ' Both counters are reset so the preview starts at page 1 and body row 0.
        Page_No = 0
        More_Page_CurRow = 0
        AddHandler Doc.PrintPage, AddressOf Document_PrintPage
        Document_Viewer.Document = Doc
        Show_View(Pan_Viewer)
        C1PP_txtPageNo.Text = Document_Viewer.StartPageIdx + 1
        C1PP_lblOfPages.Text = "of " & Document_Viewer.Pages.Count
    End Sub

    ''' <summary>
    ''' Draws one page: title, period and date, the column captions, as many body rows as fit from
    ''' More_Page_CurRow, and the total row after the last one. Columns are scaled to the page
    ''' width.
    ''' </summary>
    Private Sub Document_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        Dim Fnt As New Font("Verdana", 8, FontStyle.Regular), Bold As New Font("Verdana", 8, FontStyle.Bold)
        ' Each printed row takes the font height plus 4 px.
        Dim Row_H As Integer = CInt(Fnt.GetHeight(e.Graphics)) + 4
        Dim Bounds As Rectangle = e.MarginBounds
        Doc_Width = Bounds.Width
        Doc_Height = Bounds.Height
        ' Column widths are scaled to fill the margin width: a 700 px margin and 1400 px of
        ' columns gives 0.5, so every column prints at half its width. Math.Max(1, ...) avoids
        ' dividing by zero when no column prints.
        Dim Scale As Double = Doc_Width / Math.Max(1, Print_Fields.Sum(Function(i) Dgv_Body.Columns(i).Width))
        Dim Y As Integer = Bounds.Top
        Page_No += 1
        e.Graphics.DrawString(Prop_Report_Title & "", New Font("Verdana", 11, FontStyle.Bold), Brushes.Black, Bounds.Left, Y)
        ' The larger title takes two rows of space.
        Y += Row_H * 2
        e.Graphics.DrawString(Prop_Report_Period & "", Fnt, Brushes.Black, Bounds.Left, Y)
        ' The page label and current time are drawn 200 px in from the right margin.
        e.Graphics.DrawString("Page " & Page_No & "   " & Now.ToString("dd/MM/yyyy HH:mm"), Fnt, Brushes.Black, Bounds.Right - 200, Y)
        Y += Row_H
        Print_Row(e.Graphics, Nothing, Bold, Scale, Bounds.Left, Y)
        Y += Row_H
        e.Graphics.DrawLine(Pens.Black, Bounds.Left, Y, Bounds.Right, Y)
        ' Two rows of room are always left at the bottom, so the closing line and the total row
        ' fit on the last page.
        While More_Page_CurRow < Dgv_Body.Rows.Count And Y + Row_H * 2 < Bounds.Bottom
            Dim Dgv_Row As DataGridViewRow = Dgv_Body.Rows(More_Page_CurRow)
            ' Untagged rows, the subtotals, print bold like the captions.
            Print_Row(e.Graphics, Dgv_Row, If(Dgv_Row.Tag Is Nothing, Bold, Fnt), Scale, Bounds.Left, Y)
            Y += Row_H
            More_Page_CurRow += 1
        End While
        ' The preview keeps requesting pages until every body row has been printed.
        e.HasMorePages = More_Page_CurRow < Dgv_Body.Rows.Count
        If Not e.HasMorePages Then
            e.Graphics.DrawLine(Pens.Black, Bounds.Left, Y, Bounds.Right, Y)
            If Dgv_Total.Rows.Count > 0 Then Print_Row(e.Graphics, Dgv_Total.Rows(0), Bold, Scale, Bounds.Left, Y)
            ' Resetting here lets a later Print of the same document start again at page 1 and row
            ' 0.
            More_Page_CurRow = 0
            Page_No = 0
        End If
    End Sub

    ''' <summary>
    ''' Prints the captions (Dgv_Row Nothing) or the formatted cells of one grid row.
    ''' </summary>
    Private Sub Print_Row(ByVal Gr As Graphics, ByVal Dgv_Row As DataGridViewRow, ByVal Fnt As Font, ByVal Scale As Double, ByVal X As Integer, ByVal Y As Integer)
        For Each i In Print_Fields
            ' Each column's width is scaled, and X advances by that width, so the printed columns
            ' sit edge to edge across the page.
            Dim W As Integer = CInt(Dgv_Body.Columns(i).Width * Scale)
            ' FormattedValue applies the column's display format, so printed numbers match the
            ' grid.
            Dim Text As String = If(Dgv_Row Is Nothing, FieldCaption(i) & "", Dgv_Row.Cells(i).FormattedValue & "")
            ' Text stays on one line and is cut with an ellipsis when it exceeds the scaled column
            ' width.
            Dim Sf As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
            Sf.Alignment = If(FieldAllign(i) = "R", StringAlignment.Far, If(FieldAllign(i) = "C", StringAlignment.Center, StringAlignment.Near))
            Gr.DrawString(Text, Fnt, Brushes.Black, New RectangleF(X, Y, W, Fnt.GetHeight(Gr) + 2), Sf)
            X += W
        Next
    End Sub
#End Region

#Region "Filter and Show/Hide"
    ''' <summary>
    ''' Builds the column show/hide dialog: one row per column with its caption and Show and Print
    ''' check boxes.
    ''' </summary>
    Private Sub Design_ShowHide()
        With Frm_ShowHide
            .Height = 400
            .Width = 400
            .FormBorderStyle = Windows.Forms.FormBorderStyle.None
            .BackColor = MyColor.UserColourBackColor
            .StartPosition = FormStartPosition.CenterParent
        End With
        With Pan_ShowHide_Head
            .Parent = Frm_ShowHide
            .Dock = DockStyle.Top
            .Height = 30
            .BackColour1 = MyColor.UserColourGridBackSelectColor
            .BackColour2 = MyColor.UserColourBackColor
            .GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        End With
        With Lbl_ShowHide_Head
            .Parent = Pan_ShowHide_Head
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
            .Text = "Show / Print Columns"
            .TextAlign = ContentAlignment.MiddleLeft
            .ForeColor = MyColor.UserColourTextBackColor
            .Font = New Font("Verdana", 9, FontStyle.Bold)
        End With
        With Pan_ShowHide
            .Parent = Frm_ShowHide
            .SetBounds(0, 30, Frm_ShowHide.ClientSize.Width, Frm_ShowHide.ClientSize.Height - 31)
            .BackColour1 = MyColor.UserColourBackColor
            .BackColour2 = MyColor.UserColourTextBackColor
            .GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        End With
        ' CmdBtn_Click dispatches on the sender's Name, so these names must match its Case labels.
        For Each Btn As Button In {Btn_ShowHideCancel, Btn_ShowHideOk}
            Btn.Parent = Pan_ShowHide
            Btn.Name = If(Btn Is Btn_ShowHideOk, "Btn_ShowHideOk", "Btn_ShowHideCancel")
            Btn.Text = If(Btn Is Btn_ShowHideOk, "&Ok", "&Cancel")
            ' OK sits 204 px from the right edge and Cancel 102 px, both near the bottom.
            Btn.SetBounds(Pan_ShowHide.ClientSize.Width - If(Btn Is Btn_ShowHideOk, 204, 102), Pan_ShowHide.ClientSize.Height - 34, 100, 24)
            Btn.BackColor = MyColor.UserColourTextBackColor
            AddHandler Btn.Click, AddressOf CmdBtn_Click
        Next
        With Dgv_ShowHide
            .Parent = Pan_ShowHide
            .SetBounds(10, 10, Pan_ShowHide.ClientSize.Width - 20, Btn_ShowHideOk.Top - 20)
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .RowHeadersVisible = False
            ' The hidden Code column carries the Field array index that Btn_ShowHideOk reads back.
            .Columns.Add(Rep_Code, "Code")
            .Columns.Add(Rep_Field, "Field")
            .Columns.Add(Rep_Display, "Column")
            .Columns.Add(New DataGridViewCheckBoxColumn With {.Name = Rep_Show, .HeaderText = "Show", .Width = 60})
            .Columns.Add(New DataGridViewCheckBoxColumn With {.Name = Rep_Print, .HeaderText = "Print", .Width = 60})
            .Columns(Rep_Code).Visible = False
            .Columns(Rep_Field).Visible = False
            .Columns(Rep_Display).ReadOnly = True
            .Columns(Rep_Display).Width = 220
        End With
    End Sub

    Private Sub Show_Filter(ByVal List_Filter As Boolean)
        ' Distinct values come from the view after its current filter and in its current sort; a
        ' null value becomes "".
        Dim Values = Prop_Report_View.ToTable(True, FieldName(Cur_Column).ToString).Rows.Cast(Of DataRow).Select(Function(R) R(0) & "").ToArray()
        Lbl_Filter_Head.Text = If(List_Filter, "List Filter : ", "Text Filter : ") & FieldCaption(Cur_Column)
        ' The Tag records the dialog's mode, which Btn_FilterOk reads to choose how to build the
        ' condition.
        Frm_Filter.Tag = If(List_Filter, "List", "Text")
        For Each Cmb As ComboBox In {From_Filter_Combo, To_Filter_Combo}
            Cmb.Items.Clear()
            Cmb.Items.AddRange({"=", "<>", ">", ">=", "<", "<=", "Like", "Not Like"})
            ' The first operator defaults to "=" and the second to "Like" (item 6).
            Cmb.SelectedIndex = If(Cmb Is From_Filter_Combo, 0, 6)
        Next
        For Each Cmb As ComboBox In {From_Filter_TextBox, To_Filter_TextBox, List_Filter_Combo}
            Cmb.Items.Clear()
            Cmb.Items.AddRange(Values)
            Cmb.Text = ""
        Next
        Clb_Filter.Items.Clear()
        For Each V In Values
            ' Every value starts checked, so pressing OK without changes keeps all listed values.
            Clb_Filter.Items.Add(V, True)
        Next
        Frm_Filter.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' One condition on the current column, the value quoted unless the column is numeric.
    ''' </summary>
    Private Function Filter_Condition(ByVal Oper As String, ByVal Value As String) As String
        ' Column names are bracketed so that names with spaces still parse in the filter
        ' expression.
        Dim Col As String = "[" & FieldName(Cur_Column) & "]"
        Dim Is_Number As Boolean = Prop_Report_View.Table.Columns(FieldName(Cur_Column).ToString).DataType IsNot GetType(String)
        ' Like wraps the value in % on both sides, so it matches text containing the value. Quotes
        ' are doubled so the value stays one string literal.
        If Oper.EndsWith("Like") Then Return "Convert(" & Col & ", 'System.String') " & Oper & " '%" & Replace(Value, "'", "''") & "%'"
        ' An unquoted number is used only when the column is not a string and the value is
        ' numeric: ">=" with "100" gives [Col] >= 100.
        If Is_Number And IsNumeric(Value) Then Return Col & " " & Oper & " " & Val(Value)
        ' Otherwise the comparison is made on the column's text, so "10" sorts before "9".
        Return "Convert(" & Col & ", 'System.String') " & Oper & " '" & Replace(Value, "'", "''") & "'"
    End Function

    Private Sub Apply_Filter(ByVal Condition As String)
        ' An empty condition leaves the view untouched.
        If Condition = "" Then Exit Sub
        ' A new condition is ANDed with the existing filter, so filters stack until ClearFilter:
        ' "[A] = 1" plus "[B] > 2" becomes "([A] = 1) And ([B] > 2)".
        If Prop_Report_View.RowFilter <> "" Then Condition = "(" & Prop_Report_View.RowFilter & ") And (" & Condition & ")"
        Prop_Report_View.RowFilter = Condition
        ReFill()
    End Sub
#End Region

#Region "Handlers"
    Private Sub CmdBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Buttons, menu items and boxes are told apart by their Name, read late-bound.
            Dim Btn_Name As String = sender.Name
            Select Case Btn_Name
                Case "Btn_Export"
                    If Prop_Document_Viewer Then
                        Show_Filter(False)
                    Else
                        ExportTo_Excel()
                    End If
                Case "Btn_Report"
                    If Pan_Chart.Visible Then
                        Show_View(Pan_Body)
                    Else
                        Show_Chart()
                        Show_View(Pan_Chart)
                    End If
                Case "Btn_FilterOk"
                    Dim Condition As String = ""
                    If Frm_Filter.Tag = "List" Then
                        ' Each checked value becomes an equality, and the equalities are ORed
                        ' together. With nothing checked, "1 = 0" is used so that no rows match.
                        Condition = String.Join(" Or ", Clb_Filter.CheckedItems.Cast(Of Object).Select(Function(V) Filter_Condition("=", V & "")))
                        If Condition = "" Then Condition = "1 = 0"
                    Else
                        ' Either text box left empty contributes nothing. If both are empty the
                        ' condition stays "" and Apply_Filter changes nothing.
                        If From_Filter_TextBox.Text <> "" Then Condition = Filter_Condition(From_Filter_Combo.Text, From_Filter_TextBox.Text)
                        If To_Filter_TextBox.Text <> "" Then
                            If Condition <> "" Then Condition &= If(Opt_Filter_And.Checked, " And ", " Or ")
                            Condition &= Filter_Condition(To_Filter_Combo.Text, To_Filter_TextBox.Text)
                        End If
                    End If
                    ' The dialog is hidden before filtering, so it is not on screen while the
                    ' grids refill.
                    Frm_Filter.Hide()
                    Apply_Filter(Condition)
                Case "Btn_FilterCancel"
                    Frm_Filter.Hide()
                Case "Btn_ShowHideOk"
                    For Each Row As DataGridViewRow In Dgv_ShowHide.Rows
                        ' Rep_Code holds the Field index, so rows map back to their columns even
                        ' though hidden-at-add columns are absent from the list.
                        Dim i As Integer = Row.Cells(Rep_Code).Value
                        FieldIsShow(i) = CBool(Row.Cells(Rep_Show).Value)
                        FieldIsPrint(i) = CBool(Row.Cells(Rep_Print).Value)
                        ' Visibility is applied to all three grids so they keep lining up. The
                        ' print flag takes effect at the next Show_Document.
                        For Each Dgv As DataGridView In {Dgv_Head, Dgv_Body, Dgv_Total}
                            Dgv.Columns(i).Visible = CBool(FieldIsShow(i))
                        Next
                    Next
                    Frm_ShowHide.Hide()
                Case "Btn_ShowHideCancel"
                    Frm_ShowHide.Hide()
                Case "C1PP_btnFilePrint"
                    Document_Viewer.Print()
                Case "C1PP_btnFileSave"
                    ExportTo_Excel()
                Case "C1Pp_btnGoFirst"
                    Document_Viewer.StartPageIdx = 0
                Case "C1Pp_btnGoLast"
                    Document_Viewer.StartPageIdx = Document_Viewer.Pages.Count() - 1
                Case "C1Pp_btnGoNext"
                    Document_Viewer.DoGoNextPage()
                Case "C1Pp_btnGoPrev"
                    Document_Viewer.DoGoPreviousPage()
                Case "C1Pp_txtPageNo"
                    ' The page box is 1-based, while StartPageIdx is 0-based.
                    Document_Viewer.StartPageIdx = Val(C1PP_txtPageNo.Text) - 1
                Case "C1Pp_btnZoomIn"
                    Document_Viewer.DoZoomIn()
                Case "C1Pp_btnZoomOut"
                    Document_Viewer.DoZoomOut()
                Case "C1Pp_txtZoomFactor"
                    ' The box holds a percentage, so 150 becomes a factor of 1.5.
                    Document_Viewer.ZoomFactor = Val(C1PP_txtZoomFactor.Text) / 100.0
                Case "C1PP_dropZoomFactor_Actual"
                    Document_Viewer.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.ActualSize
                Case "C1PP_dropZoomFactor_Page"
                    Document_Viewer.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.PageWidth
                Case "C1PP_dropZoomFactor_Text"
                    Document_Viewer.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.TextWidth
                Case "C1PP_dropZoomFactor_Whole"
                    Document_Viewer.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.WholePage
                Case Else
                    ' The percentage items of the zoom drop-down: "150%" is a factor of 1.5.
                    If Btn_Name.StartsWith("C1PP_dropZoomFactor_") Then Document_Viewer.ZoomFactor = Val(sender.Text) / 100.0
            End Select
            ' The chosen zoom item is the only one left checked.
            If Btn_Name.StartsWith("C1PP_dropZoomFactor_") Then
                For Each Item In C1PP_dropZoomFactor.DropDownItems.OfType(Of ToolStripMenuItem)()
                    Item.Checked = Item Is sender
                Next
            End If
            ' After any preview action, the page and zoom boxes are refreshed from the viewer.
            If Btn_Name.StartsWith("C1P") Then
                C1PP_txtPageNo.Text = Document_Viewer.StartPageIdx + 1
                C1PP_txtZoomFactor.Text = Math.Round(Document_Viewer.ZoomFactor * 100.0, 0)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CmdBtn_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A click on the title brings the grids back from the chart or the print preview.
    ''' </summary>
    Private Sub Obj_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The view is restored only once Execute has built columns.
        If Dgv_Body.Columns.Count > 0 Then Show_View(Pan_Body)
    End Sub

    ''' <summary>
    ''' Enter in the page or zoom box applies it; Escape closes the filter dialog.
    ''' </summary>
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            ' Enter in the page or zoom box runs the same dispatch as its Validating event;
            ' suppressing the key press keeps the keystroke from reaching the box.
            If e.KeyCode = Keys.Enter And (sender Is C1PP_txtPageNo Or sender Is C1PP_txtZoomFactor) Then
                e.SuppressKeyPress = True
                CmdBtn_Click(sender, e)
            ElseIf e.KeyCode = Keys.Escape And Frm_Filter.Visible Then
                Frm_Filter.Hide()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_KeyDown", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Typing in the list-filter box moves to that value in the check list.
    ''' </summary>
    Private Sub Obj_Gotfocus(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is ComboBox Then sender.SelectAll()
        ' FindString returns -1 when no item starts with the text, which leaves no item selected.
        If sender Is Clb_Filter And List_Filter_Combo.Text <> "" Then Clb_Filter.SelectedIndex = Clb_Filter.FindString(List_Filter_Combo.Text)
    End Sub

    Private Sub Obj_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Leaving the page or zoom box applies it through the same Name dispatch.
        CmdBtn_Click(sender, e)
    End Sub

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Select Case sender.Tag
                Case "SortAtoZ", "SortZtoA"
                    ' A menu sort replaces any earlier sort rather than adding to it.
                    Prop_Report_View.Sort = "[" & FieldName(Cur_Column) & "]" & If(sender.Tag = "SortZtoA", " DESC", " ASC")
                    ReFill()
                Case "ClearFilter"
                    ' The head search cells are emptied too, so the next edit there does not bring
                    ' back the old search.
                    Prop_Report_View.RowFilter = ""
                    For Each Cell As DataGridViewCell In Dgv_Head.Rows(0).Cells
                        Cell.Value = Nothing
                    Next
                    ReFill()
                Case "Filter"
                    Show_Filter(False)
                Case "ListFilter"
                    Show_Filter(True)
                Case "ShowHide"
                    Dgv_ShowHide.Rows.Clear()
                    For i = 0 To ArrayCount - 1
                        ' The row values follow the dialog's column order: index, name, caption,
                        ' show, print.
                        If Not CBool(FieldHide(i)) Then Dgv_ShowHide.Rows.Add(i, FieldName(i), FieldCaption(i), FieldIsShow(i), FieldIsPrint(i))
                    Next
                    Frm_ShowHide.ShowDialog(Me)
                Case "DocumentView"
                    Show_Document()
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "MenuItem_Click", ex)
        End Try
    End Sub

    Private Sub dgv_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
        ' Only horizontal scrolling is synced, so the three grids' columns stay aligned.
        If e.ScrollOrientation <> ScrollOrientation.HorizontalScroll Then Exit Sub
        Try
            For Each Dgv As DataGridView In {Dgv_Head, Dgv_Body, Dgv_Total}
                If Dgv IsNot sender Then Dgv.HorizontalScrollingOffset = sender.HorizontalScrollingOffset
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Dgv_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        ' The flag is true only while the body grid has focus.
        BodyGrid_Focus = sender Is Dgv_Body
    End Sub

    Private Sub Dgv_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        If sender Is Dgv_Body Then BodyGrid_Focus = False
    End Sub

    ''' <summary>
    ''' Enter on a body row raises Drill_Down; Escape in the head grid returns to the body.
    ''' </summary>
    Private Sub Dgv_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If sender Is Dgv_Body And e.KeyCode = Keys.Enter And Dgv_Body.CurrentRow IsNot Nothing Then
                e.Handled = True
                ' Subtotal and total rows have no Tag, so Enter on them raises nothing.
                Dim Drv As DataRowView = Dgv_Body.CurrentRow.Tag
                If Drv Is Nothing Or Prop_Drill_Down_Query & "" = "" Then Exit Sub
                ' Parameter values fill {0}, {1} ... in order, with quotes doubled: a row value
                ' O'Neil becomes O''Neil inside the query's quotes.
                RaiseEvent Drill_Down(String.Format(Prop_Drill_Down_Query, Prop_Drill_Down_Param.Split(","c).Select(Function(P) CObj(Replace(Drv(P.Trim) & "", "'", "''"))).ToArray), Prop_Drill_Down_Report_Type, Prop_Report_Book_Type)
            ElseIf sender Is Dgv_Head And e.KeyCode = Keys.Escape Then
                Dgv_Body.Focus()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_KeyDown", ex)
        End Try
    End Sub

    Private Sub Dgv_Rowenter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' RowCount includes subtotal rows, so the total here can exceed the view's record count.
        If sender Is Dgv_Body And Prop_Report_View IsNot Nothing Then Lbl_Status.Text = "Record " & (e.RowIndex + 1) & " of " & Dgv_Body.RowCount
    End Sub

    Private Sub Dgv_RowLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If sender Is Dgv_Body And Prop_Report_View IsNot Nothing Then Lbl_Status.Text = Prop_Report_View.Count & " Records"
    End Sub

    ''' <summary>
    ''' The column of the body's current cell becomes the column the menu and filters work on.
    ''' </summary>
    Private Sub Dgv_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' The sort, filter and menu actions all use this column.
        Cur_Column = e.ColumnIndex
    End Sub

    ''' <summary>
    ''' The head grid's one row takes search text per column; every column's text must be found
    ''' in that column.
    ''' </summary>
    Private Sub Dgv_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Try
            Dim Conditions As New List(Of String)
            ' The whole filter is rebuilt from the head cells, replacing any filter set through
            ' the dialogs. Typing "ab" under Name gives Convert([Name], 'System.String') Like
            ' '%ab%', and clearing every cell shows all rows.
            For Each Cell As DataGridViewCell In Dgv_Head.Rows(0).Cells
                If Cell.Value & "" <> "" Then Conditions.Add("Convert([" & FieldName(Cell.ColumnIndex) & "], 'System.String') Like '%" & Replace(Cell.Value, "'", "''") & "%'")
            Next
            Prop_Report_View.RowFilter = String.Join(" And ", Conditions)
            ReFill()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellEndEdit", ex)
        End Try
    End Sub

    Private Sub Dgv_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
        ' Rows without a Tag, the subtotals, are shown bold.
        If e.RowIndex >= 0 AndAlso Dgv_Body.Rows(e.RowIndex).Tag Is Nothing Then e.CellStyle.Font = New Font(Dgv_Body.Font, FontStyle.Bold)
    End Sub

    Private Sub Dgv_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)
        ' Header cells and columns without a cell chart are left to default painting.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        If Not CBool(FieldIsCellChart(e.ColumnIndex)) Then Exit Sub
        Dim Drv As DataRowView = Dgv_Body.Rows(e.RowIndex).Tag
        ' Subtotal rows keep their normal text instead of a bar.
        If Drv Is Nothing Then Exit Sub
        e.PaintBackground(e.CellBounds, False)
        ' The values of the named columns are drawn against the column maximum that ReFill
        ' computed, and Handled stops the grid from drawing the cell text on top.
        Dim Values = Split(FieldCellChart_Column(e.ColumnIndex) & "", ",").Select(Function(F) Val(Field_Value(Drv, Field_Index(F)) & "")).ToArray()
        CellBar.Draw(e.Graphics, e.CellBounds, Values, CDbl(FieldCellChart_MaxValue(e.ColumnIndex)), CBool(FieldisCellChartPrintLabel(e.ColumnIndex)), Dgv_Body.Font)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Left click sorts by the column, the next click the other way; right click opens the menu.
    ''' </summary>
    Private Sub Dgv_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        Try
            Cur_Column = e.ColumnIndex
            If e.Button = MouseButtons.Right Then
                ' The menu opens at the click point inside the head grid.
                MnuHead.Show(Dgv_Head, e.Location)
            ElseIf Prop_Report_View IsNot Nothing Then
                Dim Asc_Sort As String = "[" & FieldName(Cur_Column) & "] ASC"
                ' The sort toggles: if the view is already sorted ascending on this column it
                ' turns descending, otherwise ascending. The first click sorts ascending, the
                ' second descending, the third ascending again.
                Prop_Report_View.Sort = If(Prop_Report_View.Sort = Asc_Sort, "[" & FieldName(Cur_Column) & "] DESC", Asc_Sort)
                ReFill()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_ColumnHeaderMouseClick", ex)
        End Try
    End Sub
#End Region
End Class
