Partial Public Class FrmOpening
    Inherits System.Windows.Forms.Form

#Region "Function key codes"
    ''' <summary>
    ''' Program codes (Mast_Func_Prog_Value.Prg_Code) of this screen's keys. As on the other screens
    ''' (FrmReorder 501.., FrmDistItem 521..), each screen has its block of ten: the screen code (the
    ''' transaction type, e.g. 18 for opening stock) times ten plus the key's place, so 181 is the
    ''' opening save that the grid's Item_Finish runs.
    ''' </summary>
    Private Enum FuncKey
        F_5 = 181 : ShiftF_5 = 182 : F_6 = 183 : F_7 = 184 : ShiftF_6 = 185 : ShiftF_7 = 186 : F_8 = 187 : ShiftF_8 = 188
        CtrlF5 = 541 : CtrlF6 = 542 : CtrlF7 = 543 : CtrlF8 = 544 : CtrlF2 = 545
        F_9 = 741 : ShiftF_9 = 742 : CtrlF10 = 743 : Ctrl_Alt_F2 = 744
        Ctrl_F1 = 1031 : Ctrl_F2 = 1032 : Ctrl_F7 = 1033 : Ctrl_F9 = 1034 : Ctrl_Alt_F1 = 1035
        Ctrl_F5 = 1041 : Ctrl_F6 = 1042 : Ctrl_Alt_F9 = 1043 : Ctrl_Alt_F4 = 1044
        F_10 = 1191 : ShiftF_10 = 1192 : CtrlF11 = 1193
        F_11 = 1211 : ShiftF_11 = 1212 : Ctrl_Alt_F11 = 1213
        F_12 = 1281 : ShiftF_12 = 1282 : Ctrl_Alt_F12 = 1283
    End Enum

    ''' <summary>
    ''' The header totals Calc_Total works on (rows 0 to 119, caption and value); this screen shows
    ''' only the net amount of them.
    ''' </summary>
    Private Bp_Total As New DataGridView
#End Region

