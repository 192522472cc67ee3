' A DataGridView for transaction entry screens, whose columns are defined by database rows rather
' than in code. Setting Transaction_type reads that screen's rows from Mast_transaction_layout in
' position order and rebuilds every column: name, header, visibility, width, alignment and Tag
' flags. It then puts serial 1 in the first row, moves to a starting cell and grows the grid to 30
' rows. Fill_Audit_Data turns row values into delimited audit strings. Those strings go either
' into each row's Old_Details cell or, for one chosen row, into the accumulated
' Audit_Delete_Details. The layout must supply columns named Name and Sno, and the audit needs
' Code, Name, Qty and Old_Details.
Imports System.Windows.Forms
Imports System.Drawing
Imports ZendeNo
Imports System.ComponentModel

Public Class Bp_DataGridView
    Inherits DataGridView

    Public Sub New()
        MyBase.New()
        ' This is a shared setting, so it switches off cross-thread checks for every control in
        ' the process, not only this grid.
        Control.CheckForIllegalCrossThreadCalls = False

        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToResizeRows = False
        AllowUserToOrderColumns = True
        AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
        StandardTab = True
        RowHeadersVisible = False
        ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
        ColumnHeadersVisible = True
        ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        EnableHeadersVisualStyles = False
        ColumnHeadersHeight = 24
        AlternatingRowsDefaultCellStyle.BackColor = UserColourGridAlternateRow2Color
        Font = New Font("Verdana", 8, FontStyle.Regular)
        RowCount = 1

    End Sub

    ''' <summary>
    ''' This field holds only the first captured cell; Capture_CurrentPosition leaves it unchanged
    ''' until it is reset to Nothing.
    ''' </summary>
    Dim PreviousCellPosition As DataGridViewCell
    ''' <summary>
    ''' Cleared only while Set_Grid_Layout moves CurrentCell in code.
    ''' </summary>
    Dim Allow_RowCol_Change As Boolean = True
    Dim Allow_Manual_Grid_Allign As Boolean
    Dim Temp_DataView As New DataView()
    Dim Prop_Transaction As ClsTransaction.Transaction = ClsTransaction.Transaction.Nt_None
    Dim Prop_From_Transaction As ClsTransaction.FromTransaction = ClsTransaction.FromTransaction.Nt_None
    ''' <summary>
    ''' The number of rows the grid is grown to after a layout is built.
    ''' </summary>
    Dim Rows_Count As Integer = 30

    ''' <summary>
    ''' Holds rows captured by Fill_Audit_Data for a single row, with rows separated by
    ''' &lt;&lt;AUDROW&gt;&gt;.
    ''' </summary>
    Dim Audit_Delete_Details As String = ""

    Public Property Transaction_type() As ClsTransaction.Transaction
        Set(ByVal value As ClsTransaction.Transaction)
            ' Every assignment rebuilds the columns; Nt_None leaves the existing layout as it is.
            Prop_Transaction = value
            Set_Grid_Layout()
        End Set
        Get
            Return Prop_Transaction
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 both for Nothing and for an unknown name, so callers can test for optional
    ''' columns without an exception.
    ''' </summary>
    Public Function Get_Column_Index(ByVal Column_Name As String) As Integer
        If Column_Name Is Nothing Then Return -1
        If Columns.Contains(Column_Name) Then Return Columns(Column_Name).Index
        Return -1
    End Function

    Private Sub Capture_CurrentPosition()
        If Not PreviousCellPosition Is Nothing Then Exit Sub
        If CurrentCell Is Nothing = True Then Exit Sub
        PreviousCellPosition = Me(CurrentCell.ColumnIndex, CurrentCell.RowIndex)
    End Sub

    Private Sub Set_Grid_Layout()

        Dim WholeGridWidth As Long
        Dim row_ind As Integer
        Dim first_col_width As Integer

        WholeGridWidth = Me.Width

        If Prop_Transaction = ClsTransaction.Transaction.Nt_None Then Exit Sub

        Allow_Manual_Grid_Allign = False

        ' The screen code is the integer value of the transaction enum, and ordering by position
        ' makes layout row i describe column i.
        Sql = "Select * from Mast_transaction_layout where Layout_Screen_Code = " & CInt(Prop_Transaction)
        Sql += " Order by Layout_Column_Position"
        ' The old Transaction_Layout table is dropped before being refilled under the same name.
        Con.Remove_DataTable("Transaction_Layout", False)
        Con.Fill_DataSet(Sql, "Transaction_Layout", False)

        ' An empty filter and sort keep the table's row order, which is the ORDER BY on position.
        Temp_DataView = New DataView(Con.Con_DataSet.Tables("Transaction_Layout"), "", "", DataViewRowState.CurrentRows)

        DoubleBuffered = True

        AllowUserToOrderColumns = False
        ' One grid column is created per layout row, replacing any columns from an earlier layout.
        ColumnCount = Con.Con_DataSet.Tables("Transaction_Layout").Rows.Count
        Dim row_count As Integer = Con.Con_DataSet.Tables("Transaction_Layout").Rows.Count - 1

        For row_ind = 0 To row_count

            Columns(row_ind).Tag = String.Empty
            Columns(row_ind).Name = Temp_DataView(row_ind).Item("Layout_Column_Name").ToString & ""
            Columns(row_ind).HeaderText = Temp_DataView(row_ind).Item("Layout_Column_Display").ToString & ""

            Columns(row_ind).DisplayIndex = CInt(Val(Temp_DataView(row_ind).Item("Layout_Column_Position").ToString & ""))

            If Val(Temp_DataView(row_ind).Item("Layout_Column_WordWrap").ToString & "") = 1 Then
                Columns(row_ind).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Else
                Columns(row_ind).DefaultCellStyle.WrapMode = DataGridViewTriState.NotSet
            End If

            If Val(Temp_DataView(row_ind).Item("Layout_Column_Disabled").ToString & "") = 1 Then
                ' Flags are concatenated into Tag, so Disabled, TabStop and ReadOnly all set to 1
                ' gives "DisabledTabStopReadOnly"; Tag starts empty for each column.
                Columns(row_ind).Tag = "Disabled"
            End If

            If Val(Temp_DataView(row_ind).Item("Layout_Column_TabStop").ToString & "") = 1 Then
                Columns(row_ind).Tag &= "TabStop"
            End If

            If Val(Temp_DataView(row_ind).Item("Layout_Column_ReadOnly").ToString & "") = 1 Then
                Columns(row_ind).Tag &= "ReadOnly"
            End If

            Columns(row_ind).SortMode = DataGridViewColumnSortMode.Programmatic
            ' A stored width is a fraction of the grid's current width, e.g. a grid 800 pixels
            ' wide with 0.25 gives 200 pixels; a width of zero or less hides the column.
            If Val(Temp_DataView(row_ind).Item("Layout_Column_Width").ToString & "") > 0 Then
                ' The index recorded here becomes the cell made current once the layout is built.
                If first_col_width = 0 Then first_col_width = row_ind
                Columns(row_ind).Visible = True
                Columns(row_ind).Width = CInt(WholeGridWidth * Val(Temp_DataView(row_ind).Item("Layout_Column_Width").ToString & ""))
            Else
                Columns(row_ind).Visible = False
            End If

            ' Variant columns take their header from the configured variant names instead of the
            ' stored display text.
            Select Case Trim(Temp_DataView(row_ind).Item("Layout_Column_Name").ToString & "")
                Case "Var_Brand_Name"
                    Columns(row_ind).HeaderText = Variant_Type_Brand_Name

                Case "Var_Style_Name"
                    Columns(row_ind).HeaderText = Variant_Type_Style_Name

                Case "Var_Design_Code"
                    Columns(row_ind).HeaderText = Variant_Type_Design_Name

                Case "Var_Colour_Name"
                    Columns(row_ind).HeaderText = Variant_Type_Colour_Name

                Case "Var_Size_Name"
                    Columns(row_ind).HeaderText = Variant_Type_Size_Name

                Case "Var_Gender_Name"
                    Columns(row_ind).HeaderText = Variant_Type_Gender_Name

                Case "Var_Material_Name"
                    Columns(row_ind).HeaderText = Variant_Type_Material_Name

            End Select

            ' The two-letter code gives the vertical position (T, M, B) and then the horizontal
            ' one (L, C, R); any other value gives NotSet.
            Select Case Trim(Temp_DataView(row_ind).Item("Layout_Column_Allign").ToString & "")
                Case "BC"
                    Columns(row_ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
                Case "BL"
                    Columns(row_ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomLeft
                Case "BR"
                    Columns(row_ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
                Case "TC"
                    Columns(row_ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                Case "TL"
                    Columns(row_ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                Case "TR"
                    Columns(row_ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                Case "MC"
                    Columns(row_ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case "ML"
                    Columns(row_ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "MR"
                    Columns(row_ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case Else
                    Columns(row_ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.NotSet
            End Select

        Next

        ' Freezing Name keeps it, and the columns before it in display order, in view while the
        ' grid scrolls sideways.
        Columns("Name").Frozen = True

        Me("Sno", 0).Value = 1
        ' The flag is lowered around the programmatic move of the current cell and raised again
        ' right after.
        Allow_RowCol_Change = False

        CurrentCell = Me(first_col_width, 0)
        Allow_RowCol_Change = True

        ' The field is cleared first because Capture_CurrentPosition only records when it is
        ' empty.
        PreviousCellPosition = Nothing
        Capture_CurrentPosition()

        ' Rows are added only after the start cell is set on row 0, giving 30 rows in all.
        RowCount = Rows_Count
        CurrentCell.Selected = False

        Allow_Manual_Grid_Allign = True

    End Sub


    ''' <summary>
    ''' The RowCount parameter hides the grid property, which is why the grid's own count is read as
    ''' Me.RowCount. With -1 every row is audited into its Old_Details cell; any other value audits
    ''' just that row and adds it to Audit_Delete_Details.
    ''' </summary>
    Public Sub Fill_Audit_Data(Optional ByVal RowCount As Integer = -1)
        Dim AudInfo As String = ""

        Try

            Dim Seq_Row As Integer = 0
            Dim Total_Row As Integer = Me.RowCount - 1

            If RowCount <> -1 Then
                Seq_Row = RowCount
                Total_Row = RowCount
            End If

            For Cur_Row As Integer = Seq_Row To Total_Row
                ' A row with no code and an empty Name counts as the end of the data and stops the
                ' scan.
                If Val(Me("Code", Cur_Row).Value) = 0 And Me("Name", Cur_Row).Value = "" Then Exit For
                AudInfo = ""

                ' The format is "Code<<AUD=>>A1<<AUDCOL>>Qty<<AUD=>>2<<AUDCOL>>Rate<<AUD=>>10.5",
                ' where optional columns appear only if the layout has them.
                AudInfo &= "Code<<AUD=>>" & Me("Code", Cur_Row).Value
                AudInfo &= "<<AUDCOL>>Qty<<AUD=>>" & Val(Me("Qty", Cur_Row).Value)
                If Get_Column_Index("Return_Qty") >= 0 Then AudInfo &= "<<AUDCOL>>Return_Qty<<AUD=>>" & Val(Me("Return_Qty", Cur_Row).Value)
                If Get_Column_Index("FreeQty") >= 0 Then AudInfo &= "<<AUDCOL>>FreeQty<<AUD=>>" & Val(Me("FreeQty", Cur_Row).Value)
                If Get_Column_Index("Rate") >= 0 Then AudInfo &= "<<AUDCOL>>Rate<<AUD=>>" & Val(Me("Rate", Cur_Row).Value)
                If Get_Column_Index("Selling") >= 0 Then AudInfo &= "<<AUDCOL>>Selling<<AUD=>>" & Val(Me("Selling", Cur_Row).Value)
                If Get_Column_Index("Mrp") >= 0 Then AudInfo &= "<<AUDCOL>>Mrp<<AUD=>>" & Val(Me("Mrp", Cur_Row).Value)
                If Get_Column_Index("Amount") >= 0 Then AudInfo &= "<<AUDCOL>>Amount<<AUD=>>" & Val(Me("Amount", Cur_Row).Value)
                If Get_Column_Index("Item_Discount_Perc_1") >= 0 Then AudInfo &= "<<AUDCOL>>Item_Discount_Perc_1<<AUD=>>" & Val(Me("Item_Discount_Perc_1", Cur_Row).Value)
                If Get_Column_Index("Item_Discount_Amt_1") >= 0 Then AudInfo &= "<<AUDCOL>>Item_Discount_Amt_1<<AUD=>>" & Val(Me("Item_Discount_Amt_1", Cur_Row).Value)
                If Get_Column_Index("Item_Discount_Perc_2") >= 0 Then AudInfo &= "<<AUDCOL>>Item_Discount_Perc_2<<AUD=>>" & Val(Me("Item_Discount_Perc_2", Cur_Row).Value)
                If Get_Column_Index("Item_Discount_Amt_2") >= 0 Then AudInfo &= "<<AUDCOL>>Item_Discount_Amt_2<<AUD=>>" & Val(Me("Item_Discount_Amt_2", Cur_Row).Value)
                If Get_Column_Index("Tax_Perc") >= 0 Then AudInfo &= "<<AUDCOL>>Tax_Perc<<AUD=>>" & Val(Me("Tax_Perc", Cur_Row).Value)
                If Get_Column_Index("Tax_Amt") >= 0 Then AudInfo &= "<<AUDCOL>>Tax_Amt<<AUD=>>" & Val(Me("Tax_Amt", Cur_Row).Value)
                If Get_Column_Index("Cash_Discount_Amt_1") >= 0 Then AudInfo &= "<<AUDCOL>>Cash_Discount_Amt_1<<AUD=>>" & Val(Me("Cash_Discount_Amt_1", Cur_Row).Value)
                If Get_Column_Index("Cash_Discount_Amt_2") >= 0 Then AudInfo &= "<<AUDCOL>>Cash_Discount_Amt_2<<AUD=>>" & Val(Me("Cash_Discount_Amt_2", Cur_Row).Value)
                If Get_Column_Index("Exchange_Disc_Amt") >= 0 Then AudInfo &= "<<AUDCOL>>Exchange_Disc_Amt<<AUD=>>" & Val(Me("Exchange_Disc_Amt", Cur_Row).Value)
                If Get_Column_Index("Freight") >= 0 Then AudInfo &= "<<AUDCOL>>Freight<<AUD=>>" & Val(Me("Freight", Cur_Row).Value)
                If Get_Column_Index("Packing_Amt") >= 0 Then AudInfo &= "<<AUDCOL>>Packing_Amt<<AUD=>>" & Val(Me("Packing_Amt", Cur_Row).Value)
                If Get_Column_Index("Net_Amt") >= 0 Then AudInfo &= "<<AUDCOL>>Net_Amt<<AUD=>>" & Val(Me("Net_Amt", Cur_Row).Value)

                If RowCount = -1 Then
                    Me("Old_Details", Cur_Row).Value = AudInfo
                Else
                    If Audit_Delete_Details <> "" Then Audit_Delete_Details &= "<<AUDROW>>"
                    Audit_Delete_Details &= AudInfo
                End If
            Next Cur_Row
            ' A full-grid pass discards any single-row details gathered earlier.
            If RowCount = -1 Then Audit_Delete_Details = ""
        Catch ex As Exception
            ' Errors are shown to the user rather than passed back to the caller.
            ShowErrorMsg(Me.Name, "Fill_Audit_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class

''' <summary>
''' A DataGridView subclass that adds no behaviour of its own.
''' </summary>
Public Class Bp_dataGridViewTotal
    Inherits DataGridView

    Public Sub New()
        MyBase.New()


    End Sub
End Class
