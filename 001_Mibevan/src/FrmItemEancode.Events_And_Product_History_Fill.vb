' Handles the button, key, focus and grid events of the item form and fills its grids and boxes
' from the database, choosing what to do by the view held in Prop_Item_Vs. Each Fill routine drops
' its named table from Con_DataSet, reloads it through Con.Fill_DataSet_Params with @P0/@P1
' parameters, and copies the rows of a DataView into Dgv_ProdEancode or Dgv_Comp. Values handed in
' through Prop_Product_Code, Prop_Batch_Code, Prop_Shiping_Code and Prop_Varaint_Dv decide what is
' loaded. Button_Click reads the view again to pick the save routine, and for most views it closes
' the form through Exitscreen only once that routine reports success. Every routine except
' TextBox_Changed traps its own errors and reports them through ShowErrorMsg under its own name.
Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

#Region "Events"
    ''' <summary>
    ''' CmdUpdate, CmdSelect and CmdDelete of every view (DesignForm wires them): each view saves
    ''' or hands back its data through the routines beside it.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs)
        Try
            ' The save path depends on the view the form was opened for; the three EAN code and
            ' pricing views share Update_Data.
            Select Case Prop_Item_Vs
                Case Item_Vs_SubMast.IvsM_EanCode_Pricing, Item_Vs_SubMast.IvsM_EanCode, Item_Vs_SubMast.IvsM_Pricing
                    Update_Data()
                Case Item_Vs_SubMast.IvsM_ChqDate_Exclude
                    ' The date goes in without its time, and Val turns a blank or non-numeric
                    ' limit into 0; the flag is True here and False in Dgv_KeyDown's delete, which
                    ' is how the two calls differ.
                    UpdateData_Exlude(Dtp_ChqDate.Value.Date, Val(Txt_ChqAmt_Limit.Text), True)
                Case Item_Vs_SubMast.IvsM_Shiping_Address
                    ' In the shipping view one handler serves three buttons, told apart by sender;
                    ' any sender other than CmdSelect or CmdDelete falls to the update branch.
                    If sender Is CmdSelect Then
                        ' Select needs a shipping row on screen: a blank code label leaves the
                        ' form open and hands nothing back.
                        If Trim(Lbl_Ship_Code.Text) = "" Then Exit Sub
                        ' The chosen code goes back to the caller through Prop_Shiping_Code before
                        ' the screen closes.
                        Prop_Shiping_Code = Lbl_Ship_Code.Text
                        Exitscreen()
                    ElseIf sender Is CmdDelete Then
                        ' Fill_Customer reloads the list only after a delete or save reports
                        ' success, so a failed call leaves the grid as it was.
                        If DeleteData_Shipping_Address() Then Fill_Customer()
                    ElseIf UpdateData_Shipping_Address() Then
                        Fill_Customer()
                    End If
                Case Item_Vs_SubMast.IvsM_Agent
                    ' Agent and weight saves close the form only on success, so entries that fail
                    ' a check stay on screen for correction.
                    If UpdateData_Agent() Then Exitscreen()
                Case Item_Vs_SubMast.IvSM_Metal_Weight
                    If UpdateData_Metal_Weight() Then Exitscreen()
                Case Item_Vs_SubMast.IvsM_Uom_Pricing
                    ' A purchase keeps the prices on its line (Offer_Details) until it is saved;
                    ' elsewhere they are written to the item at once.
                    If Prop_Transaction = ClsTransaction.Transaction.Nt_Purchase Then
                        If UpdateData_Uom_Pricing() Then Exitscreen()
                    ElseIf Update_Uom_Selling_Details() Then
                        Exitscreen()
                    End If
                ' Views with nothing to save just close.
                Case Else
                    Exitscreen()
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Button_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Enter on the exclude date, the month box and the agent search, and the weight entry keys:
    ''' Up/Down on the weight walk the grid, Enter on the MRP takes the weight row.
    ''' </summary>
    Private Sub Obj_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            ' Up/Down in the weight box moves the grid one row and lands on its weight cell; on
            ' row 2, Up gives row 1, while on row 0 it gives -1 and the range check leaves the
            ' cell where it was.
            If sender Is Txt_Size AndAlso (e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down) Then
                With Dgv_ProdEancode
                    If .CurrentRow Is Nothing Then Exit Sub
                    Dim Row As Integer = .CurrentRow.Index + IIf(e.KeyCode = Keys.Up, -1, 1)
                    If Row >= 0 And Row < .RowCount Then .CurrentCell = .Item(FlexWg_Weight, Row)
                End With
                ' Marking the key handled keeps the text box from acting on the arrow as well.
                e.Handled = True
                Exit Sub
            End If
            ' Other keys pass through untouched; Enter is swallowed so it reaches neither the
            ' control's KeyPress nor its own handling.
            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.Handled = True
            e.SuppressKeyPress = True
            ' Enter moves along the entry order: date to limit, month box to Update, agent name
            ' opens the search, MRP takes the typed weight.
            If sender Is Dtp_ChqDate Then
                Txt_ChqAmt_Limit.Focus()
            ElseIf sender Is Chk_ChqExc_Month Then
                CmdUpdate.Focus()
            ElseIf sender Is Txt_Agent_Name Then
                Show_Agent()
            ElseIf sender Is Txt_MRP Then
                ' A blank weight box reaches Fill_Weight as 0 through Val.
                Fill_Weight(Val(Txt_Size.Text))
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Obj_GotFocus(sender As Object, e As EventArgs)
        Try
            ' sender is typed Object, so SelectAll is found at run time; a control without it
            ' raises an error that ends in the message box.
            sender.SelectAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_GotFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the weight prices it from the per-kg selling and MRP.
    ''' </summary>
    Private Sub Obj_LostFocus(sender As Object, e As EventArgs)
        Try
            ' Only the weight box reprices on leaving; other boxes share the handler without
            ' effect.
            If sender Is Txt_Size Then Set_Weight_Pricing()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_LostFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Load Month checked lists every day from the exclude date to the month end with the amount
    ''' limit (Update then saves them all); unchecked shows the saved dates again.
    ''' </summary>
    Private Sub chkbox_CheckeState(sender As Object, e As EventArgs)
        Try
            ' Both the unchecked and the indeterminate states reload the saved dates from the
            ' table.
            If Chk_ChqExc_Month.CheckState <> CheckState.Checked Then
                fill_Chq_Exclude()
                Exit Sub
            End If
            ' Starting from the 28th of a 30-day month the loop adds three rows (28th, 29th, 30th)
            ' and stops when AddDays reaches the next month; comparing the month alone is enough
            ' because a one-day step cannot skip a month.
            Dim Day As Date = Dtp_ChqDate.Value.Date
            With Dgv_ProdEancode
                ' Clearing the grid replaces the saved dates it was showing.
                .RowCount = 0
                Do While Day.Month = Dtp_ChqDate.Value.Month
                    .RowCount += 1
                    ' Sno counts from 1, one ahead of the zero-based row index.
                    .Item("Sno", .RowCount - 1).Value = .RowCount
                    ' The display column holds dd/MM/yyyy text, while the Chq_Date column keeps
                    ' the Date value that the save and delete paths read.
                    .Item("Chq_Date_Display", .RowCount - 1).Value = Format(Day, "dd/MM/yyyy")
                    .Item("Chq_Amt", .RowCount - 1).Value = Val(Txt_ChqAmt_Limit.Text)
                    .Item("Chq_Date", .RowCount - 1).Value = Day
                    Day = Day.AddDays(1)
                Loop
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "chkbox_CheckeState", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Delete removes the current row: an exclude date (from the table), an agent or a weight row.
    ''' </summary>
    Private Sub Dgv_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            ' The handler is shared by the grids, so the grid is taken from sender.
            Dim Dgv As DataGridView = sender
            ' Nothing happens unless the key is Delete and the grid has a current row.
            If e.KeyCode <> Keys.Delete Or Dgv.CurrentRow Is Nothing Then Exit Sub
            Dim Row As Integer = Dgv.CurrentRow.Index
            Select Case Prop_Item_Vs
                Case Item_Vs_SubMast.IvsM_ChqDate_Exclude
                    ' The row is acted on only when its Chq_Date cell holds a date; the delete
                    ' call passes amount 0 and the False flag.
                    If IsDate(Dgv.Item("Chq_Date", Row).Value) Then UpdateData_Exlude(CDate(Dgv.Item("Chq_Date", Row).Value), 0, False)
                Case Item_Vs_SubMast.IvsM_Agent
                    ' Agents are removed from the grid only, then renumbered so Sno stays 1 to n.
                    Dgv.Rows.RemoveAt(Row)
                    For i As Integer = 0 To Dgv.RowCount - 1
                        Dgv.Item("Sno", i).Value = i + 1
                    Next
                Case Item_Vs_SubMast.IvSM_Metal_Weight
                    ' The last weight row is the blank entry row that Fill_Weight_Exist_Details
                    ' keeps at the end, so Delete on it does nothing.
                    If Row = Dgv.RowCount - 1 Then Exit Sub
                    Dgv.Rows.RemoveAt(Row)
                    For i As Integer = 0 To Dgv.RowCount - 1
                        ' Only rows with a non-zero weight get a serial, so the blank entry row is
                        ' not numbered.
                        If Val(Dgv.Item(FlexWg_Weight, i).Value) <> 0 Then Dgv.Item(FlexWg_Sno, i).Value = i + 1
                    Next
                    ' The balance still to weigh is worked out again after the row goes.
                    Set_Balance_weight()
                Case Else
                    ' Other views leave e.Handled False, so the grid keeps its default Delete
                    ' handling.
                    Exit Sub
            End Select
            e.Handled = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Dgv_RowEnter(sender As Object, e As DataGridViewCellEventArgs)
        Try
            Dim Dgv As DataGridView = sender
            ' Entering a row loads that row's details for the current view; audit details come
            ' only from the main grid, and Val of a blank audit number gives 0.
            If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Shiping_Address Then
                Fill_Shiping_Details(e.RowIndex)
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvSM_Metal_Weight Then
                Set_Weight_Details(e.RowIndex)
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvSM_Audit_Report And Dgv Is Dgv_ProdEancode Then
                Fill_Audit_control_Details(Val(Dgv.Item(FlexAud_Aud_No, e.RowIndex).Value & ""))
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_RowEnter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A category picked in the list goes into the grid cell that opened it (kept as "col,row" in
    ''' the grid's Tag by Show_Category_Lov).
    ''' </summary>
    Private Sub Lov_Selected(sender As Object, e As EventArgs)
        Try
            Dim Lov_Grid As DataGridView = sender
            ' The Tag holds "col,row", so "3,5" writes the chosen name into column 3, row 5; any
            ' other Tag leaves the grid untouched.
            Dim Cell() As String = (Dgv_ProdEancode.Tag & "").Split(","c)
            If Lov_Grid.CurrentRow IsNot Nothing And Cell.Length = 2 Then
                Dgv_ProdEancode.Item(CInt(Val(Cell(0))), CInt(Val(Cell(1)))).Value = Lov_Grid.CurrentRow.Cells("Name").Value & ""
            End If
            ' Item_Lov_Canceled(False) runs whether or not a value was written.
            Item_Lov_Canceled(False)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the product name clears its code.
    ''' </summary>
    Private Sub TextBox_Changed(sender As Object, e As EventArgs)
        ' Only a blank name clears the code; changing it to another name keeps the old code. This
        ' handler has no error trap.
        If Trim(TxtItemName.Text) = "" Then TxtItemCode.Text = ""
    End Sub
