''' <summary>
''' Stock update entry (menu 4002, Nt_StockUpdate): each line is an item's latest batch with its
''' current stock, and the physical stock counted is typed into Qty. Saving posts the difference to
''' the batch at once (a real-time update: Tran_DorrevikUpdt_Head / Dtl, Cls_Tran_StockUpdt).
''' </summary>
Partial Public Class FrmStockUpdate

#Region "Load"
    Private Sub FrmStockUpdate_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            SetThemes(Me, True)
            ScreenCode = CInt(Prop_Tran_Type)
            Set_FormHead_Label(Lblformhead, Me.Width, "Stock Update")
            Design_Function_Key(Me, GrpFuncKey, ScreenCode)
            Prop_BookTypeCode = 1
            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            Prop_Multiple_Location_Code = 1
            AddHandler Bp_Item.Item_Selected, AddressOf Bp_Item_Selected
            Lov_Item.Sql_Query = "Select Item_Code, Item_Id, Item_Name, Batch_Code, isnull(Batch_Cur_Stock, 0) as Batch_Cur_Stock, Batch_Selling, Batch_Mrp" &
                " from Mast_Item inner join (Select Batch_Item_Code, max(Batch_Code) as Max_Batch from Mast_Item_Batch group by Batch_Item_Code) Mb on Batch_Item_Code = Item_Code" &
                " inner join Mast_Item_Batch on Batch_Code = Max_Batch where isnull(Item_Status, 1) = 1"
            With Lov_Item
                .Column_Caption = ",Id,Name,,Stock,Selling,MRP"
                .Column_Width = "0,0.2,0.5,0,0.1,0.1,0.1"
                .Column_Sort = "Item_Id" : .Column_Sort_Order = ""
                .DataTableName = "StockUpdate_Lov_Item"
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmStockUpdate_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmStockUpdate_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Pan_Fill.SetBounds(0, Pan_Top.Bottom, ClientSize.Width, Math.Max(200, GrpFuncKey.Top - Pan_Bot.Height - Pan_Top.Bottom))
            Bp_Item.Dock = DockStyle.Fill
            Bp_Item.Transaction_type = Prop_Tran_Type
            ClearAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmStockUpdate_Shown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys"
    ''' <summary>Escape closes the list, else asks to exit; F1..F12 run the program code of the function-key panel.</summary>
    Private Sub FrmStockUpdate_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                e.Handled = True
                If Lov_Item.Visible Then Lov_Item.Visible = False : Pan_Lov.Visible = False Else FunctionKey_Action(ScreenCode * 10 + 4)
            ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 And Not (e.Shift Or e.Control Or e.Alt) Then
                Dim Pgm_Code As Integer = Get_Function_Prg_Code(GrpFuncKey, e.KeyCode - 111, ScreenCode)
                If Pgm_Code <> 0 Then e.Handled = True : FunctionKey_Action(Pgm_Code)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmStockUpdate_KeyDown", ex)
        End Try
    End Sub

    ''' <summary>Program codes (ScreenCode * 10 + the key's place): 2 save, 3 clear, 4 exit.</summary>
    Private Sub FunctionKey_Action(ByVal Pgm_Code As Integer)
        Select Case Pgm_Code - ScreenCode * 10
            Case 2 : If UpdateData() Then ClearAll()
            Case 3 : If Bp_Confirm("Do you want to clear the screen ?", "Clear Screen", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.Yes Then ClearAll()
            Case 4 : If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.Yes Then Me.Close()
        End Select
    End Sub

    Private Sub ClearAll()
        ActionType = ""
        Bp_Item.Clear_Rows(-1)
        Prop_SystemDate = GetSqlDate()
        Bp_Item.Focus()
    End Sub
#End Region

#Region "Item list"
    Private Lov_Row As Integer

    Private Sub Bp_Item_Selected(sender As Object, ByVal Allow_Empty_Data As Boolean)
        Lov_Row = Bp_Item.CurrentCell.RowIndex
        Pan_Lov.Visible = True : Pan_Lov.BringToFront()
        Lov_Item.Visible = True
        Lov_Item.Display()
        Lov_Item.TxtSearch.Text = If(Bp_Item.IsCurrentCellInEditMode, Bp_Item.EditingControl.Text, "")
        Lov_Item.Focus()
    End Sub

    ''' <summary>The picked item goes to the line with its latest batch and that batch's stock; the count is typed into Qty.</summary>
    Private Sub Lov_Item_Picked(ByVal sender As Object, ByVal e As EventArgs) Handles Lov_Item.Selected
        Try
            Dim Grid As DataGridView = sender
            If Grid.CurrentRow Is Nothing Then Exit Sub
            Dim Dr As DataRowView = Lov_Item.Get_DataView(Grid.CurrentRow.Index)
            Dim Cols(,) As String = {{"Code", "Item_Code"}, {"UD_Id", "Item_Id"}, {"Name", "Item_Name"}, {"BatchSumId", "Batch_Code"}, {"Stock", "Batch_Cur_Stock"},
                                     {"Selling", "Batch_Selling"}, {"Mrp", "Batch_Mrp"}}
            For Col As Integer = 0 To Cols.GetUpperBound(0)
                Bp_Item.Item(Cols(Col, 0), Lov_Row).Value = Dr(Cols(Col, 1))
            Next
            Bp_Item.Item("Sno", Lov_Row).Value = Lov_Row + 1
            Lov_Item.Visible = False : Pan_Lov.Visible = False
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
        GridCheckandEndEdit(Bp_Item)
        Dim Lines As List(Of Integer) = Enumerable.Range(0, Bp_Item.RowCount).Where(Function(R) Val(Bp_Item.Item("Code", R).Value & "") <> 0).ToList
        If Lines.Count = 0 Then
            ShowMsg(Me.Name, "Empty Item", "Item cannot be empty", MsgBoxStyle.Critical)
            Return False
        End If
        Dim Updt As New Cls_Tran_StockUpdt, Batch_Tran As New Cls_Tran_Batch, Msg As String = "", No As Long, Ref_No As Long
        Try
            Con.Open()
            Con.BeginTransaction()
            No = Get_RefNum("Stkupdt Transaction", True)
            Ref_No = GetSeqNo(Con, "Tran_DorrevikUpdt_Head", "DorrevikUpdt_Book_Type", "DorrevikUpdt_Comp", "", "", "DorrevikUpdt_Ref_No", "DorrevikUpdt_Date", Prop_Voucher_Code,
                              Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")
            If Ref_No = 0 Then Throw New Exception("No Master settings for this Transaction")
            With Updt
                .DorrevikUpdt_Head_No = No : .DorrevikUpdt_Head_RefNo = Ref_No : .DorrevikUpdt_Head_JobId = 0 : .DorrevikUpdt_Head_BookType = Prop_BookTypeCode
                .DorrevikUpdt_Head_Date = Prop_SystemDate.Date : .DorrevikUpdt_Head_Comp_Code = Prop_Multiple_Company_Code : .DorrevikUpdt_Head_Loca_Code = Prop_Multiple_Location_Code
                .DorrevikUpdt_Head_RealTimeUpdate = 1 : .DorrevikUpdt_Head_User_ID = Login_Id : .DorrevikUpdt_Head_Ctr_Code = Till_Name
                Msg = .Insert_StockUpdate_Header(Con)
                If Msg <> "" Then Throw New Exception(Msg)
                For Each R As Integer In Lines
                    Dim Phy As Double = Val(Bp_Item.Item("Qty", R).Value & ""), Cur As Double = Val(Bp_Item.Item("Stock", R).Value & "")
                    .DorrevikUpdt_Dtl_Tran_Id = 0 : .DorrevikUpdt_Dtl_Tran_Sum_Id = Val(Bp_Item.Item("BatchSumId", R).Value & "") : .DorrevikUpdt_Dtl_No = No
                    .DorrevikUpdt_Dtl_Sno = R + 1 : .DorrevikUpdt_Dtl_Item_Code = Val(Bp_Item.Item("Code", R).Value & "")
                    .DorrevikUpdt_Dtl_Phy_Stock = Phy : .DorrevikUpdt_Dtl_Cur_Stock = Cur : .DorrevikUpdt_Dtl_Adj_Stock = Phy - Cur
                    .DorrevikUpdt_Dtl_Comp_Code = Prop_Multiple_Company_Code : .DorrevikUpdt_Dtl_Loca_Code = Prop_Multiple_Location_Code
                    Msg = .Insert_StockUpdate_Detail(Con)
                    If Msg = "" Then Msg = UpdateEdit_Batch_Sum(Batch_Tran, .DorrevikUpdt_Dtl_Tran_Sum_Id, Phy - Cur, 1)
                    If Msg <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", R) : Throw New Exception(Msg)
                Next
            End With
            Set_RefNum("Stkupdt Transaction", No)
            If SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Ref_No, Prop_SystemDate, Till_Name, "") = 0 Then Throw New Exception("No Master settings for this Transaction")
            Con.CommitTransaction()
            Con.Close()
            Show_RefNo("Please note the Stock update no : " & Ref_No, "")
            Return True
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

End Class
