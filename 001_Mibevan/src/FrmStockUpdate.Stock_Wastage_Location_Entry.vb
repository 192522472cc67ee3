''' <summary>
''' Stock update entry (menu 4002, Nt_StockUpdate): each line is an item's latest batch with its
''' current stock, and the physical stock counted is typed into Qty. Saving posts the difference to
''' the batch at once (a real-time update: Tran_StkUpdt_Head / Dtl, Cls_Tran_StockUpdt).
''' Wastage entry (menu 4006, Nt_Wastage_entry): the quantity typed is written off the batch.
''' Location transfer (menu 4011, Nt_StockTransferLocation): the quantity typed moves to the target location.
''' </summary>
Partial Public Class FrmStockUpdate

#Region "Load"
    Private Sub FrmStockUpdate_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The screen code follows the transaction type, as the other entry screens do.
            ScreenCode = CInt(Prop_Tran_Type)
            ' Any type other than wastage or location transfer gets the stock update caption and
            ' the stock update save.
            Entry_Screen_Load(Me, Lblformhead, If(Prop_Tran_Type = ClsTransaction.Transaction.Nt_Wastage_entry, "Wastage Entry",
                              If(Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockTransferLocation, "Location Transfer", "Stock Update")), GrpFuncKey, ScreenCode)
            ' Book type 1 is used for the voucher code and for all three saves' sequence numbers.
            Prop_BookTypeCode = 1
            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
            ' A login company of 0 is saved as company 1.
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            Prop_Multiple_Location_Code = 1
            AddHandler Bp_Item.Item_Selected, AddressOf Bp_Item_Selected
            Latest_Batch_Lov(Lov_Item, "", "StockUpdate_Lov_Item")
            ' Only a location transfer needs source and target locations, so the combos are filled
            ' and shown for that type alone.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockTransferLocation Then Show_Locations()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmStockUpdate_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmStockUpdate_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' The grid is fitted between the header and the bottom panel once the form has its
            ' final size.
            Entry_Screen_Fill(Me, Pan_Fill, Pan_Top.Bottom, GrpFuncKey.Top - Pan_Bot.Height, Bp_Item, Prop_Tran_Type, Pan_Bot, Pan_Lov)
            ClearAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmStockUpdate_Shown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys"
    Private Sub FrmStockUpdate_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Entry_Screen_KeyDown(Me, e, GrpFuncKey, ScreenCode, Pan_Lov, Lov_Item, AddressOf UpdateData, AddressOf ClearAll)
    End Sub

    Private Sub ClearAll()
        ActionType = ""
        Bp_Item.Clear_Rows(-1)
        ' The date comes from the SQL server and is used for every head and sequence number.
        Prop_SystemDate = GetSqlDate()
        Bp_Item.Focus()
    End Sub
#End Region

#Region "Item list"
    Private Lov_Row As Integer

    Private Sub Bp_Item_Selected(sender As Object, ByVal Allow_Empty_Data As Boolean)
        ' The row is remembered because Lov_Item_Picked fills it after the list closes.
        Lov_Row = Bp_Item.CurrentCell.RowIndex
        Open_Lov(Pan_Lov, Lov_Item, If(Bp_Item.IsCurrentCellInEditMode, Bp_Item.EditingControl.Text, ""))
    End Sub

    ''' <summary>The picked item goes to the line with its latest batch and that batch's stock; the count is typed into Qty.</summary>
    Private Sub Lov_Item_Picked(ByVal sender As Object, ByVal e As EventArgs) Handles Lov_Item.Selected
        Try
            Dim Grid As DataGridView = sender
            If Grid.CurrentRow Is Nothing Then Exit Sub
            Dim Dr As DataRowView = Lov_Item.Get_DataView(Grid.CurrentRow.Index)
            ' Stock is the batch's current stock when picked, which the stock update subtracts
            ' from the count. Rate is the item's net cost, used for the wastage and transfer
            ' amounts.
            Dim Cols(,) As String = {{"Code", "Item_Code"}, {"UD_Id", "Item_Id"}, {"Name", "Item_Name"}, {"BatchSumId", "Batch_Code"}, {"Stock", "Batch_Cur_Stock"},
                                     {"Selling", "Batch_Selling"}, {"Mrp", "Batch_Mrp"}, {"Rate", "Item_Net_Cost"}}
            For Col As Integer = 0 To Cols.GetUpperBound(0)
                Bp_Item.Item(Cols(Col, 0), Lov_Row).Value = Dr(Cols(Col, 1))
            Next
            Bp_Item.Item("Sno", Lov_Row).Value = Lov_Row + 1
            Lov_Item.Visible = False : Pan_Lov.Visible = False
            ' The cursor moves to Qty, where the count or quantity is typed.
            Bp_Item.CurrentCell = Bp_Item.Item("Qty", Lov_Row)
            Bp_Item.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Item_Picked", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' Posts the counted stock: a head, and for each line its physical, current and adjusted stock,
    ''' the adjustment going to the line's batch, in one transaction.
    ''' </summary>
    Private Function UpdateData() As Boolean
        ' Commits any cell still in edit, so the last typed value is read.
        GridCheckandEndEdit(Bp_Item)
        ' Only rows with a non-zero item code are saved, each with serial row + 1.
        Dim Lines As List(Of Integer) = Enumerable.Range(0, Bp_Item.RowCount).Where(Function(R) Val(Bp_Item.Item("Code", R).Value & "") <> 0).ToList
        If Lines.Count = 0 Then
            ShowMsg(Me.Name, "Empty Item", "Item cannot be empty", MsgBoxStyle.Critical)
            Return False
        End If
        ' Wastage and location transfer have their own saves. Only the stock update continues
        ' here, and it puts no limit on the count: 0 is a valid physical stock.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Wastage_entry Then Return UpdateData_Wastage(Lines)
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockTransferLocation Then Return UpdateData_Location(Lines)
        Dim Updt As New Cls_Tran_StockUpdt, Batch_Tran As New Cls_Tran_Batch, Msg As String = "", No As Long, Ref_No As Long
        Try
            Con.Open()
            Con.BeginTransaction()
            ' The internal number is taken inside the transaction and written back by Set_RefNum
            ' once every line has succeeded.
            No = Get_RefNum("Stkupdt Transaction", True)
            Ref_No = GetSeqNo(Con, "Tran_StkUpdt_Head", "StkUpdt_Book_Type", "StkUpdt_Comp", "", "", "StkUpdt_Ref_No", "StkUpdt_Date", Prop_Voucher_Code,
                              Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
            ' A sequence number of 0 means the voucher has no master settings; the catch then
            ' rolls back.
            If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
            With Updt
                .StkUpdt_Head_No = No : .StkUpdt_Head_RefNo = Ref_No : .StkUpdt_Head_JobId = 0 : .StkUpdt_Head_BookType = Prop_BookTypeCode
                .StkUpdt_Head_Date = Prop_SystemDate.Date : .StkUpdt_Head_Comp_Code = Prop_Multiple_Company_Code : .StkUpdt_Head_Loca_Code = Prop_Multiple_Location_Code
                .StkUpdt_Head_RealTimeUpdate = 1 : .StkUpdt_Head_User_ID = Login_Id : .StkUpdt_Head_Ctr_Code = Till_Name
                ' The head goes in before the lines. Any later failure still removes it through
                ' the rollback.
                Msg = .Insert_StockUpdate_Header(Con)
                If Msg <> "" Then Throw New Exception(Msg)
                For Each R As Integer In Lines
                    Dim Phy As Double = Val(Bp_Item.Item("Qty", R).Value & ""), Cur As Double = Val(Bp_Item.Item("Stock", R).Value & "")
                    .StkUpdt_Dtl_Tran_Id = 0 : .StkUpdt_Dtl_Tran_Sum_Id = Val(Bp_Item.Item("BatchSumId", R).Value & "") : .StkUpdt_Dtl_No = No
                    .StkUpdt_Dtl_Sno = R + 1 : .StkUpdt_Dtl_Item_Code = Val(Bp_Item.Item("Code", R).Value & "")
                    ' The adjustment is the count minus the current stock: a count of 7 against 10
                    ' gives -3.
                    .StkUpdt_Dtl_Phy_Stock = Phy : .StkUpdt_Dtl_Cur_Stock = Cur : .StkUpdt_Dtl_Adj_Stock = Phy - Cur
                    .StkUpdt_Dtl_Comp_Code = Prop_Multiple_Company_Code : .StkUpdt_Dtl_Loca_Code = Prop_Multiple_Location_Code
                    Msg = .Insert_StockUpdate_Detail(Con)
                    ' The signed difference goes to the batch summary with direction 1, so -3
                    ' lowers the batch by 3 and +2 raises it by 2.
                    If Msg = "" Then Msg = UpdateEdit_Batch_Sum(Batch_Tran, .StkUpdt_Dtl_Tran_Sum_Id, Phy - Cur, 1)
                    ' In a single-line If both statements depend on the condition. A failing line
                    ' gets the cursor, and the throw undoes every earlier line.
                    If Msg <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", R) : Throw New Exception(Msg)
                Next
            End With
            Set_RefNum("Stkupdt Transaction", No)
            ' The Ref_No used is recorded; a result of 0 undoes the whole update.
            If SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Ref_No, Prop_SystemDate, Till_Name, "") = 0 Then Throw New Exception("No Master settings for this Transaction")
            Con.CommitTransaction()
            Con.Close()
            ' The number is shown only after the commit.
            Show_RefNo("Please note the Stock update no : " & Ref_No, "")
            Return True
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the wasted quantity of each line off its batch at the item's cost (Rate): a head and a
    ''' line each (Tran_Wastage_Head / Dtl, Cls_Tran_Wastage), the value lost as a negative net amount
    ''' as the wastage report (4009) reads it, in one transaction.
    ''' </summary>
    Private Function UpdateData_Wastage(ByVal Lines As List(Of Integer)) As Boolean
        Dim Wast As New Cls_Tran_Wastage, Batch_Tran As New Cls_Tran_Batch, Msg As String = "", No As Long, Ref_No As Long
        Try
            Con.Open()
            Con.BeginTransaction()
            ' The internal number comes from the "Wastage Transaction" counter and is stored back
            ' after all lines.
            No = Get_RefNum("Wastage Transaction", True)
            Ref_No = GetSeqNo(Con, "Tran_Wastage_Head", "Wast_Book_Type", "Wast_Comp", "", "", "Wast_Ref_No", "Wast_Date", Prop_Voucher_Code,
                              Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
            If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
            With Wast
                .Wastage_Head_No = No : .Wastage_Head_RefNo = Ref_No : .Wastage_Head_BookType = Prop_BookTypeCode : .Wastage_Head_Date = Prop_SystemDate.Date
                .Wastage_Head_Remarks = "" : .Wastage_Head_Comp_Code = Prop_Multiple_Company_Code : .Wastage_Head_Loca_Code = Prop_Multiple_Location_Code
                .Wastage_Head_User_ID = Login_Id : .Wastage_Head_Ctr_Code = Till_Name
                Msg = .Insert_Wastage_Header(Con)
                If Msg <> "" Then Throw New Exception(Msg)
                For Each R As Integer In Lines
                    Dim Qty As Double = Val(Bp_Item.Item("Qty", R).Value & "")
                    .Wastage_Dtl_Tran_Sum_Id = Val(Bp_Item.Item("BatchSumId", R).Value & "") : .Wastage_Dtl_No = No : .Wastage_Dtl_Sno = R + 1
                    .Wastage_Dtl_Item_Code = Val(Bp_Item.Item("Code", R).Value & "") : .Wastage_Dtl_Qty = Qty : .Wastage_Dtl_Remarks = ""
                    ' The value lost is negative: 2 at a rate of 15 gives -30, and the net amount
                    ' equals it.
                    .Wastage_Dtl_Taxable_Amt = -Qty * Val(Bp_Item.Item("Rate", R).Value & "") : .Wastage_Dtl_Net_Amt = .Wastage_Dtl_Taxable_Amt
                    .Wastage_Dtl_Comp_Code = Prop_Multiple_Company_Code : .Wastage_Dtl_Loca_Code = Prop_Multiple_Location_Code
                    Msg = .Insert_Wastage_Detail(Con)
                    ' The batch is lowered by the wasted quantity (direction -1), only after the
                    ' line insert succeeds.
                    If Msg = "" Then Msg = UpdateEdit_Batch_Sum(Batch_Tran, .Wastage_Dtl_Tran_Sum_Id, Qty, -1)
                    ' The failing line gets the cursor before the throw, and the rollback undoes
                    ' the whole entry.
                    If Msg <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", R) : Throw New Exception(Msg)
                Next
            End With
            Set_RefNum("Wastage Transaction", No)
            ' A result of 0 from recording the sequence number undoes the entry.
            If SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Ref_No, Prop_SystemDate, Till_Name, "") = 0 Then Throw New Exception("No Master settings for this Transaction")
            Con.CommitTransaction()
            Con.Close()
            Show_RefNo("Please note the Wastage entry no : " & Ref_No, "")
            Return True
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Wastage", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>The location transfer's source and target locations (Mast_Location), shown above the grid.</summary>
    Private Sub Show_Locations()
        ' The old table is dropped so the combos are refilled from the current locations.
        Con.Remove_DataTable("StockUpdate_Location", False)
        ' Locations with a null status count as active. They are listed by code.
        Con.Fill_DataSet("Select Loca_Code, Loca_Name from Mast_Location where isnull(Loca_Status, 1) = 1 order by Loca_Code", "StockUpdate_Location", False)
        For Each Cmb As ComboBox In {CmbFromLoca, CmbToLoca}
            Cmb.Items.Clear()
            For Each Dr As DataRow In Con_DataSet.Tables("StockUpdate_Location").Rows
                ' Each entry shows the location name and carries its code, which
                ' UpdateData_Location reads as ItemData_Id.
                Cmb.Items.Add(New ItemData(Dr("Loca_Name") & "", Dr("Loca_Code") & ""))
            Next
            ' Both combos start on the first location, so source and target are equal until one is
            ' changed, and the save refuses that.
            If Cmb.Items.Count > 0 Then Cmb.SelectedIndex = 0
        Next
        For Each Ctl As Control In {CmbFromLoca, CmbToLoca, LblFromLoca, LblToLoca}
            Ctl.Visible = True
        Next
    End Sub

    ''' <summary>
    ''' Moves the quantity of each line from its batch to the item's batch of the same prices at the
    ''' target location (found, or made, by Find_Batch_Summary_Code): a head and a line each
    ''' (Tran_Location_Transfer_Head / Dtl, Cls_Tran_LocationTransfer), in one transaction.
    ''' </summary>
    Private Function UpdateData_Location(ByVal Lines As List(Of Integer)) As Boolean
        Dim Loca As New Cls_Tran_LocationTransfer, Batch_Tran As New Cls_Tran_Batch, Msg As String = "", No As Long, Ref_No As Long
        ' With no selection the null-conditional gives Nothing, which becomes "" and then 0. Two
        ' empty combos therefore read as the same location.
        Dim From_Loca As Integer = Val(CmbFromLoca.SelectedItem?.ItemData_Id & ""), To_Loca As Integer = Val(CmbToLoca.SelectedItem?.ItemData_Id & "")
        ' Checked before the transaction opens, so a refusal touches nothing.
        If From_Loca = To_Loca Then
            ShowMsg(Me.Name, "Location", "Source and target location cannot be the same", MsgBoxStyle.Critical)
            Return False
        End If
        Try
            Con.Open()
            Con.BeginTransaction()
            No = Get_RefNum("Location Transfer", True)
            Ref_No = GetSeqNo(Con, "Tran_Location_Transfer_Head", "", "Loca_Comp", "", "", "Loca_Ref_No", "Loca_Date", Prop_Voucher_Code,
                              Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
            If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
            With Loca
                .Location_Transfer_Head_No = No : .Location_Transfer_Head_RefNo = Ref_No : .Location_Transfer_Head_Date = Prop_SystemDate.Date
                .Location_Transfer_Head_Comp_Code = Prop_Multiple_Company_Code : .Location_Transfer_Head_Source_Loca_Code = From_Loca
                .Location_Transfer_Head_Target_Loca_Code = To_Loca : .Location_Transfer_Head_User_ID = Login_Id : .Location_Transfer_Head_Ctr_Code = Till_Name
                Msg = .Insert_Location_Transfer_Header(Con)
                If Msg <> "" Then Throw New Exception(Msg)
                For Each R As Integer In Lines
                    Dim Qty As Double = Val(Bp_Item.Item("Qty", R).Value & ""), Sum_Id As Long = Val(Bp_Item.Item("BatchSumId", R).Value & "")
                    ' Each line must move more than 0 and no more than the stock shown when it was
                    ' picked: 6 from a stock of 5 is refused. The throw also undoes earlier lines.
                    If Qty <= 0 Or Qty > Val(Bp_Item.Item("Stock", R).Value & "") Then
                        Bp_Item.CurrentCell = Bp_Item.Item("Qty", R)
                        Throw New Exception("Quantity of " & Bp_Item.Item("Name", R).Value & " must be more than 0 and within its stock")
                    End If
                    ' The source batch is lowered before the target batch is found.
                    Msg = UpdateEdit_Batch_Sum(Batch_Tran, Sum_Id, Qty, -1)
                    If Msg <> "" Then Throw New Exception(Msg)
                    ' The batch head describes the target: the same item, MRP and selling price at
                    ' the target location, with the moved quantity as stock going up.
                    With Batch_Tran
                        .Batch_Head_Item_Code = Val(Bp_Item.Item("Code", R).Value & "") : .Batch_Head_Mrp = Val(Bp_Item.Item("Mrp", R).Value & "")
                        .Batch_Head_Selling = Val(Bp_Item.Item("Selling", R).Value & "") : .Batch_Head_Variant_Code = 0 : .Batch_Head_Batch_No = ""
                        .Batch_Head_Exp_Dt = DatePharse("01/01/1900", True) : .Batch_Head_Pkd_Dt = Prop_SystemDate.Date : .Batch_Head_Cur_Stock = Qty
                        .Batch_Head_Cust_Off = "" : .Batch_Head_Stock_Class = 1 : .Batch_Head_Book_type = Prop_BookTypeCode : .Batch_Head_StockPlusMinus = 1
                        .Batch_Head_Comp_Code = Prop_Multiple_Company_Code : .Batch_Head_Loca_Code = To_Loca
                        ' Find_Batch_Summary_Code finds or makes that target batch, and its code
                        ' is read back from Batch_Head_Code.
                        Msg = .Find_Batch_Summary_Code(Con)
                    End With
                    If Msg <> "" Then Throw New Exception(Msg)
                    .Location_Transfer_Dtl_No = No : .Location_Transfer_Dtl_Sno = R + 1 : .Location_Transfer_Dtl_Item_Code = Val(Bp_Item.Item("Code", R).Value & "")
                    ' Both batch ids are kept, so the line records where the quantity left and
                    ' where it arrived.
                    .Location_Transfer_Dtl_Source_Tran_Sum_Id = Sum_Id : .Location_Transfer_Dtl_Target_Tran_Sum_Id = Batch_Tran.Batch_Head_Code : .Location_Transfer_Dtl_Qty = Qty
                    ' The transfer is valued positive at cost: 4 at 10 gives 40.
                    .Location_Transfer_Dtl_Taxable_Amt = Qty * Val(Bp_Item.Item("Rate", R).Value & "") : .Location_Transfer_Dtl_Net_Amt = .Location_Transfer_Dtl_Taxable_Amt
                    ' The detail line is booked to the source location.
                    .Location_Transfer_Dtl_Comp_Code = Prop_Multiple_Company_Code : .Location_Transfer_Dtl_Loca_Code = From_Loca
                    Msg = .Insert_Location_Transfer_Detail(Con)
                    If Msg <> "" Then Throw New Exception(Msg)
                Next
            End With
            ' The counter is stored only after every line has moved.
            Set_RefNum("Location Transfer", No)
            ' A result of 0 from recording the sequence number undoes the whole transfer.
            If SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Ref_No, Prop_SystemDate, Till_Name, "") = 0 Then Throw New Exception("No Master settings for this Transaction")
            Con.CommitTransaction()
            Con.Close()
            Show_RefNo("Please note the Location transfer no : " & Ref_No, "")
            Return True
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Location", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

End Class
