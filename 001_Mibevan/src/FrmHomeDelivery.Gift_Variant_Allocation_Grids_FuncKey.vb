' Lays out the form's shared Dgv_Deliv grid for three modes (gift issue, variant inward and stock
' allocation) and routes function-key button clicks to their programs. Each Design_* routine
' rewrites the same grid's column count, names, widths and tags, so whichever ran last decides
' which FlexGVI_, FlexVi_ or FlexSa_ names the grid holds. Widths are fractions of the grid's
' current width and are fixed when the routine runs, not kept in step with later resizing. Stock
' allocation is laid out in two steps: Design_Dgv_Stock_Allocation builds the columns and then
' calls Design_Stock_Allocation, which adjusts the Name and Qty columns and the invoice fields for
' the type chosen in CmbType. Any exception is reported through ShowErrorMsg with the form name
' and a routine label, and the rest of that routine's settings are skipped.
Partial Public Class FrmHomeDelivery
    Inherits System.Windows.Forms.Form





    ''' <summary>
    ''' Builds a read-only, ten-column gift-issue layout in which four code columns are hidden, then
    ''' shows Lov_Gv.
    ''' </summary>
    Private Sub Design_Dgv_Gift_Issue()
        Try
            With Dgv_Deliv
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = BorderStyle.None
                ' The grid is first stretched to the form's right edge, and every column width
                ' below is a fraction of this new width.
                .Width = Width - .Left
                .Track_Current_Row = True
                .Allow_AlternateColour = False
                .AllowUserToAddRows = False
                .Restrict_New_Rows = True

                .ColumnCount = FlexGVI_Columns

                .RowTemplate.MinimumHeight = 27
                .ReadOnly = True
                ' RowCount 0 and the later Rows.Clear leave the grid empty until rows are loaded.
                .RowCount = 0

                With .Columns(0)
                    .Tag = "DISABLED"
                    .Name = FlexGVI_sno
                    .HeaderText = "Sno"
                    ' The six visible columns add up to the full width (0.1 + 0.3 + 4 × 0.15 =
                    ' 1.0), so a 1000-pixel grid gives Sno 100, Serial No 300 and 150 each for
                    ' Value, Valid From, Valid To and Status. The fractional result is rounded
                    ' when it is stored as an integer width.
                    .Width = Dgv_Deliv.Width * 0.1
                    ' False converts to 0, which is DataGridViewColumnSortMode.NotSortable, so
                    ' clicking a header does not reorder rows.
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .ReadOnly = True
                End With

                With .Columns(1)
                    .Tag = "DISABLED"
                    .Name = FlexGVI_SerialNo
                    .HeaderText = "Serial No"
                    .Width = Dgv_Deliv.Width * 0.3
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(2)
                    .Tag = "DISABLED"
                    .Name = FlexGVI_Value
                    .HeaderText = "Value"
                    .Width = Dgv_Deliv.Width * 0.15
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(3)
                    .Tag = "DISABLED"
                    .Name = FlexGVI_ValidFrm
                    .HeaderText = "Valid From"
                    .Width = Dgv_Deliv.Width * 0.15
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(4)
                    .Tag = "DISABLED"
                    .Name = FlexGVI_ValidTo
                    .HeaderText = "Valid To"
                    .Width = Dgv_Deliv.Width * 0.15
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(5)
                    .Tag = "DISABLED"
                    ' Hidden columns 5, 7, 8 and 9 hold codes that travel with each row but are
                    ' not shown. Their header texts are never displayed.
                    .Name = FlexGvI_Head_code
                    .HeaderText = "Issued"
                    .Visible = False
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(6)
                    .Tag = "DISABLED"
                    .Name = FlexGVI_Status
                    .HeaderText = "Status"
                    .Width = Dgv_Deliv.Width * 0.15
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(7)
                    .Tag = "DISABLED"
                    .Name = FlexGVI_Master_code
                    .HeaderText = "From Date"
                    .Visible = False
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(8)
                    .Tag = "DISABLED"
                    .Name = FlexGVI_SerialCode
                    .HeaderText = "To Date"
                    .Visible = False
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(9)
                    .Tag = "DISABLED"
                    .Name = FlexGVI_Status_Code
                    .HeaderText = "StatusCode"
                    .Visible = False
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                ' Sno_Name tells the grid which column holds the serial number.
                .Sno_Name = FlexGVI_sno
                .Rows.Clear()
                ' The RowEnter and LostFocus handlers are attached here, inside the layout
                ' routine, instead of when the form is built.
                AddHandler .RowEnter, AddressOf Obj_RowEnter
                AddHandler .LostFocus, AddressOf Obj_LostFocus

            End With
            Lov_Gv.Display()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Design_Gift_Issue", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Only shows the Lov_Dist list. It does not change any grid columns.
    ''' </summary>
    Private Sub Design_Dgv_TOT()
        Try
            Lov_Dist.Display()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Design_Dgv_TOT", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out a six-column variant-inward grid in which Qty, Selling and MRP carry TABSTOP tags
    ''' and every other column is tagged DISABLED.
    ''' </summary>
    Public Sub Design_Dgv_Variant_Inward()
        Try
            With Dgv_Deliv
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = BorderStyle.None
                ' The 40-pixel minimum row height leaves room for the Size column's text to wrap
                ' onto a second line.
                .RowTemplate.MinimumHeight = 40
                .Restrict_New_Rows = True
                .Track_Current_Row = True
                .RowCount = 0
                .ColumnCount = FlexVi_Columns
                ' WdtCol records the grid width once so that all columns share the same base.
                ' Visible fractions 0.1 + 0.3 + 0.2 + 0.2 + 0.2 = 1.0 give 80, 240, 160, 160 and
                ' 160 on an 800-pixel grid.
                Dim WdtCol As Int64 = Dgv_Deliv.Width
                With .Columns(0)
                    .Tag = "DISABLED"
                    .Name = FlexVi_Sno
                    .HeaderText = "Sno"
                    .Width = WdtCol * 0.1
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(1)
                    .Tag = "DISABLED"
                    .Name = FlexVi_Size_Code
                    .HeaderText = "SizeCode"
                    ' The size code stays hidden next to the visible Size text so that each row
                    ' keeps its code.
                    .Visible = False
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                End With

                With .Columns(2)
                    .Tag = "DISABLED"
                    .Name = FlexVi_Size
                    .HeaderText = "Size"
                    .Width = WdtCol * 0.3
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                End With

                With .Columns(3)
                    ' Qty is tagged numeric while Selling and MRP are tagged money, which sets
                    ' them apart from the DISABLED columns.
                    .Tag = "TABSTOPNUMERIC"
                    .Name = FlexVi_Qty
                    .HeaderText = "Qty"
                    .Width = WdtCol * 0.2
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(4)
                    .Tag = "TABSTOPMONEY"
                    .Name = FlexVi_Selling
                    .HeaderText = "Selling"
                    .Width = WdtCol * 0.2
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(5)
                    .Tag = "TABSTOPMONEY"
                    .Name = FlexVi_Mrp
                    .HeaderText = "MRP"
                    .Width = WdtCol * 0.2
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                .Sno_Name = FlexVi_Sno

                ' First_Column is set to Qty, the first column tagged for entry, since Sno and
                ' Size are DISABLED.
                .First_Column = FlexVi_Qty
            End With
        Catch ex As Exception
            ' The label passed here reads Design_Dgv_Home_Deliv, so an error from this routine is
            ' reported under that name.
            ShowErrorMsg(Me.Name, "Design_Dgv_Home_Deliv", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the eleven fixed stock-allocation columns, starts the grid with one numbered row, and
    ''' then hands off to Design_Stock_Allocation for the adjustments that depend on the type.
    ''' </summary>
    Private Sub Design_Dgv_Stock_Allocation()
        Try
            With Dgv_Deliv
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = BorderStyle.None

                .Track_Current_Row = True
                .Allow_AlternateColour = False
                .TabStop = True
                .Visible = True

                ' Unlike the other layouts, this one starts with one row so that entry can begin
                ' right away.
                .RowCount = 1
                .ColumnCount = FlexSa_columns

                Dim Wdt As Integer

                ' Flex_Sa_Branch_Width is reserved for each item in Clb_Branch, and the rest goes
                ' to these columns. For example, a grid 1600 wide with branch width 100 and 4
                ' branches leaves Wdt = 1200.
                Wdt = Dgv_Deliv.Width - (Flex_Sa_Branch_Width * Clb_Branch.Items.Count)

                With .Columns(0)
                    .Tag = "DISABLED"
                    .Name = FlexSa_Sno
                    .HeaderText = "Sno"
                    ' The visible fractions 0.05 + 0.1 + 0.41 + 0.1 + 0.1 + 0.12 + 0.12 add up to
                    ' 1.0. With Wdt 1200 that gives Sno 60, Code 120, Name 492, Selling 120, MRP
                    ' 120, Stock 144 and Indent Qty 144.
                    .Width = Wdt * 0.05
                    ' MinimumWidth gives each column a floor, so when many branches shrink Wdt the
                    ' columns stop at 50, 100, 300 or 120 pixels instead of collapsing.
                    .MinimumWidth = 50
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(1)
                    .Tag = "DISABLED"
                    .Name = FlexSa_Code
                    .HeaderText = "Code"
                    .Visible = False
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(2)
                    ' The Id column is the only one tagged TABSTOPREADONLY, and it is also the
                    ' column where the cursor starts.
                    .Tag = "TABSTOPREADONLY"
                    .Name = FlexSa_Id
                    .HeaderText = "Code"
                    .Width = Wdt * 0.1
                    .MinimumWidth = 100
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(3)
                    .Tag = "DISABLED"
                    .Name = FlexSa_Name
                    .HeaderText = "Name"
                    .Width = Wdt * 0.41
                    .MinimumWidth = 300
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(4)
                    .Tag = "DISABLED"
                    .Name = FlexSa_BatchCode
                    .HeaderText = "BatchCode"
                    .Visible = False
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(5)
                    .Tag = "DISABLED"
                    .Name = FlexSa_BatchDtlCode
                    .HeaderText = "BatchDtlCode"
                    .Visible = False
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(6)
                    .Tag = "DISABLED"
                    .Name = FlexSa_Selling
                    .HeaderText = "Selling"
                    .Width = Wdt * 0.1
                    .MinimumWidth = 120
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(7)
                    .Tag = "DISABLED"
                    .Name = FlexSa_MRP
                    .HeaderText = "MRP"
                    .Width = Wdt * 0.1
                    .MinimumWidth = 120
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(8)
                    .Tag = "DISABLED"
                    .Name = FlexSa_Stock
                    .HeaderText = "Stock"
                    .Width = Wdt * 0.12
                    .MinimumWidth = 120
                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                ' Purc Qty starts hidden and has no width of its own here. Design_Stock_Allocation
                ' sizes it and shows it for flow-through types.
                With .Columns(9)

                    .Tag = "DISABLED"
                    .Name = FlexSa_Qty
                    .HeaderText = "Purc Qty"
                    .Visible = False
                    .MinimumWidth = 120

                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(10)
                    .Tag = "DISABLED"
                    .Name = FlexSa_IndQty
                    .HeaderText = "Indent Qty"
                    .Width = Wdt * 0.12
                    .MinimumWidth = 120

                    ' Freezing column 10 also freezes every column to its left, so Sno through
                    ' Indent Qty stay in place while any later columns scroll sideways.
                    .Frozen = True

                    .SortMode = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With


                .Sno_Name = FlexSa_Sno
                .First_Column = FlexSa_Id
                ' Row 0 gets serial number 1 and the cursor goes to the Code (FlexSa_Id) cell,
                ' ready for the first entry.
                .Item(FlexSa_Sno, 0).Value = 1
                .CurrentCell = .Item(.First_Column, 0)

            End With

            ' This call must come after the columns exist, because the next routine looks up
            ' FlexSa_Qty and FlexSa_Name by name.
            Design_Stock_Allocation()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Design_Dgv_Stock_Allocation", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Calls ClearAll, resets the Qty and Name columns to their defaults, and then applies the
    ''' flow-through layout if CmbType calls for it. Wdt is computed again from the current
    ''' Clb_Branch count, so the widths match the branches present at call time.
    ''' </summary>
    Private Sub Design_Stock_Allocation()
        Try
            ClearAll(False, False)

            Dim Wdt As Integer
            With Dgv_Deliv

                Wdt = Dgv_Deliv.Width - (Flex_Sa_Branch_Width * Clb_Branch.Items.Count)


                ' Hiding Qty and restoring Name to 0.41 first means that leaving a flow-through
                ' type goes back to the default column layout.
                With .Columns(FlexSa_Qty)
                    .Visible = False
                End With

                With .Columns(FlexSa_Name)
                    .Width = Wdt * 0.41
                End With

            End With

            With CmbType

                ' Only the Flow_Through and FV_Flow_Through values show the GRN, distributor and
                ' invoice fields and the Purc Qty column. Any other value keeps the default grid.
                If .SelectedValue = Inv_Flow_type.Flow_Through Or .SelectedValue = Inv_Flow_type.FV_Flow_Through Then


                    Lbl_Grn_No.Visible = True
                    Txt_Grn_No.Visible = True

                    Lbl_Dist.Visible = True
                    TxtDistName.Visible = True


                    Lbl_Inv_No.Visible = True
                    Txt_Inv_No.Visible = True

                    Lbl_Inv_Dt.Visible = True
                    Txt_Inv_Dt.Visible = True

                    Lbl_Inv_Amt.Visible = True
                    Txt_Inv_Amt.Visible = True


                    With Dgv_Deliv
                        With .Columns(FlexSa_Qty)
                            ' Qty takes 0.12 and Name shrinks from 0.41 to 0.29, so the total
                            ' stays the same. With Wdt 1200, Name drops from 492 to 348 and Qty
                            ' adds 144.
                            .Width = Wdt * 0.12
                            .Visible = True
                        End With


                        With .Columns(FlexSa_Name)
                            .Width = Wdt * 0.29
                            .Visible = True
                        End With
                    End With

                End If
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Design_Stock_Allocation", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

#Region "Function Key Events"

    ''' <summary>
    ''' Handles clicks from the function-key buttons, using the number in each button's name to find
    ''' the program linked to that key on this screen.
    ''' </summary>
    Private Sub FuncKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The FuncKey_Type button is skipped and never looks up a program.
            If sender.name = "FuncKey_Type" Then Exit Sub
            Dim FncPrgCode As Integer
            ' Removing the FuncKey_ prefix leaves the key number, so FuncKey_3 gives 3. Val
            ' returns 0 when no number follows. The lookup also uses GrpFuncKey and ScreenCode.
            FncPrgCode = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)

            ' A code of 0 stops the handler without calling FunctionKey_Action.
            If FncPrgCode = 0 Then Exit Sub
            FunctionKey_Action(functkeypost, FncPrgCode)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region
End Class