#Region "Design"
    ''' <summary>
    ''' Lays the screen out for its transaction type: code, title, function keys, the lists and the
    ''' grid's events. Runs once from Load.
    ''' </summary>
    Private Sub DesignForm()
        Try
            ScreenCode = CInt(Prop_Tran_Type)
            Dim Title As String = "Opening Stock"
            Select Case Prop_Tran_Type
                Case ClsTransaction.Transaction.Nt_StockSplit : Title = "Stock Split"
                Case ClsTransaction.Transaction.Nt_StockCombo : Title = "Stock Combo"
                Case ClsTransaction.Transaction.Nt_Material_Issue : Title = "Material Issue"
                Case ClsTransaction.Transaction.Nt_Material_Receipt : Title = "Material Receipt"
                Case ClsTransaction.Transaction.Nt_Recipe_Item_Dtl : Title = "Recipe Item Detail"
                Case ClsTransaction.Transaction.Nt_Bom_Issue : Title = "BOM Issue"
                Case ClsTransaction.Transaction.Nt_Bom_Finished_Goods : Title = "BOM Finished Goods"
            End Select
            Set_FormHead_Label(Lblformhead, Me.Width, Title)
            Design_Function_Key(Me, GrpFuncKey, ScreenCode)

            ' Saves need a book, a date and a company; book 1 unless Ctrl+Shift+2 picks book 2.
            If Prop_BookTypeCode = 0 Then Prop_BookTypeCode = 1
            If Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Recipe_Item_Dtl Then Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
            Prop_SystemDate = GetSqlDate()
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            Prop_Multiple_Location_Code = 1
            Recipe_Tran = New Cls_Recipe_Management
            Bp_Total.ColumnCount = 2
            Bp_Total.RowCount = 120

            ' Opening stock is entered in the grid only; the other types name their item above it.
            Pan_Top.Visible = Prop_Tran_Type <> ClsTransaction.Transaction.Nt_OpeningStock
            ' Its boxes where the type uses them: the item (recipe, plan) and its quantity; a split's or a combo's item by id,
            ' with its prices, value and cost; the stock of the batch a split takes from.
            Dim Split_Combo As Boolean = Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockSplit Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockCombo
            For Each Ctrl As Control In {LblName, TxtItemName, LblQty, TxtQty}
                Ctrl.Visible = Split_Combo Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Recipe_Item_Dtl Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Issue Or
                               Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Finished_Goods
            Next
            For Each Ctrl As Control In {LblUdId, TxtItemId, LblSelling, TxtSelling, LblMRP, TxtMrp, LblNetAmt, TxtNetAmt, LblNetCost, TxtNetCost}
                Ctrl.Visible = Split_Combo
            Next
            LblStock.Visible = Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockSplit : TxtStock.Visible = LblStock.Visible
            ' The panels take the screen's width: the item boxes under the title, the grid down to the
            ' keys, and the lists over the grid.
            For Each Pan As Panel In {Pan_Top, Pan_Fill, Pan_Lov}
                Pan.Left = 0 : Pan.Width = Me.ClientSize.Width
            Next
            Pan_Top.Top = Lblformhead.Bottom
            Pan_Fill.Top = If(Pan_Top.Visible, Pan_Top.Bottom, Lblformhead.Bottom)
            Pan_Fill.Height = GrpFuncKey.Top - Pan_Fill.Top
            Pan_Lov.Top = Pan_Fill.Top : Pan_Lov.Height = Pan_Fill.Height
            Bp_Item.Dock = DockStyle.Fill
            For Each Lov As Bp_Lov In {Lov_Item, Lov_Batch, Lov_Recipe}
                Lov.Dock = DockStyle.Fill
                ' The list lays out its search bar and lines by its own Width and Height (the docking sets neither).
                Lov.Width = Pan_Lov.ClientSize.Width : Lov.Height = Pan_Lov.ClientSize.Height
                Lov.DataTableName = "Opening_" & Lov.Name
            Next
            Lov_Item.Column_Caption = ",Id,Name,MRP,Selling" & StrDup(8, ",") : Lov_Item.Column_Width = "0,0.2,0.5,0.15,0.15,0,0,0,0,0,0,0,0" : Lov_Item.Column_Sort = "Item_Id"
            Lov_Batch.Column_Caption = ",Batch No,MRP,Selling,Stock,Exp Date,Pkd Date" : Lov_Batch.Column_Width = "0,0.2,0.15,0.15,0.15,0.15,0.2" : Lov_Batch.Column_Sort = "Batch_Code"
            Lov_Recipe.Column_Sort = "Item_Name" : Lov_Recipe.Column_Caption = ",Name,Plan No,Qty" : Lov_Recipe.Column_Width = "0,0.6,0.2,0.2"
            AddHandler TxtItemId.KeyDown, AddressOf Header_KeyDown
            AddHandler TxtItemName.KeyDown, AddressOf Header_KeyDown

            With Bp_Item
                AddHandler .Item_Calculation, AddressOf Bp_Item_Calculation
                AddHandler .Item_Selected, AddressOf Bp_Item_Selected
                AddHandler .Batch_Selected, AddressOf Bp_Batch_Selected
                AddHandler .Varaint_Selected, AddressOf Bp_Variant_Selected
                AddHandler .Item_ResetSno, AddressOf Bp_Item_ResetSno
                AddHandler .Item_Finish, AddressOf Bp_Item_Finish
                AddHandler .Selling_Selected, AddressOf Bp_Selling_Selected
                AddHandler .RowEnter, AddressOf Bp_Item_RowEnter
            End With

            Lov_Item.Sql_Query = "Select Item_Code, Item_Id, Item_Name, Item_Mrp, Item_Selling, Item_Basic_Cost, Item_Net_Cost, Item_Type, Item_Tax_IE" &
                ", Item_Pur_TaxCode, Item_Sal_TaxCode, Item_Selling_Type, isnull(Tax_Perc, 0) as Tax_Perc" &
                " from Mast_Item left join Mast_Tax on Tax_Code = Item_Pur_TaxCode where isnull(Item_Status, 1) = 1"
            Select Case Prop_Tran_Type
                Case ClsTransaction.Transaction.Nt_Recipe_Item_Dtl
                    Lov_Recipe.Sql_Query = "Select Item_Code, Item_Name from Mast_Item where isnull(Item_Status, 1) = 1"
                    Lov_Recipe.Column_Caption = ",Name" : Lov_Recipe.Column_Width = "0,1"
                Case ClsTransaction.Transaction.Nt_Bom_Issue
                    ' Plans still open (status 1) with their recipe item.
                    Lov_Recipe.Sql_Query = "Select Prd_Plan_Item_code as Item_code, Item_Name, Prd_Plan_No, Prd_Plan_Qty as Qty" &
                        " from Tran_Production_Plan_Dtl inner join Mast_Item on Item_Code = Prd_Plan_Item_code where Prd_Plan_Status = 1"
                Case ClsTransaction.Transaction.Nt_Bom_Finished_Goods
                    ' Open plans whose ingredients have been issued.
                    Lov_Recipe.Sql_Query = "Select Prd_Plan_Item_code, Item_Name, Prd_Plan_No, Prd_Plan_Qty" &
                        " from Tran_Production_Plan_Dtl inner join Mast_Item on Item_Code = Prd_Plan_Item_code where Prd_Plan_Status = 1" &
                        " and exists (Select 1 from Tran_Bom_Head where Bom_Prd_Plan_no = Prd_Plan_No and Bom_Prd_Item_code = Prd_Plan_Item_code)"
            End Select

            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Issue Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Finished_Goods Then Design_Bom_Controls()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The plan number and date beside the item, and for finished goods the list of ingredients
    ''' issued to the plan of the current row.
    ''' </summary>
    Private Sub Design_Bom_Controls()
        Dim Left As Integer = TxtItemName.Left + TxtItemName.Width + 10
        For Each Ctrl As Control In New Control() {LblPlanno, Txt_PlanNo, LblPlanDate, DtpplanDate}
            Ctrl.Parent = TxtItemName.Parent
            Ctrl.Top = TxtItemName.Top
            Ctrl.Height = TxtItemName.Height
            Ctrl.Left = Left
            Ctrl.Width = 80
            Left += Ctrl.Width + 5
        Next
        LblPlanno.Text = "Plan No"
        LblPlanDate.Text = "Plan Date"
        Txt_PlanNo.ReadOnly = True
        If Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Bom_Finished_Goods Then Exit Sub
        FlexIssued_Item_Name = 0 : FlexIssued_Date = 1 : FlexIssued_RefNo = 2 : FlexIssued_Qty = 3 : FlexIssued_Cost = 4 : FlexIssued_NetCost = 5 : FlexIssued_Cols = 6
        With Dgv_Issueddtl
            .Parent = Pan_Fill
            .ColumnCount = FlexIssued_Cols
            Dim Captions() As String = {"Item", "Date", "Bom No", "Qty", "Cost", "Net Cost"}
            For i As Integer = 0 To FlexIssued_Cols - 1 : .Columns(i).HeaderText = Captions(i) : Next
            .ReadOnly = True
            .AllowUserToAddRows = False
            .RowHeadersVisible = False
            .Dock = DockStyle.Bottom
            .Height = Pan_Fill.Height \ 3
            .Visible = False
        End With
        With BtnIssued
            .Parent = TxtItemName.Parent
            .Text = "Issued"
            .Top = TxtItemName.Top
            .Left = Left
            AddHandler .Click, Sub() Dgv_Issueddtl.Visible = Not Dgv_Issueddtl.Visible
        End With
    End Sub

    ''' <summary>
    ''' Enter on the item boxes above the grid opens the recipe/plan list (recipe and BOM types) or
    ''' the item list for the item to split or pack.
    ''' </summary>
    Private Sub Header_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.Handled = True
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Recipe_Item_Dtl Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Issue Or
           Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Finished_Goods Then
            Hide_Panel_ForLov()
            Pan_Lov.Visible = True
            Lov_Recipe.Visible = True
            Lov_Recipe.Display()
            Lov_Recipe.Focus()
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockSplit Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockCombo Then
            Show_Combo()
        End If
    End Sub

    ''' <summary>
    ''' Picks the item above the grid (the pack of a combo, the item a split takes from).
    ''' </summary>
    Private Sub Show_Combo()
        Lov_From_TextBox = True
        Show_Item_Lov(TxtItemId, True)
    End Sub

    ''' <summary>
    ''' Recalculates the lines (all of them with RefreshTotal) and shows the net amount below.
    ''' </summary>
    Private Sub CalcTotal(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer,
                          Optional ByVal EditingText As String = "", Optional ByVal RefreshTotal As Boolean = False)
        Try
            Calc_Total(Sender, ColIndex, RowIndex, EditingText, Bp_Total, Prop_Tran_Type, XmlDir, XmlFileName, Tmp_Tran_Table_Name, RefreshTotal, False, 0,
                       Recall_TmpData(ActionType, ClsTransaction.FromTransaction.Nt_None))
            ' A split is worth the cost of what it takes; a combo works its value out when saved.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockSplit Then TxtNetAmt.Text = Format(Val(TxtQty.Text) * Val(TxtNetCost.Text), Format_AmtWithPaise)
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockCombo Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockSplit Then Exit Sub
            Dim Net_Amt As Double
            For Row As Integer = 0 To Bp_Item.RowCount - 1
                If Val(Bp_Item.Item("Code", Row).Value & "") = 0 Then Exit For
                If Bp_Item.Get_Column_Index("Net_Amt") >= 0 Then Net_Amt += Val(Bp_Item.Item("Net_Amt", Row).Value & "")
            Next
            TxtNetAmt.Text = Format(Net_Amt, Format_AmtWithPaise)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CalcTotal", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the file of unsaved lines, so the next open starts empty.
    ''' </summary>
    Private Sub Remove_Temp_Data_XML(ByVal XmlDir As String, ByVal XmlFileName As String)
        Try
            If XmlDir & "" = "" Or XmlFileName & "" = "" Then Exit Sub
            Dim File_Name As String = System.IO.Path.Combine(XmlDir, XmlFileName)
            If System.IO.File.Exists(File_Name) Then System.IO.File.Delete(File_Name)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Remove_Temp_Data_XML", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes Value to the grid cell when the layout has that column.
    ''' </summary>
    Private Sub Set_Cell(ByVal Row As Integer, ByVal Column_Name As String, ByVal Value As Object)
        If Bp_Item.Get_Column_Index(Column_Name) >= 0 Then Bp_Item.Item(Column_Name, Row).Value = Value
    End Sub
