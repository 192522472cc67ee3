' Drives the reorder screen: picking a floor, outlet or suggestion mode rebuilds the distributor
' or suggestion choices and shows only the inputs that mode needs, and typing in the search box
' either opens an item pick-list or jumps the item grid to the matching row. The shared Sql string
' and the Con data set carry queries and results between methods, and the named tables are dropped
' and refilled on each load. Pick-lists (distributor, held transactions, purchase reprint, item
' search) are shown over Pan_Lov after Hide_Panel_ForLov runs. Prop_Tran_Type selects the
' behaviour: schedule upload skips stock and order-value refreshes, and only reorder and indent
' request use the search pick-list.
Partial Public Class FrmReorder
    Inherits System.Windows.Forms.Form

    Private Prop_Tran_Type As ClsTransaction.Transaction
    Private CmbFloor As New System.Windows.Forms.ComboBox
    Private Reorder_Dv As DataView
    Private Hold_TableName_Head As String
    Private Pan_Lov As New System.Windows.Forms.Panel
    Private Txt_DistCode As New ZendeNo.Bp_TextBox
    Private Txt_DistName As New ZendeNo.Bp_TextBox
    Private Cmb_OutletName As New System.Windows.Forms.ComboBox
    Private Dtp_FromDt As New System.Windows.Forms.DateTimePicker
    Private Dtp_ToDt As New System.Windows.Forms.DateTimePicker
    Private TxtReOrderDays As New ZendeNo.Bp_TextBox
    Private TxtOrderDays As New ZendeNo.Bp_TextBox
    Private Cmb_SugQty As New System.Windows.Forms.ComboBox
    Private Cmb_Days As New System.Windows.Forms.ComboBox
    Private Clb_Dept As New System.Windows.Forms.CheckedListBox
    Private Txt_Search As New ZendeNo.Bp_TextBox
    Private Lov_Search As New ZendeNo.Bp_Lov
    Private Dgv_Item As New Bp_Dgv
    Private Lov_Dist As New ZendeNo.Bp_Lov
    Private Lov_Reprint As New ZendeNo.Bp_Lov
    Private Lov_HoldTran As New ZendeNo.Bp_Lov
    Private Lov_HoldTran_Dtl As New DataGridView
    Dim FlexRord_Item_Name As String
    Dim FlexRord_Ord_Qty As String

    Private Sub ComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim c As ComboBox = CType(sender, ComboBox)
            If c.Name = CmbFloor.Name Then
                Sql = "select Dist_Code, Dist_Id, Dist_Name, Dist_GST_Number, Dist_Mobile_1, Dist_Mobile_2, Dist_Odays"
                Sql += " from Mast_Distributor "
                Sql += " where Dist_Status = 1"
                ' Index 0 is the 'All' entry (code 0) that Set_Item_Floor adds first, so
                ' distributors are limited to those supplying items on that floor only when a real
                ' floor is chosen.
                If CmbFloor.SelectedIndex > 0 Then
                    Sql += " And Dist_code in ("
                    Sql += " select DistItem_Dist_Code from Mast_Dist_Item_Dtl With (nolock)"
                    Sql += " inner join mast_item With (nolock) on Item_Code=DistItem_Item_Code"
                    Sql += " where Item_Floor=" & Val(CmbFloor.Items(CmbFloor.SelectedIndex).itemdata_id) & ")"
                End If
                Show_Lov_Dist(Sql)
            ElseIf c.Name = Cmb_OutletName.Name Then
                ' Changing the outlet rebuilds the suggestion list from scratch; SelectedIndex 0
                ' then picks the first entry Set_Outlet_SugQty adds, "Last N day sales".
                Dim ListItems As New List(Of ItemData)()
                With Cmb_SugQty
                    Set_Outlet_SugQty(ListItems)
                    .DataSource = ListItems
                    .DisplayMember = "ItemData_Name"
                    .ValueMember = "ItemData_Id"
                    .SelectedIndex = 0
                End With
            ElseIf c.Name = Cmb_Days.Name Then
            Else
                ' Any other combo box lands here. Every period and day input is hidden and cleared
                ' first, so each branch below only has to show the ones its mode needs.
                Dtp_FromDt.Visible = False
                Dtp_ToDt.Visible = False
                TxtReOrderDays.Visible = False
                TxtOrderDays.Visible = False
                TxtReOrderDays.Text = ""
                TxtOrderDays.Text = ""
                If c.SelectedValue = Reorder_Sug_Qty.Last_N_day_sales Then
                    ' Stretches the order-days box leftward so it starts where the reorder-days
                    ' box starts while its right edge stays put: with ReOrder Left 100, Order Left
                    ' 160 and Width 50, Width becomes 160+50-100 = 110 and Left 100, so the right
                    ' edge stays at 210. Running it again leaves the width unchanged.
                    TxtOrderDays.Width = TxtOrderDays.Left + TxtOrderDays.Width - TxtReOrderDays.Left
                    TxtOrderDays.Left = TxtReOrderDays.Left
                    TxtOrderDays.Visible = True
                ElseIf c.SelectedValue = Reorder_Sug_Qty.Reorder_Days Then
                    ' Places the order-days box just right of the reorder-days box with a 5-pixel
                    ' gap: ReOrder Left 100 and Width 60 give Order Left 165 and Width 55.
                    TxtOrderDays.Width = TxtReOrderDays.Width - 5
                    TxtOrderDays.Left = TxtReOrderDays.Left + TxtReOrderDays.Width + 5
                    TxtReOrderDays.Visible = True
                    TxtOrderDays.Visible = True
                    Fill_Dist_Reorder_Days()
                ElseIf c.SelectedValue = Reorder_Sug_Qty.Sales_for_the_period Then
                    Dtp_FromDt.Visible = True
                    Dtp_ToDt.Visible = True
                ElseIf c.SelectedValue = Reorder_Sug_Qty.None Then
                    Lov_Dist.Default_Filter = ""
                    Lov_Dist.Display()
                ElseIf c.SelectedValue = Reorder_Sug_Qty.Sunday Or
                        c.SelectedValue = Reorder_Sug_Qty.Monday Or
                        c.SelectedValue = Reorder_Sug_Qty.Tuesday Or
                        c.SelectedValue = Reorder_Sug_Qty.Wednesday Or
                        c.SelectedValue = Reorder_Sug_Qty.Thursday Or
                        c.SelectedValue = Reorder_Sug_Qty.Friday Or
                        c.SelectedValue = Reorder_Sug_Qty.Saturday Then
                    ' The selected value minus 100 is matched as a substring of Dist_Odays, so the
                    ' distributor list keeps only rows whose Dist_Odays text contains that number.
                    Lov_Dist.Default_Filter = "Dist_Odays like '%" & c.SelectedValue - 100 & "%'"
                    Lov_Dist.Display()
                End If
            End If
            c = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ComboBox_SelectedValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Fill_Dist_Reorder_Days()
        Dim ds_reorder As New DataView
        Try
            ' Reads the two day counts for the distributor in Txt_DistCode. If no row comes back,
            ' ds_reorder(0) raises an index error, which the catch reports, and both boxes stay
            ' empty.
            Sql = "Select Dist_Reorder_Days,Dist_Order_Days From Mast_Distributor Where Dist_code=" & Val(Txt_DistCode.Text) & ""
            Con.Remove_DataTable("Dist_reorder_days", False)
            Con.Fill_DataSet(Sql, "Dist_reorder_days", False)
            ds_reorder = New DataView(Con.Con_DataSet.Tables("Dist_reorder_days"), "", "", DataViewRowState.CurrentRows)
            TxtReOrderDays.Text = ds_reorder(0)("Dist_Reorder_Days") & ""
            TxtOrderDays.Text = ds_reorder(0)("Dist_Order_Days") & ""
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Dist_Reorder_Days", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Set_Outlet_SugQty(ByRef cListItems As List(Of ItemData))
        ' ComboBox of Suggested Quantity Auto Setting
        If Cmb_OutletName Is Nothing Then Exit Sub
        ' Appends to the caller's list, which the caller then binds as the combo's DataSource. The
        ' third entry depends on the outlet: value 8 only when the selected outlet is the
        ' configured outlet and the module type is "DC", otherwise value 7.
        With cListItems
            .Add(New ItemData("Last N day sales", 4))
            .Add(New ItemData("Sales for the period", 3))
            If Config_Var_Outlet_Code_Value = Cmb_OutletName.SelectedValue And Inst_Module_Outlet_Type = "DC" Then
                .Add(New ItemData("Auto Indent (All Outlets)", 8))
            Else
                .Add(New ItemData("Auto Indent", 7))
            End If
        End With
    End Sub

    Private Sub Set_Item_Floor()
        Dim dv_Item_Floor As New DataView
        Try
            ' Distinct keeps exactly one 'All' row with code 0 however many floors exist, and
            ' Union All puts it beside the active floors. If Mast_Floor has no rows, no 'All' row
            ' comes back either, and SelectedIndex = 0 below raises an error that the catch
            ' reports.
            Sql = "Select Distinct 'All' As Floor_Name, 0 as Floor_Code from Mast_Floor "
            Sql += " Union All"
            Sql += " Select Floor_Name, Floor_Code from Mast_Floor where Floor_Status = 1 "
            Con.Remove_DataTable("Item_Floor", False)
            Con.Fill_DataSet(Sql, "Item_Floor", False)
            dv_Item_Floor = New DataView(Con_DataSet.Tables("Item_Floor"), "", "", DataViewRowState.CurrentRows)
            With CmbFloor
                Dim idx As Integer, txt As String
                txt = .Text
                ' The combo is refilled from scratch, so repeated calls do not duplicate floors.
                ' Each ItemData carries the floor code that ComboBox_SelectedValueChanged later
                ' reads as itemdata_id.
                .Items.Clear()
                For idx = 0 To Con_DataSet.Tables("Item_Floor").Rows.Count - 1
                    .Items.Add(New ItemData(dv_Item_Floor(idx).Item("Floor_Name").ToString, dv_Item_Floor(idx).Item("Floor_Code").ToString))
                Next
                .SelectedIndex = 0
            End With

            ' The items now hold their own copies of name and code, so the temporary table is no
            ' longer needed.
            Con.Remove_DataTable("Item_Floor", False)
            dv_Item_Floor.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Item_Floor", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#Region " Textbox "

    Private Sub TextBox_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim txt As TextBox = CType(sender, TextBox)
            If txt.Name = Txt_DistName.Name Then
                ' Editing the name drops any distributor code already chosen, so the code never
                ' points to a different distributor than the name shown, and the grid is emptied
                ' with it.
                If Val(Txt_DistCode.Text) > 0 Then Txt_DistCode.Text = ""
                Clear_Grid()
            ElseIf txt.Name = Txt_Search.Name Then
                ' Searching runs only once a distributor has been chosen, meaning a code that is
                ' neither blank nor "0".
                If Txt_DistCode.Text <> "" And Txt_DistCode.Text <> "0" Then Show_Search_Text(txt.Text, False)
            End If
            txt = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_Changed", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            ' Setting SuppressKeyPress stops the Enter keystroke from reaching any control. The
            ' branches below then decide whether Enter opens a pick-list, moves focus or tabs
            ' onward.
            If e.KeyCode = Keys.Enter Then e.SuppressKeyPress = True
            With sender
                If .name = Txt_DistName.Name Then
                    If e.KeyCode = Keys.Enter Then
                        ' Enter on the name box opens a pick-list only while no distributor code
                        ' is set. Schedule upload uses the schedule list; every other type looks
                        ' up the typed text.
                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
                            If Val(Txt_DistCode.Text) = 0 Then Show_Schedule_Lov()
                        Else
                            If Val(Txt_DistCode.Text) = 0 Then Show_Dist_Lov(.text)
                        End If
                    End If
                ElseIf .name = Cmb_Days.Name Then
                    If e.KeyCode = Keys.Enter Then
                        ' Without a distributor there is nothing to move on to, so focus goes back
                        ' to the name box.
                        If Val(Txt_DistCode.Text) = 0 Then
                            Txt_DistName.Focus()
                        Else
                            e.Handled = True
                            SendKeys.Send("{tab}")
                        End If
                    End If

                ElseIf .name = Txt_Search.Name Then
                    If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest Then
                        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                            ' While the item pick-list is open, Enter, Up and Down are forwarded
                            ' to the list's own search-box handler. The list then moves or selects
                            ' while the caret stays in Txt_Search.
                            If Lov_Search.Visible = True Then
                                e.Handled = True
                                e.SuppressKeyPress = True
                                Lov_Search.TxtSearch_KeyDown(Lov_Search.TxtSearch, New System.Windows.Forms.KeyEventArgs(e.KeyCode))
                            End If
                        End If
                    End If
                Else
                    If e.KeyCode = Keys.Enter Then
                        e.Handled = True
                        SendKeys.Send("{tab}")
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

    Private Sub Show_Search_Text(ByVal SearchText As String, ByVal isLOV As Boolean)
        ' For reorder and indent request, the item pick-list opens on the first non-empty typed
        ' text and closes when a pick comes back from it (isLOV True). The Up/Down
        ' move-to-next-control flags are switched off while it is open, so the arrows can drive
        ' the list.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest Then
            If SearchText <> "" And isLOV = False And Lov_Search.Visible = False Then
                Txt_Search.UpKey_Move_NextControl = False
                Txt_Search.DownKey_Move_NextControl = False
                Lov_Search.Visible = True
                Lov_Search.BringToFront()
            ElseIf isLOV = True And Lov_Search.Visible = True Then
                Txt_Search.UpKey_Move_NextControl = True
                Txt_Search.DownKey_Move_NextControl = True
                Lov_Search.Visible = False
            End If
        End If

        If (Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest) And isLOV = False And Lov_Search.Visible = True Then
            With Lov_Search
                Dim redis As Boolean = False
                ' Copies just four columns of the current reorder rows into a table named for the
                ' pick-list and registers it with Con in place of any earlier copy. dvfil keeps
                ' the rows whose Item_Id starts with the typed text; single quotes are doubled so
                ' they cannot break the filter expression.
                Dim dt As DataTable = Reorder_Dv.ToTable(.DataTableName, False, "Distitem_Item_Code", "Item_Id", "Item_Name", "Mrp")
                Dim dvfil As New DataView(dt, "Item_Id like '" & Replace(SearchText, "'", "''") & "%'", "Item_Id", DataViewRowState.CurrentRows)
                Con.Remove_DataTable(.DataTableName, False)
                Con.Add_DataTable(dt)
                ' When the text matches the start of some Item_Id, the list is sorted by id;
                ' otherwise by name. The LOV reloads on every id match and when the sort column
                ' changes to name, and the typed text is passed to its own search box at the end.
                If dvfil.Count > 0 And SearchText <> "" Then
                    If .Column_Sort <> "Item_Id" Then
                        .Column_Sort = "Item_Id"
                    End If
                    .Sql_DataView = dvfil
                    redis = True
                Else
                    If .Column_Sort <> "Item_Name" Then
                        .Column_Sort = "Item_Name"
                        .Sql_DataView = New DataView(dt, "", .Column_Sort, DataViewRowState.CurrentRows)
                        redis = True
                    End If
                End If
                If redis Then .Display()
                ' The typed text is always copied into the list's own search box, whether or not
                ' the list was reloaded.
                .TxtSearch.Text = SearchText
            End With

        Else
            ' Reached for the other transaction types, after a pick-list selection, or while the
            ' list is hidden. It jumps the grid to the first item whose name starts with the text:
            ' with empty text, Like '%' matches every row, so the alphabetically first item is
            ' chosen.
            Dim dvfil As New DataView
            Dim idx As Integer = 0
            dvfil = New DataView(Reorder_Dv.ToTable, "Item_Name Like '" & Replace(SearchText, "'", "''") & "%'", "Item_Name", DataViewRowState.CurrentRows)
            If dvfil.Count = 0 Then Exit Sub
            With Dgv_Item
                Dim col As DataGridViewColumn = .SortedColumn
                ' When the grid is sorted on some other column it is re-sorted by item name
                ' ascending. An unsorted grid is left as it is.
                If col Is Nothing Then
                Else
                    If col.Name <> "FlexRord_Item_Name" Then
                        If .SortOrder = Windows.Forms.SortOrder.Descending Then .Sort(.Columns(FlexRord_Item_Name), System.ComponentModel.ListSortDirection.Ascending)
                        .Sort(.Columns(FlexRord_Item_Name), System.ComponentModel.ListSortDirection.Ascending)
                    End If
                End If
                ' DataView.Find searches on the view's Sort key, so this relies on Reorder_Dv
                ' being sorted by Item_Name. The returned position is used directly as the grid
                ' row whose order-quantity cell gets focus, and a name not found leaves the
                ' current cell unchanged.
                idx = Reorder_Dv.Find(dvfil(0)("Item_Name"))
                If idx < 0 Then Exit Sub
                .CurrentCell = .Item(FlexRord_Ord_Qty, idx)
            End With
        End If
    End Sub

