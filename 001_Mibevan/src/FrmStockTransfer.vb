''' <summary>
''' Stock transfer between branches. Out (menu 8004, Nt_StockTransferOut): the branch the goods go to,
''' and lines of items from their latest batch; saving lowers those batches, writes Tran_STO_Head / Dtl,
''' queues the transfer for the HQ sync (Notify_Transaction 'STO', waiting for upload) and prints its
''' note. In (menu 8003, Nt_StockTransferIn): the STO number of a transfer the HQ sync delivered here
''' (Oms_Tran_STO_Head / Dtl, Notify_Transaction 'STI' open) brings its branch and lines; saving takes
''' the goods into stock (Cls_Tran_STI, a batch detail row a line) and closes the notification. Pick
''' list (menu 8018, Nt_PickList): the branch and the items to pick for it, saved to Tran_PickList_Head /
''' Dtl (Cls_Tran_PickList) and printed; the stock does not move.
''' </summary>
Partial Public Class FrmStockTransfer

#Region "Fields"
    ''' <summary>
    ''' The transaction type as a number, given to the screen loader and to the shared key handler.
    ''' </summary>
    Dim ScreenCode As Integer
    Dim Prop_Voucher_Code As Integer
    ''' <summary>
    ''' Book type 1 is used for the voucher code and for every sequence number this form takes or
    ''' records.
    ''' </summary>
    Dim Prop_BookTypeCode As Integer = 1
    Dim Prop_SystemDate As Date
    Dim Prop_Multiple_Company_Code As Integer
    Dim Prop_Multiple_Location_Code As Integer
    ''' <summary>
    ''' One batch object is shared by every line of a save. Its fields are overwritten per line
    ''' before each batch call, and Save_Sti reads Batch_Dtl_ROI back from it after each
    ''' Receive_Into_Batch.
    ''' </summary>
    Private Batch_Tran As New Cls_Tran_Batch
    ''' <summary>The line the item list was opened on.</summary>
    Private Lov_Row As Integer

    ''' <summary>
    ''' One form serves three transaction types. These two checks decide which fields show, which
    ''' lists open and which save runs; anything that is neither counts as a transfer out.
    ''' </summary>
    Private ReadOnly Property Is_Transfer_In As Boolean
        Get
            Return Transaction_Type = ClsTransaction.Transaction.Nt_StockTransferIn
        End Get
    End Property

    Private ReadOnly Property Is_PickList As Boolean
        Get
            Return Transaction_Type = ClsTransaction.Transaction.Nt_PickList
        End Get
    End Property
#End Region

#Region "Load"
    Private Sub FrmStockTransfer_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The screen code follows the transaction type, so each of the three menus gets its
            ' own function keys and settings.
            ScreenCode = CInt(Transaction_Type)
            Entry_Screen_Load(Me, Lblformhead, If(Is_Transfer_In, "Stock Transfer In", If(Is_PickList, "Pick List", "Stock Transfer Out")), GrpFuncKey, ScreenCode)
            Prop_Voucher_Code = Get_voucher_code(Transaction_Type, Prop_BookTypeCode)
            ' A login company of 0 is saved as company 1.
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            Prop_Multiple_Location_Code = 1
            ' The STI reference, date and amount belong only to a transfer in and stay hidden
            ' otherwise.
            For Each Ctl As Control In {TxtStiRefNo, DtpStiDt, TxtStiAmt, LblStiNo, LblStiDt, LblStiAmt}
                Ctl.Visible = Is_Transfer_In
            Next
            ' On a transfer in the STO number is typed and the branch comes from the STO, so the
            ' branch name is locked. Otherwise the STO number is only filled by the save. The STO
            ' amount is never edited.
            TxtStoNo.ReadOnly = Not Is_Transfer_In : TxtStoAmt.ReadOnly = True : TxtBranchName.ReadOnly = Is_Transfer_In
            AddHandler Bp_Item.Item_Selected, AddressOf Bp_Item_Selected
            AddHandler TxtBranchName.KeyDown, AddressOf TxtBranchName_KeyDown
            AddHandler TxtStoNo.KeyDown, AddressOf TxtStoNo_KeyDown
            Lov_Item.Sql_Query = Latest_Batch_Item_Sql
            Lov_Branch.Sql_Query = "Select Branch_Code, Branch_Name, Branch_Address_1, Branch_Phone_1 from Mast_Branch where isnull(Branch_Status, 1) = 1"
            ' The transfers delivered here and not yet received, as the outlet sync counts them ("Ready to convert to STI").
            Lov_Pur.Sql_Query = "Select cast(h.Sto_No as varchar(20)) as Sto_Number, h.Sto_Ref_No, h.Sto_Date, h.Sto_Net_Amt, isnull(b.Branch_Name, '') as Branch_Name" &
                ", h.Sto_No, h.Sto_Source_Branch_Code, isnull(b.Branch_Address_1, '') as Branch_Address_1, isnull(b.Branch_Phone_1, '') as Branch_Phone_1 from Oms_Tran_STO_Head h" &
                " inner join Notify_Transaction on Notify_Action_Taken = 0 and Notify_Outlet_Code = h.Sto_Source_Branch_Code and Notify_Tran_No = h.Sto_No and Notify_Tran_Type = 'STI'" &
                " left join Mast_Branch b on b.Branch_Code = h.Sto_Source_Branch_Code"
            ' Each entry holds a list, its captions, its column widths and its sort column.
            ' Columns with no caption and width 0 stay hidden but are still read by Lov_Picked:
            ' Lov_Pur hides Sto_No, Sto_Source_Branch_Code and the address and phone it copies to
            ' the header.
            For Each Lov As Object() In {New Object() {Lov_Item, ",Id,Name,,Stock,Selling,MRP,,", "0,0.2,0.5,0,0.1,0.1,0.1,0,0", "Item_Id"},
                                         New Object() {Lov_Branch, ",Name,Address,Phone", "0,0.4,0.4,0.2", "Branch_Name"},
                                         New Object() {Lov_Pur, "STO No,Ref No,Date,Amount,From,,,,", "0.2,0.15,0.2,0.15,0.3,0,0,0,0", "Sto_Number"}}
                With CType(Lov(0), ZendeNo.Bp_Lov)
                    .Column_Caption = Lov(1) : .Column_Width = Lov(2) : .Column_Sort = Lov(3) : .Column_Sort_Order = ""
                    ' Each list gets its own table in the shared dataset, for example
                    ' "Transfer_Lov_Item", so the three results do not overwrite one another.
                    .DataTableName = "Transfer_" & .Name
                End With
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmStockTransfer_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The lines fill the form between the header and the totals once it has its size.</summary>
    Private Sub FrmStockTransfer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' The grid is fitted between the header panel and the totals panel above the function
            ' keys. This runs on Shown, when the form's final size is known.
            Entry_Screen_Fill(Me, Pan_Fill, Pan_Top.Bottom, GrpFuncKey.Top - Pan_Bot.Height, Bp_Item, Transaction_Type, Pan_Bot, Pan_Lov)
            ' Clearing after the layout leaves a new, empty transfer with focus in the first field
            ' for its type.
            ClearAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmStockTransfer_Shown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys"
    ''' <summary>Escape closes the open list, else asks to exit; F2 saves, F3 clears, F4 exits.</summary>
    Private Sub FrmStockTransfer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Entry_Screen_KeyDown(Me, e, GrpFuncKey, ScreenCode, Pan_Lov, Pan_Lov, AddressOf UpdateData, AddressOf ClearAll)
    End Sub

    ''' <summary>A new transfer: no branch, no STO, today's date, empty lines.</summary>
    Private Sub ClearAll()
        For Each Txt As Control In {TxtBranchCode, TxtBranchName, TxtBranchAddr, TxtBranchPhone, TxtStoNo, TxtStoAmt, TxtStiNo, TxtStiRefNo, TxtStiAmt}
            Txt.Text = ""
        Next
        ' The date comes from the SQL server, not the PC, and is used as the date of the heads and
        ' the sequence numbers.
        Prop_SystemDate = GetSqlDate()
        DtpStoDt.Value = Prop_SystemDate : DtpStiDt.Value = Prop_SystemDate
        Bp_Item.Clear_Rows(-1)
        TxtTotQty.Text = "0.00" : Lbl_BillTotal.Text = "0.00"
        ' A transfer in starts at the STO number; the other types start at the branch.
        If Is_Transfer_In Then TxtStoNo.Focus() Else TxtBranchName.Focus()
    End Sub
#End Region

#Region "Lists"
    ''' <summary>Enter in the branch name (transfer out) opens the branch list on what was typed.</summary>
    Private Sub TxtBranchName_KeyDown(sender As Object, e As KeyEventArgs)
        ' The branch of a transfer in comes from its STO, so Enter here opens nothing there.
        If e.KeyCode <> Keys.Enter Or Is_Transfer_In Then Exit Sub
        ' Enter is marked handled so the key goes no further once the list opens.
        e.Handled = True
        Open_Lov(Pan_Lov, Lov_Branch, TxtBranchName.Text)
    End Sub

    ''' <summary>Enter in the STO number (transfer in) opens the list of transfers waiting to be received.</summary>
    Private Sub TxtStoNo_KeyDown(sender As Object, e As KeyEventArgs)
        ' Only a transfer in is chosen by STO number; for the other types the number is written by
        ' the save.
        If e.KeyCode <> Keys.Enter Or Not Is_Transfer_In Then Exit Sub
        e.Handled = True
        Open_Lov(Pan_Lov, Lov_Pur, TxtStoNo.Text)
    End Sub

    ''' <summary>The item list on a line of a transfer out; a transfer in takes its lines from the STO.</summary>
    Private Sub Bp_Item_Selected(sender As Object, ByVal Allow_Empty_Data As Boolean)
        ' A transfer in must carry the STO's own lines, so no item list opens on its grid.
        If Is_Transfer_In Then Exit Sub
        ' The row is remembered because Lov_Picked writes to it after the list closes, whatever
        ' cell is current then.
        Lov_Row = Bp_Item.CurrentCell.RowIndex
        ' Text already typed in the cell becomes the list's search text.
        Open_Lov(Pan_Lov, Lov_Item, If(Bp_Item.IsCurrentCellInEditMode, Bp_Item.EditingControl.Text, ""))
    End Sub

    ''' <summary>The picked branch goes to the header, the picked item (its latest batch, stock and cost) to the line, the picked STO brings its branch and lines.</summary>
    Private Sub Lov_Picked(ByVal sender As Object, ByVal e As EventArgs) Handles Lov_Item.Selected, Lov_Branch.Selected, Lov_Pur.Selected
        Try
            ' The sender is the grid inside whichever list raised Selected.
            Dim Grid As DataGridView = sender
            If Grid.CurrentRow Is Nothing Then Exit Sub
            ' Finds the list that owns the grid. All three share this handler, so the branch taken
            ' below depends on it.
            Dim Lov As ZendeNo.Bp_Lov = {Lov_Item, Lov_Branch, Lov_Pur}.First(Function(L) L.Contains(Grid))
            Dim Dr As DataRowView = Lov.Get_DataView(Grid.CurrentRow.Index)
            Lov.Visible = False : Pan_Lov.Visible = False
            If Lov Is Lov_Item Then
                ' The line takes the batch's stock, selling price and MRP, and the item's net cost
                ' as Rate. Rate is the cost Save_Sto posts.
                Fill_Line(Lov_Row, Dr, {{"Code", "Item_Code"}, {"UD_Id", "Item_Id"}, {"Name", "Item_Name"}, {"BatchSumId", "Batch_Code"}, {"Stock", "Batch_Cur_Stock"},
                                        {"Selling", "Batch_Selling"}, {"Mrp", "Batch_Mrp"}, {"Rate", "Item_Net_Cost"}, {"Item_Type", "Item_Type"}})
                ' The cursor moves to Qty, the one value left to type.
                Bp_Item.CurrentCell = Bp_Item.Item("Qty", Lov_Row)
                Bp_Item.Focus()
                Exit Sub
            End If
            ' A picked STO gives its sending branch; a picked branch gives its own code. Both fill
            ' the same header.
            TxtBranchCode.Text = Dr(If(Lov Is Lov_Pur, "Sto_Source_Branch_Code", "Branch_Code")) & ""
            TxtBranchName.Text = Dr("Branch_Name") & "" : TxtBranchAddr.Text = Dr("Branch_Address_1") & "" : TxtBranchPhone.Text = Dr("Branch_Phone_1") & ""
            If Lov Is Lov_Pur Then
                ' The internal Sto_No goes to the STO number field. Save_Sti uses it as the line
                ' reference and to close the notification.
                TxtStoNo.Text = Dr("Sto_No") & "" : DtpStoDt.Value = CDate(Dr("Sto_Date")) : TxtStoAmt.Text = Format(Val(Dr("Sto_Net_Amt") & ""), "#0.00")
                ' The previous STO's lines are dropped first, so picking another STO reloads them.
                Con.Remove_DataTable("Transfer_Sto_Lines", False)
                ' Lines are matched on both the source branch and the STO number, as the list
                ' query pairs them. When a line's batch has no row in Mast_Item_Batch, the selling
                ' price and MRP fall back to the item master.
                Con.Fill_DataSet_Params("Select d.Sto_Sno, d.Sto_Item_Code, Item_Id, Item_Name, d.Sto_Qty, d.Sto_Cost, isnull(Batch_Selling, Item_Selling) as Batch_Selling" &
                    ", isnull(Batch_Mrp, Item_Mrp) as Batch_Mrp, Item_Type from Oms_Tran_STO_Dtl d inner join Mast_Item on Item_Code = d.Sto_Item_Code" &
                    " left join Mast_Item_Batch on Batch_Code = d.Sto_Batch_Code where d.Sto_Source_Branch_Code = @P0 and d.Sto_No = @P1 order by d.Sto_Sno",
                    "Transfer_Sto_Lines", Dr("Sto_Source_Branch_Code"), Dr("Sto_No"))
                ' Existing lines are wiped so that only the STO's lines remain.
                Bp_Item.Clear_Rows(-1)
                Dim Row As Integer = 0
                For Each Line As DataRowView In Con_DataSet.Tables("Transfer_Sto_Lines").DefaultView
                    ' RefNo keeps the STO line's serial, which Save_Sti stores as the link back.
                    ' Rate is the STO cost, so stock enters here at the sender's value.
                    Fill_Line(Row, Line, {{"RefNo", "Sto_Sno"}, {"Code", "Sto_Item_Code"}, {"UD_Id", "Item_Id"}, {"Name", "Item_Name"}, {"Qty", "Sto_Qty"}, {"Rate", "Sto_Cost"},
                                          {"Selling", "Batch_Selling"}, {"Mrp", "Batch_Mrp"}, {"Item_Type", "Item_Type"}})
                    Row += 1
                Next
            End If
            Bp_Item.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Picked", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Line Row takes the values of Dr's columns (pairs of grid column and list column) and its serial number.</summary>
    Private Sub Fill_Line(ByVal Row As Integer, ByVal Dr As DataRowView, ByVal Cols(,) As String)
        For Col As Integer = 0 To Cols.GetUpperBound(0)
            ' Cols holds one pair per row: the grid column first, then the source column.
            ' GetUpperBound(0) is the number of pairs minus one.
            Bp_Item.Item(Cols(Col, 0), Row).Value = Dr(Cols(Col, 1))
        Next
        Bp_Item.Item("Sno", Row).Value = Row + 1
    End Sub
#End Region

#Region "Save"
    ''' <summary>The lines with an item.</summary>
    Private Function Lines() As List(Of Integer)
        ' Only rows with a non-zero item code count. The indices keep their grid positions, so
        ' rows 0 and 2 filled are saved as serials 1 and 3.
        Return Enumerable.Range(0, Bp_Item.RowCount).Where(Function(R) Val(Bp_Item.Item("Code", R).Value & "") <> 0).ToList
    End Function

    Private Function Validate_Transfer() As Boolean
        ' Commits any cell still being edited, so the value just typed is the one checked and
        ' saved.
        GridCheckandEndEdit(Bp_Item)
        ' A branch code of 0 on a transfer in means no STO was picked, hence the STO message.
        If Val(TxtBranchCode.Text) = 0 Then
            ShowMsg(Me.Name, "Empty Branch", If(Is_Transfer_In, "STO number cannot be empty", "Branch cannot be empty"), MsgBoxStyle.Critical)
            Return False
        End If
        If Lines.Count = 0 Then
            ShowMsg(Me.Name, "Empty Item", "Item cannot be empty", MsgBoxStyle.Critical)
            Return False
        End If
        For Each R As Integer In Lines()
            ' Every line needs a quantity above 0. The first failing line gets the cursor, and
            ' nothing is saved.
            If Val(Bp_Item.Item("Qty", R).Value & "") <= 0 Then
                ShowMsg(Me.Name, "Empty Quantity", "Item quantity cannot be empty", MsgBoxStyle.Critical)
                Bp_Item.CurrentCell = Bp_Item.Item("Qty", R)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>Saves the transfer in one transaction, then shows its number (and prints a transfer out's note when Print is ticked).</summary>
    Private Function UpdateData() As Boolean
        ' Validation runs before the connection opens, so a refusal touches nothing in the
        ' database.
        If Not Validate_Transfer() Then Return False
        ' No is the internal key of the head; Ref_No is the number shown to the user and kept in
        ' the sequence settings.
        Dim No As Long, Ref_No As Long
        Try
            Con.Open()
            ' The save for the type and the sequence update share this one transaction. A failure
            ' anywhere rolls back the stock, the lines, the head and the notification together.
            Con.BeginTransaction()
            If Is_Transfer_In Then Save_Sti(No, Ref_No) Else If Is_PickList Then Save_PickList(No, Ref_No) Else Save_Sto(No, Ref_No)
            ' The Ref_No just used is recorded. A result of 0 throws, and the whole transfer is
            ' undone.
            If SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Ref_No, Prop_SystemDate, Till_Name, "") = 0 Then Throw New Exception("No Master settings for this Transaction")
            Con.CommitTransaction()
            Con.Close()
        Catch ex As Exception
            ' Rollback also undoes the batch stock changes made line by line.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
        ' Messages and printing come only after the commit. A transfer in never prints; the other
        ' two print by internal number only when Print is ticked.
        If Is_Transfer_In Then
            Show_RefNo("Please note the STI no : " & Ref_No, "")
        ElseIf Is_PickList Then
            If ChkPrint.Checked Then PrintPickList(No, False, PickList_Print_Ini.Preview_Before_Print, PickList_Print_Ini.Dos_Mode)
            Show_RefNo("Please note the Pick list no : " & Ref_No, "")
        Else
            If ChkPrint.Checked Then PrintSto(No, False, Sto_Print_Ini.Preview_Before_Print, Sto_Print_Ini.Dos_Mode)
            Show_RefNo("Please note the STO no : " & Ref_No, "")
        End If
        Return True
    End Function

    ''' <summary>
    ''' The transfer out: each line leaves its batch (summary and latest detail row), Tran_STO_Head and
    ''' Tran_Sto_Dtl at cost, and a notification for the branch that waits for the upload (8015).
    ''' </summary>
    Private Sub Save_Sto(ByRef No As Long, ByRef Ref_No As Long)
        ' The next head number is the highest plus one: a highest of 41 gives 42, and an empty
        ' table gives 1.
        No = Val(Con.GetValue("Select isnull(max(Sto_No), 0) + 1 from Tran_STO_Head") & "")
        Ref_No = GetSeqNo(Con, "Tran_STO_Head", "Sto_Book_Type", "Sto_Comp", "", "", "Sto_Ref_No", "Sto_Date", Prop_Voucher_Code,
                          Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
        ' A sequence number of 0 means the voucher has no master settings, and the save is
        ' abandoned.
        If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
        Dim Msg As String, Net_Amt As Double = 0
        For Each R As Integer In Lines()
            Dim Qty As Double = Val(Bp_Item.Item("Qty", R).Value & ""), Rate As Double = Val(Bp_Item.Item("Rate", R).Value & ""), Batch As Long = Val(Bp_Item.Item("BatchSumId", R).Value & "")
            ' The rate fills both cost and taxable cost, and Qty × Rate fills both basic and net,
            ' with no VAT. For example, 3 at 12.50 gives 37.50.
            Con.Execute_Params("Insert into Tran_Sto_Dtl (Sto_No, Sto_Sno, Sto_Item_Code, Sto_Qty, Sto_Cost, Sto_Taxable_Cost, Sto_Basic_Amt, Sto_Vat_Perc, Sto_Vat_Amt" &
                ", Sto_Net_Amt, Sto_Batch_Code, Sto_Comp, Sto_Loca, Ts) values (@P0, @P1, @P2, @P3, @P4, @P4, @P5, 0, 0, @P5, @P6, @P7, @P8, getdate())",
                No, R + 1, Val(Bp_Item.Item("Code", R).Value & ""), Qty, Rate, Qty * Rate, Batch, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
            ' The batch summary is lowered first (direction -1); the latest detail row follows
            ' only if that returned no message. Any message aborts the whole transfer.
            Msg = UpdateEdit_Batch_Sum(Batch_Tran, Batch, Qty, -1)
            If Msg = "" Then
                Batch_Tran.Batch_Dtl_Batch_Code = Batch : Batch_Tran.Batch_Dtl_Recd_Qty = Qty : Batch_Tran.Batch_Dtl_StockPlusMinus = -1
                Msg = Batch_Tran.Update_Batch_Detail_Process(Con)
            End If
            If Msg <> "" Then Throw New Exception(Msg)
            ' The head's total is the sum of the line amounts at cost.
            Net_Amt += Qty * Rate
        Next
        ' The head is written after the lines because it needs their total. VAT is 0, so basic and
        ' net are the same amount.
        Con.Execute_Params("Insert into Tran_STO_Head (Sto_No, Sto_Ref_No, Sto_Book_Type, Sto_Date, Sto_Branch_Code, Sto_Basic_Amt, Sto_Vat_Amt, Sto_Net_Amt, Sto_Status" &
            ", Sto_Comp, Sto_Loca, User_Id, Ctr_Code, Ts) values (@P0, @P1, @P2, @P3, @P4, @P5, 0, @P5, 1, @P6, @P7, @P8, @P9, getdate())",
            No, Ref_No, Prop_BookTypeCode, Prop_SystemDate.Date, Val(TxtBranchCode.Text), Net_Amt, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, Login_Id, Till_Name)
        ' The notification is keyed by the receiving branch and the internal STO number.
        Msg = ModTransaction.Insert_Notify_Transaction(New Cls_Notify_Transaction, Val(TxtBranchCode.Text), No, "STO", "Open", 99)
        If Msg <> "" Then Throw New Exception(Msg)
        ' The number and total are shown on the form once the save has written them.
        TxtStoNo.Text = No : TxtStoAmt.Text = Format(Net_Amt, "#0.00")
    End Sub

    ''' <summary>The pick list: its head and a line an item with its batch and MRP.</summary>
    Private Sub Save_PickList(ByRef No As Long, ByRef Ref_No As Long)
        Dim Pick As New Cls_Tran_PickList, Msg As String
        ' The internal number comes from the "Picklist" counter and is written back by Set_RefNum
        ' only after every insert has succeeded.
        No = Get_RefNum("Picklist", True)
        Ref_No = GetSeqNo(Con, "Tran_PickList_Head", "", "", "", "", "PL_Ref_No", "PL_Date", Prop_Voucher_Code,
                          Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
        If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
        For Each R As Integer In Lines()
            ' One pick-list object is reused; its detail fields are overwritten for each line
            ' before the insert.
            Pick.PickList_Dtl_No = No : Pick.PickList_Dtl_Sno = R + 1 : Pick.PickList_Dtl_Item_Code = Val(Bp_Item.Item("Code", R).Value & "")
            Pick.PickList_Dtl_Qty = Val(Bp_Item.Item("Qty", R).Value & "") : Pick.PickList_Dtl_Mrp = Val(Bp_Item.Item("Mrp", R).Value & "")
            ' The batch is only recorded; no batch call is made, so the stock is unchanged.
            Pick.PickList_Dtl_Batch_Code = Val(Bp_Item.Item("BatchSumId", R).Value & "")
            Msg = Pick.Insert_PickList_Detail(Con)
            If Msg <> "" Then Throw New Exception(Msg)
        Next
        Pick.PickList_Head_No = No : Pick.PickList_Head_RefNo = Ref_No : Pick.PickList_Head_Date = Prop_SystemDate.Date : Pick.PickList_Head_Branch_Code = Val(TxtBranchCode.Text)
        ' A pick list is saved with STO number 0.
        Pick.PickList_Head_Sto_No = 0 : Pick.PickList_Head_User_ID = Login_Id : Pick.PickList_Head_Ctr_Code = Till_Name
        Msg = Pick.Insert_PickList_Header(Con)
        If Msg <> "" Then Throw New Exception(Msg)
        Set_RefNum("Picklist", No)
    End Sub

    ''' <summary>
    ''' The transfer in: each line enters stock at the STO's cost (a batch detail row, Tran_Sti_Dtl linked
    ''' to its STO line, the branch's item prices), under one Tran_Sti_Head; the STO's notification is closed.
    ''' </summary>
    Private Sub Save_Sti(ByRef No As Long, ByRef Ref_No As Long)
        Dim Sti As New Cls_Tran_STI, Msg As String, Net_Amt As Double = 0
        ' Updating the counter row to its own value inside the open transaction locks it until
        ' commit. Another save cannot then read the same batch numbers before this one writes its
        ' value back.
        Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Batch Dtl'")
        ' The counter is read once, raised per line and written at the end. From 500, three lines
        ' take 501, 502 and 503, and 503 is stored.
        Dim Batch_Seq_No As Long = Val(Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Batch Dtl'") & "")
        No = Val(Con.GetValue("Select isnull(max(Sti_No), 0) + 1 from Tran_Sti_Head") & "")
        Ref_No = GetSeqNo(Con, "Tran_Sti_Head", "Sti_Book_Type", "Sti_Comp", "", "", "Sti_Ref_No", "Sti_Date", Prop_Voucher_Code,
                          Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
        If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
        ' The head number and branch are set on Sti before the loop, so they are present while
        ' each line is written.
        Sti.Sti_Head_No = No : Sti.Sti_Head_Branch_Code = Val(TxtBranchCode.Text)
        For Each R As Integer In Lines()
            Dim Qty As Double = Val(Bp_Item.Item("Qty", R).Value & ""), Rate As Double = Val(Bp_Item.Item("Rate", R).Value & "")
            Dim Selling As Double = Val(Bp_Item.Item("Selling", R).Value & ""), Item_Code As Long = Val(Bp_Item.Item("Code", R).Value & "")
            ' Raised before use, so each line gets a new batch detail id one above the last.
            Batch_Seq_No += 1
            ' Each line enters stock at the STO cost with its item type, MRP and selling price,
            ' under this STI's numbers and line serial.
            Msg = Receive_Into_Batch(Batch_Tran, Batch_Seq_No, Item_Code, Val(Bp_Item.Item("Item_Type", R).Value & ""), Val(Bp_Item.Item("Mrp", R).Value & ""), Selling,
                                     Qty, Rate, Prop_Voucher_Code, Prop_SystemDate, No, Ref_No, R + 1, Prop_BookTypeCode, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
            If Msg <> "" Then Throw New Exception(Msg)
            With Sti
                ' The batch detail id ties the line to its stock row. Ref_No and Ref_Sno point
                ' back to the STO and its line.
                .Sti_Dtl_Tran_Id = Batch_Seq_No : .Sti_Dtl_No = No : .Sti_Dtl_Sno = R + 1 : .Sti_Dtl_Ref_No = Val(TxtStoNo.Text) : .Sti_Dtl_Ref_Sno = Val(Bp_Item.Item("RefNo", R).Value & "")
                .Sti_Dtl_Item_Code = Item_Code : .Sti_Dtl_Qty = Qty : .Sti_Dtl_Cost = Rate : .Sti_Dtl_Taxable_Cost = Rate : .Sti_Dtl_Prev_Tran_Id = 0
                ' The ROI comes from Batch_Tran as Receive_Into_Batch left it for this line.
                .Sti_Dtl_Selling = Selling : .Sti_Dtl_Mrp = Val(Bp_Item.Item("Mrp", R).Value & "") : .Sti_Dtl_ROI = Batch_Tran.Batch_Dtl_ROI
                ' No VAT, so basic and net are both Qty × Rate.
                .Sti_Dtl_Vat_Perc = 0 : .Sti_Dtl_Vat_Amt = 0 : .Sti_Dtl_BasicAmt = Qty * Rate : .Sti_Dtl_Net_Amt = Qty * Rate
                .Sti_Dtl_Comp_Code = Prop_Multiple_Company_Code : .Sti_Dtl_Loca_Code = Prop_Multiple_Location_Code
                Msg = .Insert_STI_Detail(Con)
                ' The branch's item details are updated only after the line insert succeeds.
                If Msg = "" Then Msg = .Find_Branch_Item_Dtl(Con)
                If Msg <> "" Then Throw New Exception(Msg)
            End With
            Net_Amt += Qty * Rate
        Next
        With Sti
            .Sti_Head_RefNo = Ref_No : .Sti_Head_BookType = Prop_BookTypeCode : .Sti_Head_Date = Prop_SystemDate.Date
            ' The STO date, number and amount are taken from the header that Lov_Picked filled.
            .Sti_Head_Sto_Dt = DtpStoDt.Value.Date : .Sti_Head_Sto_no = TxtStoNo.Text : .Sti_Head_Sto_Amt = Val(TxtStoAmt.Text)
            .Sti_Head_Net_Amt = Net_Amt : .Sti_Head_Basic_Amt = Net_Amt : .Sti_Head_Vat_Amt = 0
            .Sti_Head_Comp_Code = Prop_Multiple_Company_Code : .Sti_Head_Loca_Code = Prop_Multiple_Location_Code : .Sti_Head_User_ID = Login_Id : .Sti_Head_Ctr_Code = Till_Name
            Msg = .Insert_STI_Header(Con)
            If Msg = "" Then Msg = .Find_Branch_Item_Head(Con)
            If Msg <> "" Then Throw New Exception(Msg)
        End With
        ' Closing the notification removes the STO from the transfer-in list, which shows only
        ' rows with Notify_Action_Taken = 0.
        Con.Execute_Params("Update Notify_Transaction set Notify_Action_Taken = 1, Notify_Status = 'Closed' where Notify_Tran_Type = 'STI' and Notify_Outlet_Code = @P0 and Notify_Tran_No = @P1",
                           Val(TxtBranchCode.Text), Val(TxtStoNo.Text))
        ' The last batch detail id used is stored, so the next receipt continues from it.
        Con.Execute_Params("Update Ref_Number set ref_number = @P0 where Ref_Type = 'Batch Dtl'", Batch_Seq_No)
        TxtStiNo.Text = No : TxtStiRefNo.Text = Ref_No : TxtStiAmt.Text = Format(Net_Amt, "#0.00")
    End Sub
#End Region

End Class