#End Region

#Region "LOVs"
    Private Sub Show_Item_Lov(ByVal sender As Object, ByVal Allow_Empty_Data As Boolean)
        Try
            Hide_Panel_ForLov()
            Pan_Lov.Visible = True
            With Lov_Item
                .Visible = True
                .Display()
                ' The list opens on what was typed, in the grid's name cell or the id box.
                If sender Is TxtItemId Then
                    .TxtSearch.Text = TxtItemId.Text
                ElseIf Bp_Item.CurrentCell IsNot Nothing AndAlso Bp_Item.IsCurrentCellInEditMode Then
                    .TxtSearch.Text = Bp_Item.EditingControl.Text
                End If
                .Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Item_Lov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Item_Lov_Canceled(ByVal Cancel As Boolean)
        Try
            Pan_Lov.Visible = False
            Lov_Item.Visible = False
            Show_Panel_ForLov()
            If Not Cancel And Lov_From_TextBox Then TxtQty.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Item_Lov_Canceled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The batches with stock of the item on the current line (or above the grid for a split).
    ''' </summary>
    Private Sub Show_Batch(ByVal sender As Object)
        Try
            Dim Item_Code As Long = If(sender Is Bp_Item, Val(Bp_Item.Item("Code", Bp_Item.CurrentRow.Index).Value & ""), Val(TxtItemCode.Text))
            If Item_Code = 0 Then Exit Sub
            ' The list reads its column types from the table it is named after.
            Con.Remove_DataTable(Lov_Batch.DataTableName, False)
            Con.Fill_DataSet_Params("Select Batch_Code, Batch_Batch_No, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Exp_Dt, Batch_Pkd_Dt" &
                                    " from Mast_Item_Batch where Batch_Item_Code = @P0 and Batch_Cur_Stock > 0 Order by Batch_Code", Lov_Batch.DataTableName, Item_Code)
            If Not Lov_Item.Visible Then Hide_Panel_ForLov()
            Pan_Lov.Visible = True
            With Lov_Batch
                .Sql_DataView = New DataView(Con_DataSet.Tables(.DataTableName))
                .Visible = True
                .BringToFront()
                .Display()
                .Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Batch", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A picked batch fills the line (or the split's source boxes) with its code, prices and stock.
    ''' </summary>
    Private Sub Batch_Lov_Canceled(ByVal Cancel As Boolean)
        Try
            If Not Cancel AndAlso Lov_Batch.Mast_Lov.CurrentRow IsNot Nothing Then
                Dim Dr As DataRowView = Lov_Batch.Get_DataView(Lov_Batch.Mast_Lov.CurrentRow.Index)
                If Lov_From_TextBox Then
                    TxtBatchCode.Text = Dr("Batch_Code") & ""
                    TxtBatchNo.Text = Dr("Batch_Batch_No") & ""
                    TxtMrp.Text = Dr("Batch_Mrp") & ""
                    TxtSelling.Text = Dr("Batch_Selling") & ""
                    TxtStock.Text = Dr("Batch_Cur_Stock") & ""
                    TxtExpDt.Text = Format(Dr("Batch_Exp_Dt"), "dd/MM/yyyy")
                    TxtPkdDt.Text = Format(Dr("Batch_Pkd_Dt"), "dd/MM/yyyy")
                    ' The batch's latest purchase cost, until the save costs the split at the rows it draws.
                    TxtNetCost.Text = Val(Con.GetValue_Params("Select max(BatchDtl_Pur_Cost) from Mast_Item_Batch_Dtl where BatchDtl_Code =" &
                        " (Select max(BatchDtl_Code) from Mast_Item_Batch_Dtl where BatchDtl_Batch_Code = @P0)", Val(TxtBatchCode.Text)) & "")
                Else
                    Dim Row As Integer = Bp_Item.CurrentRow.Index
                    Set_Cell(Row, "BatchSumId", Dr("Batch_Code"))
                    Set_Cell(Row, "BatchNo", Dr("Batch_Batch_No"))
                    Set_Cell(Row, "Mrp", Dr("Batch_Mrp"))
                    Set_Cell(Row, "Selling", Dr("Batch_Selling"))
                    Set_Cell(Row, "Stock", Dr("Batch_Cur_Stock"))
                End If
            End If
            Pan_Lov.Visible = False
            Lov_Batch.Visible = False
            Lov_Item.Visible = False
            Show_Panel_ForLov()
            If Not Cancel And Not Lov_From_TextBox Then
                Bp_Item.Set_MoveCellPosition()
                CalcTotal(Bp_Item, Bp_Item.CurrentCell.ColumnIndex, Bp_Item.CurrentRow.Index, "", False)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Batch_Lov_Canceled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Show_HoldTran_Lov()
        Try
            Hide_Panel_ForLov()
            With Lov_HoldTran
                .Sql_Query = "Select Hold_Ref_Name, convert(varchar(10),Hold_Dt, 103) as Hold_Dt, Hold_No, Hold_Amount" &
                            " from " & Hold_TableName_Head & " where Hold_Ctr = '" & Replace(Till_Name, "'", "''") & "'"
                .Display()
                .Visible = True
                Pan_Lov.Visible = True
                Lov_HoldTran_Dtl.Rows.Clear()
                Lov_HoldTran_Dtl.Visible = True
                .Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_HoldTran_Lov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub HoldTran_Lov_Canceled()
        Try
            Pan_Lov.Visible = False
            Lov_HoldTran.Visible = False
            Lov_HoldTran_Dtl.Visible = False
            Show_Panel_ForLov()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "HoldTran_Lov_Canceled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Recipe_Lov_Canceled()
        Try
            Pan_Lov.Visible = False
            Lov_Recipe.Visible = False
            Show_Panel_ForLov()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Recipe_Lov_Canceled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The panels are disabled while a list is open, so that only the list takes input.
    ''' </summary>
    Private Sub Hide_Panel_ForLov()
        Obj_Bfr_Lov = Me.ActiveControl
        Pan_Top.Enabled = False
        Pan_Fill.Enabled = False
        Pan_Bot.Enabled = False
    End Sub

    Private Sub Show_Panel_ForLov()
        Pan_Top.Enabled = True
        Pan_Fill.Enabled = True
        Pan_Bot.Enabled = True
        ' A cell editor lives inside the grid, so focus goes back to the grid itself.
        If TypeOf Obj_Bfr_Lov Is DataGridViewTextBoxEditingControl Or Obj_Bfr_Lov Is Nothing Then
            Bp_Item.Focus()
        Else
            CType(Obj_Bfr_Lov, Control).Focus()
        End If
    End Sub
#End Region

#Region "Fill"
    ''' <summary>
    ''' The picked item goes to the boxes above the grid (Lov_From_TextBox) or to the line the list
    ''' was opened on (Lov_Row; the grid's Enter has moved on by then); lines that take stock out
    ''' (combo, material issue) then pick their batch.
    ''' </summary>
    Private Sub Fill_Item_Data(ByVal RowIndex As Integer, ByVal Lov_Dv As DataView, Optional ByVal Code As Long = 0)
        Try
            Dim Dr As DataRowView = Lov_Dv(RowIndex)
            If Lov_From_TextBox Then
                TxtItemCode.Text = Dr("Item_Code") & ""
                TxtItemId.Text = Dr("Item_Id") & ""
                TxtItemName.Text = Dr("Item_Name") & ""
                TxtMrp.Text = Dr("Item_Mrp") & ""
                TxtSelling.Text = Dr("Item_Selling") & ""
                TxtItemType.Text = Dr("Item_Type") & ""
                TxtTaxIE.Text = Dr("Item_Tax_IE") & ""
                TxtTaxSales.Text = Dr("Item_Sal_TaxCode") & ""
                TxtSellingType.Text = Dr("Item_Selling_Type") & ""
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockSplit Then Show_Batch(TxtItemId)
                Exit Sub
            End If
            Dim Row As Integer = Lov_Row
            Bp_Item.CurrentCell = Bp_Item.Item(Bp_Item.CurrentCell.ColumnIndex, Row)
            Set_Cell(Row, "Code", Dr("Item_Code"))
            Set_Cell(Row, "UD_Id", Dr("Item_Id"))
            Set_Cell(Row, "Name", Dr("Item_Name"))
            Set_Cell(Row, "Mrp", Dr("Item_Mrp"))
            Set_Cell(Row, "Selling", Dr("Item_Selling"))
            Set_Cell(Row, "Rate", Dr("Item_Basic_Cost"))
            Set_Cell(Row, "NetCost", Dr("Item_Net_Cost"))
            Set_Cell(Row, "Item_Type", Dr("Item_Type"))
            Set_Cell(Row, "Tax_Code", Dr("Item_Pur_TaxCode"))
            Set_Cell(Row, "Sal_Tax_Code", Dr("Item_Sal_TaxCode"))
            Set_Cell(Row, "Tax_Perc", Dr("Tax_Perc"))
            If Val(Bp_Item.Item("Sno", Row).Value & "") = 0 Then Bp_Item.Item("Sno", Row).Value = Row + 1
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockCombo Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Material_Issue Then Show_Batch(Bp_Item)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Item_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Puts recipe rows on the grid: each ingredient with its quantity times Factor.
    ''' </summary>
    Private Sub Fill_Recipe_Rows(ByVal Recipe_Code As Long, ByVal Factor As Double)
        Con.Remove_DataTable("Opening_Recipe_Dtl", False)
        ' An ingredient is issued from its latest batch with stock (the BOM issue has no batch list:
        ' its list selection is the plan's).
        Con.Fill_DataSet_Params("Select Fr_Item_code, Item_Id, Item_Name, Fr_Item_Qty, Item_Mrp, Item_Selling, Item_Basic_Cost, Item_Type" &
                                ", (Select max(Batch_Code) from Mast_Item_Batch where Batch_Item_Code = Fr_Item_code and Batch_Cur_Stock > 0) as Batch_Code" &
                                " from Mast_Food_Recipe_Dtl inner join Mast_Item on Item_Code = Fr_Item_code where Fr_code = @P0", "Opening_Recipe_Dtl", Recipe_Code)
        Dim Dt As DataTable = Con_DataSet.Tables("Opening_Recipe_Dtl")
        Bp_Item.Clear_Rows(-1)
        If Bp_Item.RowCount < Dt.Rows.Count + 1 Then Bp_Item.RowCount = Dt.Rows.Count + 1
        For Row As Integer = 0 To Dt.Rows.Count - 1
            Bp_Item.Item("Sno", Row).Value = Row + 1
            Set_Cell(Row, "Code", Dt.Rows(Row)("Fr_Item_code"))
            Set_Cell(Row, "UD_Id", Dt.Rows(Row)("Item_Id"))
            Set_Cell(Row, "Name", Dt.Rows(Row)("Item_Name"))
            Set_Cell(Row, "Qty", Math.Round(Val(Dt.Rows(Row)("Fr_Item_Qty") & "") * Factor, 3))
            Set_Cell(Row, "Mrp", Dt.Rows(Row)("Item_Mrp"))
            Set_Cell(Row, "Selling", Dt.Rows(Row)("Item_Selling"))
            Set_Cell(Row, "Rate", Dt.Rows(Row)("Item_Basic_Cost"))
            Set_Cell(Row, "Item_Type", Dt.Rows(Row)("Item_Type"))
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Issue Then Set_Cell(Row, "BatchSumId", Dt.Rows(Row)("Batch_Code"))
        Next
    End Sub

    ''' <summary>
    ''' The ingredients of recipe Recipe_Code, as kept in Mast_Food_Recipe_Dtl.
    ''' </summary>
    Private Sub Fill_Recipe_Item_Dtl(ByVal Recipe_Code As Long)
        Try
            Fill_Recipe_Rows(Recipe_Code, 1)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Recipe_Item_Dtl", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The ingredients to issue for the plan: the recipe scaled from its own quantity to the
    ''' planned one. New_Issue is 0 when the plan already has an issue.
    ''' </summary>
    Private Sub Fill_BOM_Ingrediants(ByVal Recipe_Code As Long, ByVal New_Issue As Integer)
        Try
            If New_Issue = 0 Then Bp_Confirm("Ingredients are already issued for plan " & Txt_PlanNo.Text, "BOM Issue", MessageBoxIcon.Information)
            Dim Recipe_Qty As Double = Val(Con.GetValue_Params("Select isnull(Fr_Qty, 0) from Mast_Food_Recipe_Head where Fr_code = @P0", Recipe_Code) & "")
            Fill_Recipe_Rows(Recipe_Code, If(Recipe_Qty = 0, 1, Val(TxtQty.Text) / Recipe_Qty))
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_BOM_Ingrediants", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the plan's finished item as the next line, at the planned quantity, and shows what was
    ''' issued to the plan.
    ''' </summary>
    Private Sub Fill_BOM_Finished_Goods(ByVal Item_Code As String, ByVal Plan_No As String, ByVal Qty As Double)
        Try
            For Row As Integer = 0 To Bp_Item.RowCount - 1
                If Val(Bp_Item.Item("Code", Row).Value & "") = Val(Item_Code) And Val(Bp_Item.Item("RefNo", Row).Value & "") = Val(Plan_No) Then Exit Sub
            Next
            Con.Remove_DataTable("Opening_Finished_Item", False)
            Con.Fill_DataSet_Params("Select Item_Code, Item_Id, Item_Name, Item_Mrp, Item_Selling, Item_Type from Mast_Item where Item_Code = @P0", "Opening_Finished_Item", Val(Item_Code))
            If Con_DataSet.Tables("Opening_Finished_Item").Rows.Count = 0 Then Exit Sub
            Dim Dr As DataRow = Con_DataSet.Tables("Opening_Finished_Item").Rows(0)
            Dim Row_Idx As Integer = 0
            While Row_Idx < Bp_Item.RowCount - 1 AndAlso Val(Bp_Item.Item("Code", Row_Idx).Value & "") <> 0
                Row_Idx += 1
            End While
            If Row_Idx = Bp_Item.RowCount - 1 Then Bp_Item.RowCount += 1
            Bom_Currentrow = Row_Idx
            Bp_Item.Item("Sno", Row_Idx).Value = Row_Idx + 1
            Set_Cell(Row_Idx, "Code", Dr("Item_Code"))
            Set_Cell(Row_Idx, "UD_Id", Dr("Item_Id"))
            Set_Cell(Row_Idx, "Name", Dr("Item_Name"))
            Set_Cell(Row_Idx, "Mrp", Dr("Item_Mrp"))
            Set_Cell(Row_Idx, "Selling", Dr("Item_Selling"))
            Set_Cell(Row_Idx, "Item_Type", Dr("Item_Type"))
            Set_Cell(Row_Idx, "RefNo", Val(Plan_No))
            Set_Cell(Row_Idx, "Qty", Qty)
            Fill_Issued_Ingredients_Data(Val(Item_Code), Val(Plan_No), True, Row_Idx)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_BOM_Finished_Goods", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The ingredients issued (Tran_Bom_Head/Dtl) to plan Plan_No of item Recipe_Code, in the issued
    ''' list; the line RowIndex takes their cost.
    ''' </summary>
    Private Sub Fill_Issued_Ingredients_Data(ByVal Recipe_Code As Long, ByVal Plan_No As Long, ByVal Show_List As Boolean, ByVal RowIndex As Integer)
        Try
            Con.Remove_DataTable("Opening_Issued_Dtl", False)
            Con.Fill_DataSet_Params("Select Item_Name, Bom_Date, Bom_Ref_No, Bom_Item_Issued_Qty, Bom_Item_cost, Bom_Item_Net_cost" &
                                    " from Tran_Bom_Dtl Dtl inner join Tran_Bom_Head Head on Dtl.Bom_No = Head.Bom_No" &
                                    " inner join Mast_Item on Item_Code = Bom_Item_code where Bom_Prd_Item_code = @P0 and Bom_Prd_Plan_no = @P1",
                                    "Opening_Issued_Dtl", Recipe_Code, Plan_No)
            Dim Dt As DataTable = Con_DataSet.Tables("Opening_Issued_Dtl")
            Dim Net_Cost As Double
            Dgv_Issueddtl.Rows.Clear()
            For Each Dr As DataRow In Dt.Rows
                Dgv_Issueddtl.Rows.Add(Dr("Item_Name") & "", Format(Dr("Bom_Date"), "dd/MM/yyyy"), Dr("Bom_Ref_No") & "", Dr("Bom_Item_Issued_Qty") & "",
                                       Dr("Bom_Item_cost") & "", Dr("Bom_Item_Net_cost") & "")
                Net_Cost += Val(Dr("Bom_Item_Net_cost") & "")
            Next
            Set_Cell(RowIndex, "NetCost", Net_Cost)
            Dgv_Issueddtl.Visible = Show_List And Dt.Rows.Count > 0
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Issued_Ingredients_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