#Region " LOV "

    Private Sub Obj_LovSelected(ByVal sender As Object, ByVal lovname As String, ByVal e As System.EventArgs)
        Try
            If lovname = Lov_Search.Name Then
                If sender Is Nothing Then Exit Sub
                Dim Row As DataGridViewRow = CType(sender, DataGridViewRow)
                ' The chosen row's item name is passed with isLOV True, which closes the pick-list
                ' and then moves the grid to that item. The search box is emptied first, so the
                ' next typing starts a new search.
                Dim It_Name As String = Row.Cells("Item_name").Value & ""
                Txt_Search.Text = ""
                Show_Search_Text(It_Name, True)
                Row = Nothing
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_LovSelected")
        End Try
    End Sub
#End Region

    Private Sub Obj_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With sender
                If .name = Clb_Dept.Name Then
                    With Clb_Dept
                        .BackColor = ModCommon_Variables.UserColourTextBackColor
                        .ForeColor = ModCommon_Variables.UserColourTextForeColor
                    End With
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_GotFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Obj_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With sender
                If .name = Clb_Dept.Name Then
                    With Clb_Dept
                        ' Removes only the highlight on leaving. In a CheckedListBox, selection is
                        ' separate from the checked state, so the departments already ticked stay
                        ' ticked.
                        .ClearSelected()
                    End With
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_LostFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#Region " Dgv_Rowenter "

    Private Sub Dgv_Rowenter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Try
            Dim Dgv As Bp_Dgv = CType(sender, Bp_Dgv)
            If Dgv.Name = Dgv_Item.Name Then
                If Dgv.CurrentCell Is Nothing Then Exit Sub
                ' Schedule upload shows no stock panels. For the other types, the HQ stock and the
                ' stock and sales figures are refreshed for the row just entered.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
                Else
                    Fill_Hq_Stock(e.RowIndex)
                    Fill_Stock_Sales(e.RowIndex)
                End If
            End If
            Dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_RowEnter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

    Private Sub Dgv_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Try
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
            Else
                ' The order value total is recalculated after every edit, except during schedule
                ' upload.
                Show_order_values("Order Value : ")
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellEndEdit", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Dgv_CellvalueChanged(ByVal Sender As Object, ByVal e As DataGridViewCellEventArgs)
        Try
            Dim colidx As Integer = e.ColumnIndex
            Dim rowidx As Integer = e.RowIndex
            ' Keeps each cell's Tag equal to the value it was last changed to.
            Dgv_Item.Item(colidx, rowidx).Tag = Dgv_Item.Item(colidx, rowidx).Value
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellEndEdit", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub Show_HoldTran_Lov()
        Dim dv_tran_Head As New DataView
        Try
            Hide_Panel_ForLov()
            With Lov_HoldTran
                ' Lists held transactions for the current till from the table named in
                ' Hold_TableName_Head, with the date formatted by SQL Server style 103
                ' (dd/mm/yyyy). Single quotes in the till name are doubled to keep the literal
                ' intact.
                .Sql_Query = "Select Hold_Ref_Name, convert(varchar(10),Hold_Dt, 103) as Hold_Dt, Hold_No, Hold_Amount" &
                            " from " & Hold_TableName_Head & " where Hold_Ctr = '" & Replace(Till_Name, "'", "''") & "'"
                .Display()
                .Visible = True
                Pan_Lov.Visible = True
                ' The detail grid is cleared so no lines from an earlier held transaction show
                ' before a new one is chosen.
                Lov_HoldTran_Dtl.Rows.Clear()
                Lov_HoldTran_Dtl.Visible = True
                .Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_HoldTran_Lov", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            dv_tran_Head = Nothing
        End Try
    End Sub

    Private Sub Show_Dist_Lov(ByVal Data As String)
        Dim Dist_Idx, Idx As Integer
        Dim dv_distlov As New DataView
        Try
            ' Lookup_DistCode returns a row position in the pick-list's view when the typed text
            ' resolves to one distributor. That row is then loaded straight into the form without
            ' showing the list.
            dv_distlov = Lov_Dist.Get_DataView
            Dist_Idx = Lookup_DistCode(Data, Lov_Dist, dv_distlov)
            If Dist_Idx >= 0 Then
                Fill_Dist_Data(0, dv_distlov, False, Dist_Idx, True)
            Else
                Hide_Panel_ForLov()
                With Lov_Dist
                    ' The list is loaded from the database only when it has no rows yet, so a list
                    ' that is already filled is reused and just filtered by the typed text.
                    If .Mast_Lov.RowCount <= 0 Then .Display()
                    .TxtSearch.Text = Data
                    ' A TextBox clamps SelectionStart to the text length, so Length + 1 puts the
                    ' caret at the end of the pre-filled text.
                    .TxtSearch.SelectionStart = Data.Length + 1
                    .TxtSearch.Tag = -1
                    .Visible = True
                    Pan_Lov.Visible = True
                    .Focus()
                End With
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Dist_Lov", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            dv_distlov = Nothing
        End Try
    End Sub

    Private Sub Show_Purchase_Reprint()
        Hide_Panel_ForLov()
        With Lov_Reprint
            .Top = 0
            .Height = Pan_Lov.Height
            Sql = "select PurOrd_no as PurOrd_no"
            Sql += ", PurOrd_ref_no"
            Sql += ", convert(varchar(10),PurOrd_Date,103) PurOrd_Date"
            Sql += ", PurOrd_Net_Amt"
            ' The left outer join keeps open orders (status 0) that have no matching distributor,
            ' showing a blank name for them.
            Sql += ", isnull(Dist_name, '') Dist_name"
            Sql += " from tran_PurcOrd_head with (nolock)"
            Sql += " left outer join Mast_Distributor with (nolock) on dist_code = PurOrd_Dist_Code"
            Sql += " Where PurOrd_Status = 0"
            .Sql_Query = Sql
            ' The leading empty caption with width 0 hides the first column, PurOrd_no. The other
            ' widths are fractions, and together they fill the list.
            .Column_Caption = ",OrdNo,OrdDate,Amount,Distributor"
            .Column_Width = "0,0.08,.2,.12,.6"

            ' Sorting by PurOrd_no descending puts the newest orders at the top.
            .Column_Sort = "PurOrd_no"
            .Column_Sort_Order = "Desc"
            .DataTableName = "Purchase_Order_Reprint_Lov"
            .Display()
            .Visible = True
            Pan_Lov.Visible = True
            .Focus()
        End With
    End Sub

End Class