#End Region

#Region "Fill"
    ''' <summary>
    ''' The product header of every item view, its latest (or given) batch prices for the pricing
    ''' views, the company stock grid and the unit grid.
    ''' </summary>
    Private Sub Fill_Product()
        Try
            ' Each fill drops its named table first and reloads it, then reads row 0 of the new
            ' result through a DataView.
            Con.Remove_DataTable("EanCode_Product", False)
            ' isnull gives 0 for a missing selling type and an empty string for a missing rack or
            ' shelf.
            Con.Fill_DataSet_Params("Select Item_Code, Item_Name, isnull(Item_Selling_Type, 0) As Item_Selling_Type, isnull(Item_Rack, '') As Item_Rack, isnull(Item_Shelf, '') As Item_Shelf from Mast_Item where Item_Code = @P0",
                                    "EanCode_Product", Prop_Product_Code)
            Dim Dv As New DataView(Con_DataSet.Tables("EanCode_Product"), "", "", DataViewRowState.CurrentRows)
            ' An unknown code leaves every box as it was and skips the pricing and grids.
            If Dv.Count = 0 Then Exit Sub
            TxtItemCode.Text = Dv(0)("Item_Code") & ""
            TxtItemName.Text = Dv(0)("Item_Name") & ""
            TxtSellingType.Text = Dv(0)("Item_Selling_Type") & ""
            ' Rack and shelf go into Txt_Battery and Txt_Charger, the boxes that
            ' Fill_Serial_History uses for the battery and charger numbers.
            Txt_Battery.Text = Dv(0)("Item_Rack") & ""
            Txt_Charger.Text = Dv(0)("Item_Shelf") & ""

            If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
                ' A batch of 0 means the item's highest Batch_Code; an item with no batch gives a
                ' null, read as 0, and the batch query then returns no row.
                Dim Batch As Long = Prop_Batch_Code
                If Batch = 0 Then Batch = Val(Con.GetValue_Params("Select max(Batch_Code) from Mast_Item_Batch where Batch_Item_Code = @P0", Prop_Product_Code) & "")
                Con.Remove_DataTable("EanCode_Batch", False)
                ' Pur_Cost is the cost on the highest BatchDtl_Code of that batch; the same batch
                ' number is passed as both @P0 and @P1.
                Con.Fill_DataSet_Params("Select Batch_Selling, Batch_Mrp, Batch_WS_Price1, Batch_Ws_Price2, Batch_WS_Price3, (Select max(BatchDtl_Pur_Cost) from Mast_Item_Batch_Dtl where BatchDtl_Code =" &
                                        " (Select max(BatchDtl_Code) from Mast_Item_Batch_Dtl where BatchDtl_Batch_Code = @P0)) As Pur_Cost from Mast_Item_Batch where Batch_Code = @P1", "EanCode_Batch", Batch, Batch)
                Dim Dv_Batch As New DataView(Con_DataSet.Tables("EanCode_Batch"), "", "", DataViewRowState.CurrentRows)
                If Dv_Batch.Count > 0 Then
                    Txt_Selling.Text = Format(Val(Dv_Batch(0)("Batch_Selling") & ""), Format_AmtWithPaise)
                    Txt_MRP.Text = Format(Val(Dv_Batch(0)("Batch_Mrp") & ""), Format_AmtWithPaise)
                    Txt_Cost.Text = Format(Val(Dv_Batch(0)("Pur_Cost") & ""), Format_AmtWithPaise)
                    ' Wholesale prices go in as plain numbers, without the amount format.
                    Txt_Ws1.Text = Val(Dv_Batch(0)("Batch_WS_Price1") & "")
                    Txt_Ws2.Text = Val(Dv_Batch(0)("Batch_Ws_Price2") & "")
                    Txt_Ws3.Text = Val(Dv_Batch(0)("Batch_WS_Price3") & "")
                End If
                ' Dgv_Comp has two layouts: without the unit columns it shows company stock, and
                ' once Design_Uom_grid has added FlexUom_UomCode it shows unit prices for the
                ' batch.
                If Dgv_Comp.Visible And Not Dgv_Comp.Columns.Contains(FlexUom_UomCode) Then Fill_Company_Details(Prop_Product_Code)
                If Dgv_Comp.Columns.Contains(FlexUom_UomCode) Then Fill_Uom_Details(Batch, Prop_Product_Code)
            ElseIf Prop_Item_Vs = Item_Vs_SubMast.IvsM_Uom_Pricing Then
                ' A purchase line hands back the prices it already holds (<<UOMROW>> rows).
                If InStr(Prop_Shiping_Code & "", "<<UOMROW>>") > 0 Then
                    Dim Rows() As String = Split(Mid(Prop_Shiping_Code, Len("<<UOMROW>>") + 1), "<<UOMROW>>")
                    Dgv_Comp.RowCount = Rows.Length
                    For i As Integer = 0 To Rows.Length - 1
                        Dim Col() As String = Rows(i).Split(","c)
                        Dgv_Comp.Item(FlexUOm_Slno, i).Value = i + 1
                        Dgv_Comp.Item(FlexUom_BatchCode, i).Value = Col(0)
                        Dgv_Comp.Item(FlexUom_UomCode, i).Value = Col(1)
                        Dgv_Comp.Item(FlexUom_UomName, i).Value = Col(2)
                        Dgv_Comp.Item(FlexUom_UomSelling, i).Value = Col(3)
                        Dgv_Comp.Item(FlexUom_UomMrp, i).Value = Col(4)
                        Dgv_Comp.Item(FlexUom_UomWs1, i).Value = Col(5)
                        Dgv_Comp.Item(FlexUom_UomWs2, i).Value = Col(6)
                        Dgv_Comp.Item(FlexUom_UomWs3, i).Value = Col(7)
                    Next
                Else
                    Fill_Uom_Details(Prop_Batch_Code, Prop_Product_Code)
                    ' Set_UOM_Details runs when the first unit row has no unit code (blank or 0).
                    If Val(Dgv_Comp.Item(FlexUom_UomCode, 0).Value & "") = 0 Then Set_UOM_Details()
                End If
                ' Check_Uom_Grid runs after either source has filled the grid.
                Check_Uom_Grid()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Product", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The unit price grid (Dgv_Comp): below the prices in the pricing view (read only), the
    ''' whole body in the unit pricing view, where selling, MRP and the wholesale prices are typed.
    ''' </summary>
    Private Sub Design_Uom_grid()
        Try
            ' The three arrays line up by index as name, heading and width fraction; a width of 0
            ' hides the column, so Code, Batch and Cost start hidden.
            Dim Names() As String = {FlexUOm_Slno, FlexUom_UomCode, FlexUom_UomName, FlexUom_UomSelling, FlexUom_UomMrp, FlexUom_UomWs1, FlexUom_UomWs2, FlexUom_UomWs3, FlexUom_BatchCode, FlexUom_Cost}
            Dim Heads() As String = {"Sno", "Code", "Unit", "Selling", "MRP", "Ws1", "Ws2", "Ws3", "Batch", "Cost"}
            Dim Widths() As Double = {0.08, 0, 0.3, 0.16, 0.16, 0.1, 0.1, 0.1, 0, 0}
            With Dgv_Comp
                ' In the unit pricing view the grid takes the whole Pan_Fill body, the EAN and
                ' price panels are hidden and cells can be edited; elsewhere it sits read only in
                ' Pan_Bot with Cost shown at 0.1 and the unit column narrowed to 0.2.
                If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Uom_Pricing Then
                    Pan_Eancode.Visible = False
                    Pan_Price.Visible = False
                    .Parent = Pan_Fill
                    .Top = 0
                    .Height = Pan_Fill.ClientSize.Height
                    .ReadOnly = False
                Else
                    .Parent = Pan_Bot
                    .Top = 5
                    .Height = Pan_Bot.ClientSize.Height - 10
                    .ReadOnly = True
                    Widths(9) = 0.1
                    Widths(2) = 0.2
                End If
                .Visible = True
                .Left = 0
                ' The width is read after the parent is set, so it follows the new panel; column
                ' widths are fractions of it, so a 600-pixel grid gives Selling 96 pixels.
                .Width = .Parent.ClientSize.Width
                .BackgroundColor = .DefaultCellStyle.BackColor
                .EnableHeadersVisualStyles = False
                .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
                .DefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                .DefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .Font = New Font("verdana", 8, FontStyle.Regular)
                ' The column count comes from FlexUom_UomCols, while the loop names and sizes only
                ' the ten listed columns.
                .ColumnCount = FlexUom_UomCols
                For i As Integer = 0 To Names.Length - 1
                    With .Columns(i)
                        .Name = Names(i)
                        .HeaderText = Heads(i)
                        .Visible = Widths(i) > 0
                        If Widths(i) > 0 Then .Width = Dgv_Comp.Width * Widths(i)
                        ' Only columns 3 to 7 (Selling, MRP, Ws1 to Ws3) are left editable.
                        .ReadOnly = i < 3 Or i > 7
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    End With
                Next
                .Sno_Name = FlexUOm_Slno
                .First_Column = FlexUom_UomSelling
                ' The grid starts with one empty row until Fill_Product or Fill_Uom_Details fills
                ' it.
                .RowCount = 1
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Design_Uom_grid", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The weight rows a purchase line already holds (UpdateData_Metal_Weight's "<<METROW>>"
    ''' rows: batch detail, weight in grams, selling, MRP), then the balance left to weigh.
    ''' </summary>
    Private Sub Fill_Weight_Exist_Details(ByVal Weight_Data As String)
        Try
            With Dgv_ProdEancode
                ' The grid starts with the single entry row; each accepted weight fills the last
                ' row and adds a new blank one, so the blank row always stays last.
                .RowCount = 1
                If Trim(Weight_Data & "") <> "" Then
                    For Each Row As String In Split(Weight_Data, "<<METROW>>")
                        Dim Col() As String = Row.Split(","c)
                        ' Pieces with fewer than four fields or a zero weight are skipped, which
                        ' also drops the empty pieces the split can leave.
                        If Col.Length < 4 OrElse Val(Col(1)) = 0 Then Continue For
                        Dim i As Integer = .RowCount - 1
                        .Item(FlexWg_Sno, i).Value = i + 1
                        .Item(FlexWg_BatchDtl_Code, i).Value = Val(Col(0))
                        .Item(FlexWg_Weight, i).Value = Val(Col(1))
                        ' Cost is the per-kg Txt_Cost times grams over 1000: a cost of 400 and 250
                        ' g give 100.00.
                        .Item(FlexWg_Cost, i).Value = Format(Val(Txt_Cost.Text) * (Val(Col(1)) / 1000), Format_AmtWithPaise)
                        .Item(FlexWg_Selling, i).Value = Val(Col(2))
                        .Item(FlexWg_Mrp, i).Value = Val(Col(3))
                        .RowCount += 1
                    Next
                End If
                ' The cursor ends on the weight cell of the blank row, ready for the next weight.
                .CurrentCell = .Item(FlexWg_Weight, .RowCount - 1)
            End With
            Set_Balance_weight()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Weight_Exist_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The saved cheque exclude dates from today on (Tran_ChqBook_Exclude).
    ''' </summary>
    Private Sub fill_Chq_Exclude()
        Try
            Con.Remove_DataTable("Chq_Exclude", False)
            ' Dates start from the server's today with the time stripped, so today's own entry is
            ' included, in date order.
            Con.Fill_DataSet_Params("Select Chq_Date, Chq_Amt from Tran_ChqBook_Exclude where Chq_Date >= @P0 order by Chq_Date", "Chq_Exclude", GetSqlDate().Date)
            Dim Dv As New DataView(Con_DataSet.Tables("Chq_Exclude"), "", "", DataViewRowState.CurrentRows)
            With Dgv_ProdEancode
                ' The row count follows the result, so no saved dates leaves the grid empty.
                .RowCount = Dv.Count
                For i As Integer = 0 To Dv.Count - 1
                    .Item("Sno", i).Value = i + 1
                    .Item("Chq_Date_Display", i).Value = Format(CDate(Dv(i)("Chq_Date")), "dd/MM/yyyy")
                    .Item("Chq_Amt", i).Value = Val(Dv(i)("Chq_Amt") & "")
                    .Item("Chq_Date", i).Value = CDate(Dv(i)("Chq_Date"))
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "fill_Chq_Exclude", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The variant tag handed in (Varaint_Dv, a View_item_variant_Dtl row) and its batch history:
    ''' each inward batch detail with quantity, balance and cost, at the batch's prices.
    ''' </summary>
    Private Sub Fill_Variant_History()
        Try
            ' The header boxes are filled only when a variant row was handed in; the history below
            ' loads either way.
            If Prop_Varaint_Dv IsNot Nothing AndAlso Prop_Varaint_Dv.Count > 0 Then
                With Prop_Varaint_Dv(0)
                    Txt_Varaint.Text = .Item("Var_Id") & ""
                    Txt_Brand.Text = .Item("Brand_Name") & ""
                    Txt_Style.Text = .Item("Style_Name") & ""
                    Txt_Colour.Text = .Item("Colour_Name") & ""
                    Txt_Size.Text = .Item("Size_Name") & ""
                    Txt_Design.Text = .Item("Var_Design_Code") & ""
                    TxtItemCode.Text = .Item("Var_Item_code") & ""
                End With
                ' The item name is looked up by the code just copied; a blank code reaches the
                ' query as 0 through Val.
                TxtItemName.Text = Con.GetValue_Params("Select Item_Name from Mast_Item where Item_Code = @P0", Val(TxtItemCode.Text)) & ""
            End If
            Con.Remove_DataTable("Variant_History", False)
            ' Here Prop_Product_Code is matched against BatchDtl_Batch_Code, so it carries a batch
            ' code, and the details come in BatchDtl_Code order.
            Con.Fill_DataSet_Params("Select d.BatchDtl_Code, d.Batchdtl_Recd_qty, d.BatchDtl_Cur_Stock, d.BatchDtl_Pur_Cost, b.Batch_Selling, b.Batch_Mrp, b.Batch_Cur_Stock, b.TS" &
                                    " from Mast_Item_Batch_Dtl d inner join Mast_Item_Batch b on b.Batch_Code = d.BatchDtl_Batch_Code where d.BatchDtl_Batch_Code = @P0 order by d.BatchDtl_Code",
                                    "Variant_History", Prop_Product_Code)
            Dim Dv As New DataView(Con_DataSet.Tables("Variant_History"), "", "", DataViewRowState.CurrentRows)
            With Dgv_ProdEancode
                ' At least one row is kept so the grid shows a blank line when there is no
                ' history.
                .RowCount = Math.Max(Dv.Count, 1)
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexHis_Sno, i).Value = i + 1
                    ' The date comes from b.TS, the batch row's, so every detail of one batch
                    ' shows the same date.
                    .Item(FlexHis_Tran_Date, i).Value = IIf(IsDate(Dv(i)("TS")), Format(Dv(i)("TS"), "dd/MM/yyyy"), "")
                    .Item(FlexHis_Tran_RefNo, i).Value = Dv(i)("BatchDtl_Code") & ""
                    .Item(FlexHis_Tran_Type, i).Value = "Inward"
                    .Item(FlexHis_Qty, i).Value = Val(Dv(i)("Batchdtl_Recd_qty") & "")
                    .Item(FlexHis_Bal, i).Value = Val(Dv(i)("BatchDtl_Cur_Stock") & "")
                    .Item(FlexHis_MRP, i).Value = Format(Val(Dv(i)("Batch_Mrp") & ""), Format_AmtWithPaise)
                    .Item(FlexHis_Selling, i).Value = Format(Val(Dv(i)("Batch_Selling") & ""), Format_AmtWithPaise)
                    .Item(FlexHis_Cost, i).Value = Format(Val(Dv(i)("BatchDtl_Pur_Cost") & ""), Format_AmtWithPaise)
                Next
                ' The stock box shows the batch's total current stock, which every row repeats,
                ' read from row 0.
                If Dv.Count > 0 Then Txt_Stock.Text = Val(Dv(0)("Batch_Cur_Stock") & "")
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Variant_History", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The serial handed in (Varaint_Dv, a Mast_Item_Serial row with its item) and the
    ''' transactions that moved it (Tran_Serial_dtl).
    ''' </summary>
    Private Sub Fill_Serial_History()
        Try
            ' In this view Prop_Product_Code carries the serial number that the transaction query
            ' is keyed on.
            Dim Ser_No As Long = Prop_Product_Code
            If Prop_Varaint_Dv IsNot Nothing AndAlso Prop_Varaint_Dv.Count > 0 Then
                With Prop_Varaint_Dv(0)
                    TxtItemCode.Text = .Item("Ser_Item_code") & ""
                    TxtItemName.Text = .Item("Item_Name") & ""
                    Txt_Varaint.Text = .Item("Ser_No") & ""
                    Txt_Imei.Text = .Item("Ser_Imei_No") & ""
                    Txt_Battery.Text = .Item("Ser_Battery_No") & ""
                    Txt_Charger.Text = .Item("Ser_Charger_No") & ""
                    Txt_Serial.Text = .Item("Ser_Serial_No") & ""
                    ' Status 0 shows "In Stock"; any other value shows "Sold".
                    lbl_Status_Dynamic.Text = IIf(Val(.Item("Ser_Status") & "") = 0, "In Stock", "Sold")
                End With
            End If
            Con.Remove_DataTable("Serial_History", False)
            Con.Fill_DataSet_Params("Select Ser_Tran_type, Ser_Tran_No, TS from Tran_Serial_dtl where Ser_Ser_No = @P0 order by TS", "Serial_History", Ser_No)
            Dim Dv As New DataView(Con_DataSet.Tables("Serial_History"), "", "", DataViewRowState.CurrentRows)
            With Dgv_ProdEancode
                .RowCount = Math.Max(Dv.Count, 1)
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexHis_Sno, i).Value = i + 1
                    .Item(FlexHis_Tran_Date, i).Value = IIf(IsDate(Dv(i)("TS")), Format(Dv(i)("TS"), "dd/MM/yyyy"), "")
                    .Item(FlexHis_Tran_RefNo, i).Value = Dv(i)("Ser_Tran_No") & ""
                    .Item(FlexHis_Tran_Type, i).Value = Dv(i)("Ser_Tran_type") & ""
                    ' Each transaction moves one serial, so the quantity is always 1.
                    .Item(FlexHis_Qty, i).Value = 1
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Serial_History", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The item's serials in stock (Ser_Status 0) with the numbers its serial type carries (the
    ''' four flags say which columns DesignForm made), their last transaction and the item prices.
    ''' </summary>
    Private Sub Fill_Serial_Item_History(ByVal C_Mfd As Integer, ByVal C_Bat As Integer, ByVal C_Cha As Integer, ByVal C_Ser As Integer)
        Try
            Con.Remove_DataTable("Serial_Item_History", False)
            ' Only the item's serials with status 0 are listed; Ser_Tran_type is the largest type
            ' value among each serial's transactions, found by the subquery.
            Con.Fill_DataSet_Params("Select s.Ser_No, s.Ser_Item_code, s.Ser_Imei_No, s.Ser_Battery_No, s.Ser_Charger_No, s.Ser_Serial_No, s.TS, i.Item_Net_Cost, i.Item_Selling, i.Item_Mrp," &
                                    " (Select max(Ser_Tran_type) from Tran_Serial_dtl t where t.Ser_Ser_No = s.Ser_No) As Ser_Tran_type" &
                                    " from Mast_Item_Serial s inner join Mast_Item i on i.Item_Code = s.Ser_Item_code where s.Ser_Item_code = @P0 and s.Ser_Status = 0 order by s.Ser_No",
                                    "Serial_Item_History", Prop_Product_Code)
            Dim Dv As New DataView(Con_DataSet.Tables("Serial_Item_History"), "", "", DataViewRowState.CurrentRows)
            With Dgv_Comp
                .RowCount = Math.Max(Dv.Count, 1)
                For i As Integer = 0 To Dv.Count - 1
                    .Item(FlexSer_Sno, i).Value = i + 1
                    .Item(FlexSer_SerNo, i).Value = Dv(i)("Ser_No") & ""
                    .Item(FlexSer_ItemCode, i).Value = Dv(i)("Ser_Item_code") & ""
                    ' A flag of 1 fills its number column; any other value leaves those cells
                    ' alone.
                    If C_Mfd = 1 Then .Item(FlexSer_IMEI_No, i).Value = Dv(i)("Ser_Imei_No") & ""
                    If C_Bat = 1 Then .Item(FlexSer_Batery_No, i).Value = Dv(i)("Ser_Battery_No") & ""
                    If C_Cha = 1 Then .Item(FlexSer_Charger_No, i).Value = Dv(i)("Ser_Charger_No") & ""
                    If C_Ser = 1 Then .Item(FlexSer_Serial_No, i).Value = Dv(i)("Ser_Serial_No") & ""
                    .Item(FlexSer_TranType, i).Value = Dv(i)("Ser_Tran_type") & ""
                    If IsDate(Dv(i)("TS")) Then
                        .Item(FlexSer_TranDate, i).Value = Format(Dv(i)("TS"), "dd/MM/yyyy")
                        ' Age is the whole days from the serial row's TS to the machine's today,
                        ' so a TS ten days back gives 10; a row without a date leaves date and age
                        ' blank.
                        .Item(FlexSer_Age, i).Value = DateDiff(DateInterval.Day, CDate(Dv(i)("TS")), Today)
                    End If
                    ' Cost and prices come from the item master, so every serial row of the item
                    ' shows the same values.
                    .Item(FlexSer_NetCost, i).Value = Format(Val(Dv(i)("Item_Net_Cost") & ""), Format_AmtWithPaise)
                    .Item(FlexSer_Selling, i).Value = Format(Val(Dv(i)("Item_Selling") & ""), Format_AmtWithPaise)
                    .Item(FlexSer_Mrp, i).Value = Format(Val(Dv(i)("Item_Mrp") & ""), Format_AmtWithPaise)
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Serial_Item_History", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
