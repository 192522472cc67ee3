''' <summary>
''' Price change entry (menu 4004, Mnu_RateEdit_Inventory): an item picked from the item list, then one
''' of its batches from the batch list, shows that batch's dates, prices, stock and wholesale prices; the
''' new selling price and MRP typed are saved to the batch (Mast_Item_Batch) and to the item (Mast_Item).
''' </summary>
Partial Public Class FrmRateEdit

#Region "Declarations"
    ''' <summary>
    ''' Lets an operator pick an active item, then one of its batches, and change that batch's
    ''' prices. The item list and the batch list share one panel, Pan_Lov. Picking an item clears
    ''' the form and loads that item's batches into Lov_Batch. Picking a batch reads its row into
    ''' the "RateEdit_Batch" table and fills the fields from it. Saving through the function keys
    ''' runs UpdateData, which relies on that table still holding the row Fill_Batch read.
    ''' UpdateData calls Insert_Audit_Change_Selling first, then updates the batch (or every batch
    ''' of a single price item), then the item.
    ''' </summary>
    Private Const ScreenCode As Integer = 4004
#End Region

#Region "Load"
    Private Sub FrmRateEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Set_FormHead_Label(Lblformhead, Me.Width, "Price Change Entry")
            Design_Function_Key(Me, GrpFuncKey, ScreenCode)
            ' Column widths are fractions adding up to 1 (0 + 0.3 + 0.7); the item code column
            ' gets width 0.
            Set_Lov(Lov_Item, "RateEdit_Item_Lov", "Select Item_Code, Item_Id, Item_Name from Mast_Item where Item_Status = 1", "Code, Id, Name", "0, 0.3, 0.7", "Item_Name")
            ClearAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmRateEdit_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys and lists"
    ''' <summary>F1 to F12, or a function key's button: its action (save, clear, exit).</summary>
    Private Sub FuncKey_Press(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.KeyDown, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click
        ' UpdateData is passed as the save action and ClearAll as the clear action, so a function
        ' key either saves the prices or empties the form.
        Master_Key_Action(Me, GrpFuncKey, ScreenCode, sender, e, Nothing, AddressOf UpdateData, Sub() ClearAll())
    End Sub

    ''' <summary>Enter on the item name shows the item list, on the batch code the item's batches.</summary>
    Private Sub Txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtItemName.KeyDown, TxtBatchCode.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Enter is marked handled and suppressed so the textbox does not also process it as a key
        ' press.
        e.SuppressKeyPress = True : e.Handled = True
        ' Given the Handles clause, any sender other than TxtItemName is TxtBatchCode.
        If sender Is TxtItemName Then Show_List(Lov_Item, TxtItemName.Text) Else Show_Batches()
    End Sub

    Private Sub Show_List(ByVal Lov As Bp_Lov, ByVal Text As String)
        ' Both lists are hidden first, so only the one being shown is visible in the shared panel.
        Lov_Item.Visible = False : Lov_Batch.Visible = False
        ' The search box is emptied before Display and set to the typed text afterwards, so the
        ' typed text is in place once the list has loaded.
        Lov.TxtSearch.Text = ""
        Lov.Display()
        Lov.TxtSearch.Text = Text
        Lov.Visible = True : Pan_Lov.Visible = True : Pan_Lov.BringToFront()
        Lov.Focus()
    End Sub

    ''' <summary>The batches of the item shown, with their prices and stock.</summary>
    Private Sub Show_Batches()
        ' With no item picked the code is 0, and no batches are loaded.
        If Val(TxtItemCode.Text) = 0 Then Exit Sub
        ' The previous item's batch table is dropped first, so the view below holds only this
        ' item's batches.
        Con.Remove_DataTable("RateEdit_Batch_Lov", False)
        Con.Fill_DataSet_Params("Select Batch_Code, Batch_Batch_No, Batch_Selling, Batch_Mrp, Batch_Cur_Stock from Mast_Item_Batch where Batch_Item_Code = @P0", "RateEdit_Batch_Lov", Val(TxtItemCode.Text))
        With Lov_Batch
            .Sql_DataView = New DataView(Con_DataSet.Tables("RateEdit_Batch_Lov"))
            .DataTableName = "RateEdit_Batch_Lov" : .Column_Caption = "Code, Batch, Selling, Mrp, Stock"
            ' Five columns share the width equally at 0.2 each.
            .Column_Width = "0.2, 0.2, 0.2, 0.2, 0.2" : .Column_Sort = "Batch_Code"
        End With
        Show_List(Lov_Batch, "")
    End Sub

    ''' <summary>The item picked shows its batches; the batch picked shows its prices.</summary>
    Private Sub Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lov_Item.Selected, Lov_Batch.Selected
        Try
            Dim Grid As DataGridView = sender
            If Grid.CurrentRow Is Nothing Then Exit Sub
            ' Appending "" turns a null cell into empty text.
            Dim Cell = Function(Column As String) Grid.Item(Column, Grid.CurrentRow.Index).Value & ""
            Pan_Lov.Visible = False : Lov_Item.Visible = False : Lov_Batch.Visible = False
            ' The grid's parent tells which of the two lists raised the pick.
            If Grid.Parent Is Lov_Item Then
                ' ClearAll runs before the item is set, so prices from an earlier batch do not
                ' stay on screen.
                ClearAll()
                TxtItemCode.Text = Cell("Item_Code") : TxtItemId.Text = Cell("Item_Id") : TxtItemName.Text = Cell("Item_Name")
                Show_Batches()
            Else
                Fill_Batch(Val(Cell("Batch_Code")))
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>"1. Show single price products" lists the items sold at one price in Dgv_Single; pressed again, hides it.</summary>
    Private Sub Cmd_SinglePrice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmd_SinglePrice.Click
        Try
            ' Tag holds the action this click performs. With Tag empty, Show is False: the grid is
            ' hidden and the caption becomes "Show", so the next click shows it.
            Dim Show As Boolean = Cmd_SinglePrice.Tag & "" = "Show"
            Cmd_SinglePrice.Tag = If(Show, "Hide", "Show")
            Cmd_SinglePrice.Text = "&1. " & Cmd_SinglePrice.Tag & " single price products"
            Dgv_Single.Visible = Show
            If Not Show Then Exit Sub
            Con.Remove_DataTable("RateEdit_Single", False)
            Con.Fill_DataSet("Select Item_Code, Item_Id, Item_Name, Item_Selling from Mast_Item where Item_Selling_Type = 1 and Item_Status = 1 order by Item_Name", "RateEdit_Single", False)
            With Dgv_Single
                .ReadOnly = True
                .Rows.Clear()
                For Each Dr As DataRow In Con_DataSet.Tables("RateEdit_Single").Rows
                    ' Val turns a null selling price into 0 before it is formatted.
                    .Rows.Add(Dr("Item_Code"), Dr("Item_Id") & "", Dr("Item_Name") & "", Format(Val(Dr("Item_Selling") & ""), Format_AmtWithPaise))
                Next
                .BringToFront()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Cmd_SinglePrice_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>A product double-clicked in the single price list is picked, and its batches shown.</summary>
    Private Sub Dgv_Single_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Dgv_Single.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        ' The list is visible when double-clicked, so this click toggles it back to hidden.
        Cmd_SinglePrice.PerformClick()
        ClearAll()
        ' Columns 0, 1 and 2 are code, id and name, in the order the rows were added.
        TxtItemCode.Text = Dgv_Single.Item(0, e.RowIndex).Value & "" : TxtItemId.Text = Dgv_Single.Item(1, e.RowIndex).Value & "" : TxtItemName.Text = Dgv_Single.Item(2, e.RowIndex).Value & ""
        Show_Batches()
    End Sub
#End Region

#Region "Fill, save and clear"
    Private Sub Fill_Batch(ByVal Batch_Code As Long)
        Con.Remove_DataTable("RateEdit_Batch", False)
        Con.Fill_DataSet_Params("Select * from Mast_Item_Batch where Batch_Code = @P0", "RateEdit_Batch", Batch_Code)
        ' An unknown batch code leaves every field as it was.
        If Con_DataSet.Tables("RateEdit_Batch").Rows.Count = 0 Then Exit Sub
        Dim Dr As DataRow = Con_DataSet.Tables("RateEdit_Batch").Rows(0)
        Dim Amount = Function(Column As String) Format(Val(Dr(Column) & ""), Format_AmtWithPaise)
        ' A null date shows as blank instead of failing in Format.
        Dim Dt = Function(Column As String) If(IsDBNull(Dr(Column)), "", Format(Dr(Column), "dd/MM/yyyy"))
        TxtBatchCode.Text = Batch_Code : TxtBatchNo.Text = Dr("Batch_Batch_No") & ""
        TxtPkdDt.Text = Dt("Batch_Pkd_Dt") : TxtExpDt.Text = Dt("Batch_Exp_Dt")
        TxtSelling.Text = Amount("Batch_Selling") : TxtMrp.Text = Amount("Batch_Mrp") : TxtStock.Text = Val(Dr("Batch_Cur_Stock") & "")
        TxtWsPrice1.Text = Amount("Batch_WS_Price1") : TxtWsPrice2.Text = Amount("Batch_Ws_Price2") : TxtWsPrice3.Text = Amount("Batch_WS_Price3")
        ' The new prices start equal to the current ones, so saving without editing keeps the same
        ' prices.
        TxtNewSelling.Text = TxtSelling.Text : TxtNewMrp.Text = TxtMrp.Text
        TxtNewSelling.Focus()
    End Sub

    ''' <summary>Writes the new prices to the batch and the item; False, with the reason shown, when they can't be.</summary>
    Private Function UpdateData() As Boolean
        Try
            ' The checks run in order, and the first one that fails stops the save. For example, a
            ' new selling price of 120 with a new MRP of 100 passes the second check and is
            ' refused by the third.
            If Entry_Refused(Val(TxtBatchCode.Text) = 0, TxtItemName, "Please select the product and its batch") Then Return False
            If Entry_Refused(Val(TxtNewSelling.Text) <= 0, TxtNewSelling, "New Selling cannot be empty") Then Return False
            If Entry_Refused(Val(TxtNewSelling.Text) > Val(TxtNewMrp.Text), TxtNewMrp, "New Selling must be less than or equal to New Mrp") Then Return False
            ' A single price product (Item_Selling_Type 1) sells every batch at one price: all its batches change.
            Dim Single_Price As Boolean = Val(Con.GetValue_Params("Select Item_Selling_Type from Mast_Item where Item_Code = @P0", Val(TxtItemCode.Text)) & "") = 1
            ' The change is kept for the price change report (4017), with the batch's prices before it.
            Dim Old As DataRow = Con_DataSet.Tables("RateEdit_Batch").Rows(0)
            ' RE_No is the highest existing number plus 1, so it is 1 on an empty table. The old
            ' wholesale prices come from the row Fill_Batch loaded, and the new ones from the
            ' wholesale textboxes.
            Dim Msg As String = Insert_Audit_Change_Selling(Val(Con.GetValue("Select isnull(max(RE_No), 0) + 1 from Audit_Rate_Edit") & ""), Val(TxtItemCode.Text), Val(TxtBatchCode.Text),
                                                            Val(TxtSelling.Text), Val(TxtMrp.Text), Val(TxtBatchCode.Text), Val(TxtNewSelling.Text), Val(TxtNewMrp.Text), Login_Id, Till_Name,
                                                            Val(Old("Batch_WS_Price1") & ""), Val(TxtWsPrice1.Text), Val(Old("Batch_Ws_Price2") & ""), Val(TxtWsPrice2.Text),
                                                            Val(Old("Batch_WS_Price3") & ""), Val(TxtWsPrice3.Text))
            ' A non-empty message from the audit insert stops the save before any price is
            ' written; the Catch below shows it.
            If Msg <> "" Then Throw New Exception(Msg)
            ' Both codes are always passed. A single price item matches on @P6, so every batch of
            ' the item gets the new prices; otherwise @P5 limits the change to the chosen batch.
            Con.Execute_Params("Update Mast_Item_Batch set Batch_Selling = @P0, Batch_Mrp = @P1, Batch_WS_Price1 = @P2, Batch_Ws_Price2 = @P3, Batch_WS_Price3 = @P4, Ts = getdate() where " & If(Single_Price, "Batch_Item_Code = @P6", "Batch_Code = @P5"),
                               Val(TxtNewSelling.Text), Val(TxtNewMrp.Text), Val(TxtWsPrice1.Text), Val(TxtWsPrice2.Text), Val(TxtWsPrice3.Text), Val(TxtBatchCode.Text), Val(TxtItemCode.Text))
            ' The item's own prices are updated in both cases.
            Con.Execute_Params("Update Mast_Item set Item_Selling = @P0, Item_Mrp = @P1 where Item_Code = @P2", Val(TxtNewSelling.Text), Val(TxtNewMrp.Text), Val(TxtItemCode.Text))
            Bp_Confirm("Price of " & TxtItemName.Text & " updated", "Price Change", MessageBoxIcon.Information)
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Sub ClearAll()
        ' Only textboxes placed directly in Panel_General are cleared; controls inside nested
        ' containers keep their text.
        For Each Txt As Control In Panel_General.Controls
            If TypeOf Txt Is TextBox Then Txt.Text = ""
        Next
        TxtItemName.Focus()
    End Sub
#End Region

End Class
