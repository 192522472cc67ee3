' Two methods lay out the form's one shared grid, Dgv_Deliv, in one of two ways: a nine-column
' view of EAN codes per batch with prices, offer and dates, or a twelve-column batch status view
' with stock and book type. Each method rebuilds the same grid from scratch. It sets the grid's
' width from Pan_Fill, sets the column count, and then names, sizes and aligns every column by
' index. It then points the grid at its serial-number and first columns and calls
' Lov_Item.Display. Whichever method runs last decides the grid's layout, and any exception along
' the way goes to ShowErrorMsg with the method's name rather than reaching the caller.
Partial Public Class FrmHomeDelivery
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the batch-wise EAN code layout. It is the only one of the two layouts that also
    ''' attaches the grid's CellValueChanged and KeyDown handlers.
    ''' </summary>
    Private Sub Design_Dgv_Batch_Wise_Eancode()
        Try
            With Dgv_Deliv
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = BorderStyle.None
                ' The grid width must be set before any column, because every column width below
                ' is a fraction of Dgv_Deliv.Width read after this assignment.
                .Width = Pan_Fill.ClientSize.Width - .Left
                .Track_Current_Row = True
                .Allow_AlternateColour = False
                .Restrict_New_Rows = True
                ' The column count must come before the Columns(0) to Columns(8) blocks. If
                ' FlexBE_Columns is below nine, indexing a missing column throws and the catch
                ' reports it.
                .ColumnCount = FlexBE_Columns
                With .Columns(0)
                    .Tag = "DISABLED"
                    ' Columns are named from the FlexBE_ constants, so cells can be addressed by
                    ' name, as the Item calls at the end of the method do.
                    .Name = FlexBE_Sno
                    .HeaderText = "Sno"
                    ' The visible widths are 0.05 + 0.22 + 0.10 + 0.10 + 0.17 + 0.12 × 3, which
                    ' sums to 1.00 of the grid width. For a 1000-pixel grid, Sno is 50, Eancode
                    ' 220 and each date or batch column 120, and the product is converted to the
                    ' integer Width.
                    .Width = Dgv_Deliv.Width * 0.05
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(1)
                    .Tag = "DISABLED"
                    .Name = FlexBE_Eancode
                    .HeaderText = "Eancode"
                    .Width = Dgv_Deliv.Width * 0.22
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(2)
                    .Tag = "DISABLED"
                    .Name = FlexBE_Cur_Selling
                    .HeaderText = "Current Selling"
                    .Width = Dgv_Deliv.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(3)
                    .Tag = "DISABLED"
                    .Name = FlexBE_Cur_Mrp
                    .HeaderText = "Current Mrp"
                    .Width = Dgv_Deliv.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(4)
                    .Tag = "DISABLED"
                    .Name = FlexBE_Batch_Code
                    .HeaderText = "batchcode"
                    ' The batch code column is hidden and given no width, so it stays out of the
                    ' fractions that fill the grid but keeps its value in the row under its name.
                    .Visible = False
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(5)
                    .Tag = "DISABLED"
                    ' Customer Offer takes 0.17 of the width and is centred, like the batch and
                    ' date columns after it.
                    .Name = FlexBE_Cust_Offer
                    .HeaderText = "Customer Offer"
                    .Width = Dgv_Deliv.Width * 0.17
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                With .Columns(6)
                    .Tag = "DISABLED"
                    .Name = FlexBE_Batch_Number
                    .HeaderText = "Batch No"
                    .Width = Dgv_Deliv.Width * 0.12
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                With .Columns(7)
                    .Tag = "DISABLED"
                    .Name = FlexBE_Pkd_Date
                    .HeaderText = "Pkd Date"
                    .Width = Dgv_Deliv.Width * 0.12
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                With .Columns(8)
                    .Tag = "DISABLED"
                    .Name = FlexBe_Exp_Date
                    .HeaderText = "Exp Date"
                    .Width = Dgv_Deliv.Width * 0.12
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                ' Sno_Name and First_Column receive column names, not indexes. Item(First_Column,
                ' 0) below uses them as the column-name argument.
                .Sno_Name = FlexBE_Sno
                .First_Column = FlexBE_Cur_Selling
                ' Row 0 must already exist here. If it does not, the indexer throws, the method
                ' stops before the handlers are attached, and ShowErrorMsg reports the error.
                .Item(FlexBE_Sno, 0).Value = 1
                ' Setting CurrentCell and then clearing Selected puts the cursor on Current
                ' Selling in row 0 with no cell highlighted.
                .CurrentCell = .Item(.First_Column, 0)
                .CurrentCell.Selected = False
                ' These handlers are attached each time this method runs. Design_Dgv_Batch_Status
                ' attaches none, so a grid built only by that method has no handlers from this
                ' code.
                AddHandler .CellValueChanged, AddressOf Obj_CellValueChanged
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With

            ' Lov_Item.Display runs only after the grid setup finishes. An exception earlier in
            ' the Try block skips it.
            Lov_Item.Display()
        Catch ex As Exception
            ' The method name passed here identifies which layout failed. The grid is left with
            ' whatever was set before the exception.
            ShowErrorMsg(Me.Name, "Design_Dgv_Batch_Wise_Eancode", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the batch status layout on the same Dgv_Deliv, using the FlexBs_ constants instead of
    ''' FlexBE_ ones and a column count of FlexBs_Columns, which must be at least twelve.
    ''' </summary>
    Private Sub Design_Dgv_Batch_Status()
        Try
            With Dgv_Deliv
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = BorderStyle.None
                ' The width is recomputed from Pan_Fill for the same reason as in the EAN code
                ' layout: all column widths below are fractions of it.
                .Width = Pan_Fill.ClientSize.Width - .Left
                .Track_Current_Row = True
                .Allow_AlternateColour = False
                .Restrict_New_Rows = True
                .ColumnCount = FlexBs_Columns
                With .Columns(0)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Sno
                    .HeaderText = "Sno"
                    ' The visible widths are 0.03 + 0.08 + 0.10 × 6 + 0.19 + 0.10, which sums to
                    ' 1.00. For a 1000-pixel grid, Sno gets 30, Status 80 and Cust Offer 190.
                    .Width = Dgv_Deliv.Width * 0.03
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(1)
                    ' Status is the only column in either layout tagged TABSTOP instead of
                    ' DISABLED. It is also made First_Column below.
                    .Tag = "TABSTOP"
                    .Name = FlexBs_Status
                    .HeaderText = "Status"
                    .Width = Dgv_Deliv.Width * 0.08
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(2)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Selling
                    .HeaderText = "Selling"
                    .Width = Dgv_Deliv.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(3)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Mrp
                    .HeaderText = "MRP"
                    .Width = Dgv_Deliv.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(4)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Stock
                    .HeaderText = "Stock"
                    .Width = Dgv_Deliv.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(5)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Batch_No
                    .HeaderText = "BatchNo"
                    .Width = Dgv_Deliv.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    ' BatchNo is right-aligned here, while the EAN code layout centres its batch
                    ' number column.
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(6)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Pkd_Date
                    .HeaderText = "PKD Date"
                    .Width = Dgv_Deliv.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(7)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Exp_Date
                    .HeaderText = "Exp Date"
                    .Width = Dgv_Deliv.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(8)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Cust_Offer
                    .HeaderText = "Cust Offer"
                    .Width = Dgv_Deliv.Width * 0.19
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(9)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Book_Type
                    .HeaderText = "Book"
                    .Width = Dgv_Deliv.Width * 0.1
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                ' The status code and batch code columns are hidden and left without a width
                ' fraction, so the eleven-way split above still fills the grid.
                With .Columns(10)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Status_Code
                    .HeaderText = "StatusCode"
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Visible = False
                End With
                With .Columns(11)
                    .Tag = "DISABLED"
                    .Name = FlexBs_Batch_Code
                    .HeaderText = "BatchCode"
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Visible = False
                End With
                .Sno_Name = FlexBs_Sno
                ' First_Column names the Status column, so the cursor starts there in row 0. In
                ' the EAN code layout it starts on Current Selling instead.
                .First_Column = FlexBs_Status
                ' Like the EAN code layout, this assumes row 0 exists. A missing row sends control
                ' to the catch before Lov_Item.Display runs.
                .Item(FlexBs_Sno, 0).Value = 1
                .CurrentCell = .Item(.First_Column, 0)
                .CurrentCell.Selected = False
            End With

            ' The call to Display is the same as in the EAN code layout and runs only if every
            ' column step succeeded.
            Lov_Item.Display()
        Catch ex As Exception
            ' Errors are reported under the name Design_Dgv_Batch_Status, which keeps them apart
            ' from failures in the EAN code layout.
            ShowErrorMsg(Me.Name, "Design_Dgv_Batch_Status", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
