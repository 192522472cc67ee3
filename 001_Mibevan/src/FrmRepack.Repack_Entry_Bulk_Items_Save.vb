''' <summary>
''' Repack entry (menu 9001, Nt_Repack). Each line of Bp_Item is a bulk item, taken from its latest
''' batch; the repack items made from it (Mast_Item.Item_Bulk_Code, their Item_Weight in grams) are
''' listed in Dgv_RepackItem with the packs made. Saving takes the line's quantity out of the bulk
''' batch (Tran_Bulk_Dtl) and puts the packs into the repack items' batches (Tran_Repack_Dtl),
''' under one Tran_Repack_Head.
''' </summary>
Partial Public Class FrmRepack

#Region "Load"
    Private Sub FrmRepack_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The screen code and voucher code both come from Prop_Tran_Type, so it must be set
            ' before the form loads. Prop_BookTypeCode is set before Get_voucher_code because that
            ' call takes it as input.
            ScreenCode = CInt(Prop_Tran_Type)
            Entry_Screen_Load(Me, Lblformhead, "Repack Entry", GrpFuncKey, ScreenCode)
            Prop_BookTypeCode = 1
            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
            ' A Login_Comp of 0 falls back to company 1, so every saved row carries a nonzero
            ' company code.
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            Prop_Multiple_Location_Code = 1
            Batch_Tran = New Cls_Tran_Batch
            AddHandler Bp_Item.Item_Selected, AddressOf Bp_Item_Selected
            ' CurrentCellChanged keeps Dgv_RepackItem in step with whichever bulk line the user
            ' moves to.
            AddHandler Bp_Item.CurrentCellChanged, AddressOf Show_Repack_Items
            ' The bulk items: those some item is repacked from, with their latest batch.
            Latest_Batch_Lov(Lov_Item, " and Item_Code in (Select Item_Bulk_Code from Mast_Item)", "Repack_Lov_Item")
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmRepack_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The lines fill the form between the header and the repack items once it has its size.</summary>
    Private Sub FrmRepack_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Entry_Screen_Fill(Me, Pan_Fill, Pan_Top.Bottom, GrpFuncKey.Top - Pan_Bot.Height, Bp_Item, Prop_Tran_Type, Pan_Bot, Pan_Lov)
            ' ClearAll runs after the layout so that focus lands on the sized grid.
            ClearAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmRepack_Shown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys"
    Private Sub FrmRepack_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Entry_Screen_KeyDown(Me, e, GrpFuncKey, ScreenCode, Pan_Lov, Lov_Item, AddressOf UpdateData, AddressOf ClearAll)
    End Sub

    ''' <summary>
    ''' Clears the screen for the next repack and is also called from the key handler.
    ''' </summary>
    Private Sub ClearAll()
        ActionType = ""
        TxtRpkNo.Text = "" : TxtRpkRefNo.Text = "" : LblBulkItem.Text = ""
        Bp_Item.Clear_Rows(-1)
        For Each Row As DataGridViewRow In Bp_Item.Rows
            ' The Tag holds each line's repack table, so clearing it stops Show_Repack_Items from
            ' bringing back packs from a previous entry.
            Row.Tag = Nothing
        Next
        Dgv_RepackItem.DataSource = Nothing
        ' The server date is re-read here because UpdateData uses it for the head date and the
        ' voucher sequence.
        Prop_SystemDate = GetSqlDate()
        Bp_Item.Focus()
    End Sub
#End Region

#Region "Bulk item list and repack items"
    ''' <summary>
    ''' Lov_Row is the line that opened the list. On a pick the sender is the list's own grid, so
    ''' the pick is written back to this line.
    ''' </summary>
    Private Lov_Row As Integer

    Private Sub Bp_Item_Selected(sender As Object, ByVal Allow_Empty_Data As Boolean)
        Lov_Row = Bp_Item.CurrentCell.RowIndex
        ' Any text being typed in the cell is passed as the list's starting filter.
        Open_Lov(Pan_Lov, Lov_Item, If(Bp_Item.IsCurrentCellInEditMode, Bp_Item.EditingControl.Text, ""))
    End Sub

    ''' <summary>The picked bulk item goes to the line with its batch; its repack items (weight, packs) to Dgv_RepackItem.</summary>
    Private Sub Lov_Item_Picked(ByVal sender As Object, ByVal e As EventArgs) Handles Lov_Item.Selected
        Try
            Dim Grid As DataGridView = sender
            If Grid.CurrentRow Is Nothing Then Exit Sub
            Dim Dr As DataRowView = Lov_Item.Get_DataView(Grid.CurrentRow.Index)
            Dim Row As Integer = Lov_Row
            ' Each pair maps a line column to a list field. For example, BatchSumId gets
            ' Batch_Code, which UpdateData uses to debit the bulk batch, and Rate gets
            ' Item_Net_Cost, which becomes the cost of one bulk unit.
            Dim Cols(,) As String = {{"Code", "Item_Code"}, {"UD_Id", "Item_Id"}, {"Name", "Item_Name"}, {"BatchSumId", "Batch_Code"}, {"Stock", "Batch_Cur_Stock"},
                                     {"Selling", "Batch_Selling"}, {"Mrp", "Batch_Mrp"}, {"Rate", "Item_Net_Cost"}, {"Item_Type", "Item_Type"}}
            For Col As Integer = 0 To Cols.GetUpperBound(0)
                Bp_Item.Item(Cols(Col, 0), Row).Value = Dr(Cols(Col, 1))
            Next
            Bp_Item.Item("Sno", Row).Value = Row + 1
            ' Repack items are the active items whose Item_Bulk_Code is the picked item, with a
            ' null status counted as active and a null weight as 0. Qty starts at 0 for the user
            ' to fill in.
            Con.Remove_DataTable("Repack_Items", False)
            Con.Fill_DataSet_Params("Select Item_Code as Code, Item_Id, Item_Name, isnull(Item_Weight, 0) as Weight, Item_Selling as Selling, Item_Mrp as Mrp, Item_Type" &
                                    ", cast(0 as decimal(18,3)) as Qty from Mast_Item where Item_Bulk_Code = @P0 and isnull(Item_Status, 1) = 1 order by Item_Id", "Repack_Items", Dr("Item_Code"))
            ' A copy is stored so each line owns its table; the shared dataset table is replaced
            ' on the next pick. Picking again on the same line discards the packs already typed.
            Bp_Item.Rows(Row).Tag = Con_DataSet.Tables("Repack_Items").Copy
            Lov_Item.Visible = False : Pan_Lov.Visible = False
            Bp_Item.CurrentCell = Bp_Item.Item("Qty", Row)
            ' Setting CurrentCell raises CurrentCellChanged only if the cell actually changes, so
            ' the explicit call makes sure the new table is shown. The identity check in
            ' Show_Repack_Items stops a second rebind.
            Show_Repack_Items(Bp_Item, EventArgs.Empty)
            Bp_Item.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Item_Picked", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Dgv_RepackItem shows the repack items of the current line's bulk item.</summary>
    Private Sub Show_Repack_Items(sender As Object, e As EventArgs)
        If Bp_Item.CurrentCell Is Nothing Then Exit Sub
        Dim Packs As DataTable = TryCast(Bp_Item.Rows(Bp_Item.CurrentCell.RowIndex).Tag, DataTable)
        ' If the same table is already bound, nothing is rebuilt, which keeps typed quantities and
        ' column widths.
        If Packs Is Dgv_RepackItem.DataSource Then Exit Sub
        Dgv_RepackItem.DataSource = Nothing
        Dgv_RepackItem.Columns.Clear()
        Dgv_RepackItem.DataSource = Packs
        LblBulkItem.Text = If(Packs Is Nothing, "", Bp_Item.Item("Name", Bp_Item.CurrentCell.RowIndex).Value & "")
        If Packs IsNot Nothing Then
            For Each Col As DataGridViewColumn In Dgv_RepackItem.Columns
                Col.ReadOnly = Col.Name <> "Qty"
                ' Code and Item_Type are hidden but stay in the table, because UpdateData reads
                ' both.
                Col.Visible = Col.Name <> "Code" And Col.Name <> "Item_Type"
            Next
            ' The packs' columns share the grid's width, so their quantity is in sight to be typed.
            Dim Shown As List(Of DataGridViewColumn) = Dgv_RepackItem.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Visible).ToList
            For Each Col As DataGridViewColumn In Shown
                ' Integer division: a grid 600 wide with the six visible columns (Item_Id,
                ' Item_Name, Weight, Selling, Mrp, Qty) gives 100 each.
                Col.Width = Dgv_RepackItem.ClientSize.Width \ Shown.Count
            Next
        End If
    End Sub
#End Region

#Region "Save"
    ''' <summary>The bulk lines with an item, and each one's repack items.</summary>
    Private Function Bulk_Lines() As List(Of Integer)
        ' A line counts only when Val of its Code is nonzero, so blank rows are skipped. The row
        ' index is kept, and R + 1 becomes the bulk serial, so a gap leaves a gap in the serials.
        Return Enumerable.Range(0, Bp_Item.RowCount).Where(Function(R) Val(Bp_Item.Item("Code", R).Value & "") <> 0).ToList
    End Function

    Private Function Validate_Repack() As Boolean
        ' Pending edits in both grids are committed first. EndCurrentEdit pushes the row being
        ' edited into the DataTable so that Compute sees its typed Qty.
        GridCheckandEndEdit(Bp_Item)
        Dgv_RepackItem.EndEdit()
        If Dgv_RepackItem.DataSource IsNot Nothing Then BindingContext(Dgv_RepackItem.DataSource).EndCurrentEdit()
        If Bulk_Lines.Count = 0 Then
            ShowMsg(Me.Name, "Empty Item", "Item cannot be empty", MsgBoxStyle.Critical)
            Return False
        End If
        For Each R As Integer In Bulk_Lines()
            Dim Packs As DataTable = Bp_Item.Rows(R).Tag
            If Val(Bp_Item.Item("Qty", R).Value & "") = 0 Then
                ShowMsg(Me.Name, "Empty Quantity", "Item quantity cannot be empty", MsgBoxStyle.Critical)
                Bp_Item.CurrentCell = Bp_Item.Item("Qty", R)
                Return False
            End If
            ' Sum over an empty table returns DBNull, so a bulk item with no active repack items
            ' is rejected just like one whose packs are all zero.
            If Packs Is Nothing OrElse Packs.Compute("Sum(Qty)", "") Is DBNull.Value OrElse CDbl(Packs.Compute("Sum(Qty)", "")) = 0 Then
                ShowMsg(Me.Name, "Empty Quantity", "Repack quantity cannot be empty", MsgBoxStyle.Critical)
                Bp_Item.CurrentCell = Bp_Item.Item("Qty", R)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Saves the repack: the bulk quantity leaves the bulk batch, each repack item's packs enter its
    ''' batch at the bulk's cost for its weight (Item_Weight grams of a bulk unit), in one transaction.
    ''' </summary>
    Private Function UpdateData() As Boolean
        ' Nothing touches the database until every line passes validation.
        If Not Validate_Repack() Then Return False
        Dim Rpk As New Cls_Tran_Repack, Msg As String = "", No As Long, Ref_No As Long, Sno As Integer = 0
        Try
            Con.Open()
            Con.BeginTransaction()
            ' This no-op update takes a row lock on the batch counter inside the transaction, so a
            ' concurrent save waits until commit before reading it.
            Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Batch Dtl'")
            Dim Batch_Seq_No As Long = Val(Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Batch Dtl'") & "")
            ' The repack number is max + 1, read inside the same transaction.
            No = Val(Con.GetValue("Select isnull(max(Rpk_No), 0) + 1 from Tran_Repack_Head") & "")
            Ref_No = GetSeqNo(Con, "Tran_Repack_Head", "Rpk_Book_Type", "Rpk_Comp", "", "", "Rpk_Ref_No", "Rpk_Date", Prop_Voucher_Code,
                              Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
            If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
            Dim Net_Amt As Double = 0
            For Each R As Integer In Bulk_Lines()
                Dim Bulk_Qty As Double = Val(Bp_Item.Item("Qty", R).Value & ""), Cost As Double = Val(Bp_Item.Item("Rate", R).Value & "")
                Dim Packed As Double = 0
                ' The -1 direction takes Bulk_Qty out of the line's bulk batch. Any returned
                ' message throws, and the catch rolls back everything done so far.
                Msg = UpdateEdit_Batch_Sum(Batch_Tran, Val(Bp_Item.Item("BatchSumId", R).Value & ""), Bulk_Qty, -1)
                If Msg <> "" Then Throw New Exception(Msg)
                For Each Pack As DataRow In CType(Bp_Item.Rows(R).Tag, DataTable).Select("Qty > 0")
                    ' Unit cost is the bulk cost scaled by weight in kilograms. With Cost 80, a
                    ' 500 g pack costs 40.00 and a 250 g pack 20.00. Ten 500 g packs add 5 to
                    ' Packed.
                    Dim Unit_Cost As Double = Math.Round(Cost * Val(Pack("Weight") & "") / 1000, 2), Qty As Double = Val(Pack("Qty") & "")
                    Packed += Qty * Val(Pack("Weight") & "") / 1000
                    ' Sno runs across all lines of the repack. Batch_Seq_No gives each pack a new
                    ' batch id, which is also stored as its Repack_Dtl_Tran_Id.
                    Sno += 1 : Batch_Seq_No += 1
                    Msg = Receive_Into_Batch(Batch_Tran, Batch_Seq_No, Pack("Code"), Val(Pack("Item_Type") & ""), Val(Pack("Mrp") & ""), Val(Pack("Selling") & ""), Qty, Unit_Cost,
                                             Prop_Voucher_Code, Prop_SystemDate, No, Ref_No, Sno, Prop_BookTypeCode, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                    If Msg <> "" Then Throw New Exception(Msg)
                    With Rpk
                        ' The same Rpk object is reused for every row, so each assignment
                        ' overwrites the previous row's values.
                        .Repack_Dtl_Tran_Id = Batch_Seq_No : .Repack_Dtl_No = No : .Repack_Dtl_Sno = Sno : .Repack_Dtl_Bulk_Sno = R + 1
                        .Repack_Dtl_Item_Code = Pack("Code") : .Repack_Dtl_Qty = Qty : .Repack_Dtl_Cost = Unit_Cost : .Repack_Dtl_Taxable_Cost = Unit_Cost
                        .Repack_Dtl_Net_Amt = Unit_Cost * Qty : .Repack_Dtl_Weight = Val(Pack("Weight") & "")
                        .Repack_Dtl_Comp_Code = Prop_Multiple_Company_Code : .Repack_Dtl_Loca_Code = Prop_Multiple_Location_Code
                        Msg = .Insert_Repack_Detail(Con)
                        If Msg <> "" Then Throw New Exception(Msg)
                    End With
                    Net_Amt += Unit_Cost * Qty
                Next
                With Rpk
                    .Bulk_Dtl_Tran_Sum_Id = Val(Bp_Item.Item("BatchSumId", R).Value & "") : .Bulk_Dtl_No = No : .Bulk_Dtl_Sno = R + 1
                    .Bulk_Dtl_Item_Code = Val(Bp_Item.Item("Code", R).Value & "") : .Bulk_Dtl_Qty = Bulk_Qty : .Bulk_Dtl_Bag_Weight = Bulk_Qty
                    ' With Bulk_Qty 6 and Packed 5, the balance is 1 and the short/excess is -1.
                    .Bulk_Dtl_Packed_Weight = Packed : .Bulk_Dtl_Balance_Weight = Bulk_Qty - Packed : .Bulk_Dtl_Short_Excess = Packed - Bulk_Qty
                    .Bulk_Dtl_Cost = Cost : .Bulk_Dtl_Taxable_Cost = Cost : .Bulk_Dtl_Net_Amt = Cost * Bulk_Qty
                    .Bulk_Dtl_Comp_Code = Prop_Multiple_Company_Code : .Bulk_Dtl_Loca_Code = Prop_Multiple_Location_Code
                    Msg = .Insert_Bulk_Detail(Con)
                    If Msg <> "" Then Throw New Exception(Msg)
                End With
            Next
            With Rpk
                ' The header is written last because its net amount is the sum built over every
                ' pack row.
                .Repack_Head_No = No : .Repack_Head_RefNo = Ref_No : .Repack_Head_Date = Prop_SystemDate.Date : .Repack_Head_BookType = Prop_BookTypeCode
                .Repack_Head_Net_Amt = Net_Amt : .Repack_Head_Comp_Code = Prop_Multiple_Company_Code : .Repack_Head_Loca_Code = Prop_Multiple_Location_Code
                .Repack_Head_User_ID = Login_Id : .Repack_Head_Ctr_Code = Till_Name
                Msg = .Insert_Repack_Header(Con)
                If Msg <> "" Then Throw New Exception(Msg)
            End With
            ' The last batch id used is stored so the next save continues after it.
            Con.Execute_Params("Update Ref_Number set ref_number = @P0 where Ref_Type = 'Batch Dtl'", Batch_Seq_No)
            ' A SetSeqNo result of 0 is treated as failure and rolls back the whole save.
            If SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Ref_No, Prop_SystemDate, Till_Name, "") = 0 Then Throw New Exception("No Master settings for this Transaction")
            Con.CommitTransaction()
            Con.Close()
            ' The numbers are shown only after commit. The form is not cleared here.
            TxtRpkNo.Text = No : TxtRpkRefNo.Text = Ref_No
            Show_RefNo("Please note the Repack no : " & Ref_No, "")
            Return True
        Catch ex As Exception
            ' The rollback undoes the batch movements, detail rows and counter updates together.
            ' The screen keeps its lines, so the user can correct them and save again.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

End Class
