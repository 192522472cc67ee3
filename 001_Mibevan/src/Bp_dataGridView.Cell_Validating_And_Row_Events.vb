' Validates cell edits and handles focus, row, formatting and editing-control events for a
' data-entry grid whose rules change with the transaction type held in Prop_Transaction.
' OnCellValidating reads the current column name once and runs each column's checks in turn. A
' rejected entry is reverted with CancelEdit and e.Cancel, and the reason is raised through
' Item_ShowMsg or Item_ShowStatus. Some edits instead write dependent cells, such as the salesman
' code or the tax code. Row, value-change and editing-control overrides raise events or restyle
' rows for the hosting form, and most of them catch errors and report them through ShowErrorMsg.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data
Partial Public Class Bp_dataGridView
    Inherits DataGridView

#Region "Declarations"
    ''' <summary>
    ''' Gates the focus overrides: while False they return early, so neither the cell selection nor
    ''' the base GotFocus/LostFocus event runs.
    ''' </summary>
    Private Allow_RowCol_Change As Boolean
    ''' <summary>
    ''' Set at the start of each validation and compared against upper-cased literals, so a match
    ''' depends on Get_Column_Name returning the name in upper case.
    ''' </summary>
    Private Current_Column_Name As String
    ''' <summary>
    ''' Chooses which validation and display rules apply; most checks below test this value before
    ''' doing anything.
    ''' </summary>
    Private Prop_Transaction As ClsTransaction.Transaction
    Private Prop_Track_CurrentRow As Boolean

    ''' <summary>
    ''' Zero turns the quantity ceiling off; any other value limits the absolute quantity.
    ''' </summary>
    Private Prop_Allow_Line_Item_Maximum_Qty As Double
    Private Prop_Purchase_Type As Integer
    Private Prop_Allow_Max_Item_Discount As Boolean
    ''' <summary>
    ''' Together with the allow flag and the maximum, decides whether a discount above
    ''' Prop_Max_Item_Discount asks for admin approval.
    ''' </summary>
    Private Prop_Get_Aproval_Max_Item_Discount As Boolean
    Private Prop_Max_Item_Discount As Double
    ''' <summary>
    ''' When True, a named row on a meter-configured item cannot keep a zero quantity;
    ''' Prop_Focus_Zero_Mtr does the same for the meter columns.
    ''' </summary>
    Private Prop_Focus_Zero_Qty As Boolean
    Private Prop_Focus_Zero_Mtr As Boolean
    ''' <summary>
    ''' Filtered in place during salesman validation and reset to an empty filter afterwards.
    ''' </summary>
    Private Prop_SaleMan_Dv As DataView

#End Region

    Protected Overrides Sub OnCellValidating(e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        Try
            Current_Column_Name = Get_Column_Name

            If Current_Column_Name = "Qty".ToUpper Then
                ' The cell is named as its column is spelled: Mono's grid finds a column by the exact name.
                If Me.Item("Qty", Me.CurrentRow.Index).Tag & "" <> "" Then
                    Dim Tb_tag As String()
                    ' The Qty tag holds "min:max". A bound of 0 is skipped. With tag "5:20",
                    ' entering 3 fails the first test and 25 fails the second. The Contains guard
                    ' comes before any use of Tb_tag(1), which would not exist without a colon.
                    Tb_tag = Split(Me.Item("Qty", Me.CurrentRow.Index).Tag, ":")
                    If Me.Item("Qty", Me.CurrentRow.Index).Tag.ToString.Contains(":") Then
                        If Val(Tb_tag(0)) > 0 And Val(e.FormattedValue) < Val(Tb_tag(0)) Then
                            RaiseEvent Item_ShowMsg("Qty", "Entered Qty cannot be less than [" & Val(Tb_tag(0)) & "]", MessageBoxIcon.Error)
                            CancelEdit()
                            e.Cancel = True
                        End If
                        If Val(Tb_tag(1)) > 0 And Val(e.FormattedValue) > Val(Tb_tag(1)) Then
                            RaiseEvent Item_ShowMsg("Qty", "Entered Qty cannot be greater than [" & Val(Tb_tag(1)) & "]", MessageBoxIcon.Error)
                            CancelEdit()
                            e.Cancel = True
                        End If
                    End If
                End If
                If Prop_Transaction = ClsTransaction.Transaction.nt_sales Then
                    If Not Get_Role_Allow(0, RoleFeature.Sales, 1000003, Role_Rights_Dv, True) Then
                        ' Without role feature 1000003, a line with no return quantity cannot have
                        ' its positive quantity lowered. With an existing Qty of 5, entering 3 is
                        ' reverted, and no message is raised.
                        If Val(Me.Item("Return_Qty", Me.CurrentRow.Index).Value) = 0 And Val(Me.Item("Qty", Me.CurrentRow.Index).Value) > 0 And Val(e.FormattedValue) < Val(Me.Item("Qty", Me.CurrentRow.Index).Value) Then
                            CancelEdit()
                            e.Cancel = True
                        End If
                    End If
                    If Not Get_Role_Allow(0, RoleFeature.Sales, 1000011, Role_Rights_Dv, True) Then ' Ability to Sales -ve qty
                        ' A negative quantity is refused only when Return_Qty is 0, so return
                        ' lines keep negative entry.
                        If Val(Me.Item("Return_Qty", Me.CurrentRow.Index).Value) = 0 And Val(e.FormattedValue) < 0 Then
                            RaiseEvent Item_ShowMsg("Return Qty", "Qty return cannot be accepted", MessageBoxIcon.Error)
                            CancelEdit()
                            e.Cancel = True
                        End If
                    End If

                    If Val(Prop_Allow_Line_Item_Maximum_Qty) <> 0 Then
                        ' The sales ceiling applies only when the stored quantity is nonzero and
                        ' under the limit. With a limit of 100 and a stored Qty of 10, entering
                        ' 150 is rejected. A line whose stored Qty is still 0 skips this check.
                        If Val(Me.Item("Return_Qty", Me.CurrentRow.Index).Value) = 0 And Val(Me.Item("Qty", Me.CurrentRow.Index).Value) <> 0 And Math.Abs(Val(Me.Item("Qty", Me.CurrentRow.Index).Value)) < Val(Prop_Allow_Line_Item_Maximum_Qty) And Math.Abs(Val(e.FormattedValue)) > Val(Prop_Allow_Line_Item_Maximum_Qty) Then
                            RaiseEvent Item_ShowMsg("Qty", "Entered Qty cannot be greater than [" & Val(Prop_Allow_Line_Item_Maximum_Qty) & "]", MessageBoxIcon.Error)
                            CancelEdit()
                            e.Cancel = True
                        End If
                    End If
                End If
                If Prop_Transaction = ClsTransaction.Transaction.Nt_StockUpdate Then
                    If Val(Prop_Allow_Line_Item_Maximum_Qty) <> 0 Then
                        ' Stock update compares the absolute value, so with a limit of 100 both
                        ' 150 and -150 are rejected. Opening stock below uses the same rule.
                        If Math.Abs(Val(e.FormattedValue)) > Val(Prop_Allow_Line_Item_Maximum_Qty) Then
                            RaiseEvent Item_ShowMsg("Qty", "Entered Qty cannot be greater than [" & Val(Prop_Allow_Line_Item_Maximum_Qty) & "]", MessageBoxIcon.Error)
                            CancelEdit()
                            e.Cancel = True
                        End If
                    End If
                End If

                If Prop_Transaction = ClsTransaction.Transaction.Nt_OpeningStock Then
                    If Val(Prop_Allow_Line_Item_Maximum_Qty) <> 0 Then
                        If Math.Abs(Val(e.FormattedValue)) > Val(Prop_Allow_Line_Item_Maximum_Qty) Then
                            RaiseEvent Item_ShowMsg("Qty", "Entered Qty cannot be greater than [" & Val(Prop_Allow_Line_Item_Maximum_Qty) & "]", MessageBoxIcon.Error)
                            CancelEdit()
                            e.Cancel = True
                        End If
                    End If
                End If
                ' Skipped when the grid has no Meter_Conf column. The status is cleared first, so
                ' a message from an earlier failure does not linger.
                If Get_Column_Index("Meter_Conf".ToUpper) >= 0 Then
                    If Prop_Focus_Zero_Qty = True And Val(Me.Item("Meter_Conf", Me.CurrentRow.Index).Value) = 1 Then
                        RaiseEvent Item_ShowStatus("")
                        If Trim(Me.Item("Name", Me.CurrentRow.Index).Value) <> "" And Val(Me.Item("Return_Qty", Me.CurrentRow.Index).Value) = 0 And Val(e.FormattedValue) = 0 Then
                            RaiseEvent Item_ShowStatus("Quantity cannot be empty ...")
                            CancelEdit()
                            e.Cancel = True
                        End If
                    End If
                End If
            End If

            If Current_Column_Name = "Meter".ToUpper Or Current_Column_Name = "MeterDummy".ToUpper Then
                ' Unlike the Qty branch, this one reads Meter_Conf without first checking that the
                ' column exists.
                If Prop_Focus_Zero_Mtr = True And Val(Me.Item("Meter_Conf", Me.CurrentRow.Index).Value) = 1 Then
                    RaiseEvent Item_ShowStatus("")
                    If Trim(Me.Item("Name", Me.CurrentRow.Index).Value) <> "" And Val(Me.Item("Return_Qty", Me.CurrentRow.Index).Value) = 0 And Val(e.FormattedValue) = 0 Then
                        RaiseEvent Item_ShowStatus("Meter cannot be empty ...")
                        CancelEdit()
                        e.Cancel = True
                    End If
                End If
            End If

            If Current_Column_Name = "SalesMan_Name".ToUpper Then

                ' Single quotes are doubled so the typed text stays a literal inside the RowFilter
                ' expression. An exact match on SalesMan_Id is tried first; only if none matches
                ' is the text used as a name prefix.
                Prop_SaleMan_Dv.RowFilter = "SalesMan_Id = '" & Replace(e.FormattedValue & "", "'", "''") & "'"
                If Prop_SaleMan_Dv.Count = 0 Then
                    Prop_SaleMan_Dv.RowFilter = "SalesMan_Name like '" & Replace(e.FormattedValue & "", "'", "''") & "%'"
                End If
                If Prop_SaleMan_Dv.Count = 0 Then
                    RaiseEvent Item_ShowMsg("Sales Man", "Sales Man [" & e.FormattedValue & "] not found", MessageBoxIcon.Error)
                    CancelEdit()
                    e.Cancel = True
                ElseIf Prop_SaleMan_Dv.Count = 1 Then
                    CancelEdit()
                    Me.Item("SalesMan_Code", Me.CurrentRow.Index).Value = Val(Prop_SaleMan_Dv.Item(0).Item("SalesMan_Code") & "")
                    Me.Item("SalesMan_Name", Me.CurrentRow.Index).Value = Prop_SaleMan_Dv.Item(0).Item("SalesMan_Name") & ""
                Else
                    ' Several matches raise SalesMan_ShowLOV with the row and the search text so
                    ' the host can offer a choice; an empty search raises nothing.
                    Dim Search As String
                    Search = e.FormattedValue
                    If Search <> "" Then
                        CancelEdit()
                        RaiseEvent SalesMan_ShowLOV(e.RowIndex, Search)
                    End If
                End If
                ' Clearing the filter leaves the shared view unfiltered for its next use.
                Prop_SaleMan_Dv.RowFilter = ""
            End If

            If Current_Column_Name = "WS_Price1".ToUpper Or Current_Column_Name = "WS_Price2".ToUpper Or Current_Column_Name = "WS_Price3".ToUpper Then
                ' A wholesale price above the row's MRP is rejected. With an MRP of 100, entering
                ' 120 fails and 100 passes.
                If Val(e.FormattedValue) > Val(Me.Item("Mrp", e.RowIndex).Value) Then
                    RaiseEvent Item_ShowMsg("WholeSale", "Whole Sale Price [" & Format(Val(e.FormattedValue), Format_AmtWithPaise) & "] cannot be greater than MRP [" & Format(Val(Me.Item("Mrp", e.RowIndex).Value), Format_AmtWithPaise) & "]", MessageBoxIcon.Error)
                    CancelEdit()
                    e.Cancel = True
                End If
            End If

            If Current_Column_Name = "Exp_Date_Disp".ToUpper Or Current_Column_Name = "Pkd_Date_Disp".ToUpper Then
                Dim Bq_CEV As String
                Bq_CEV = e.FormattedValue
                ' A five- or seven-character month/year entry gets day "01/" prefixed before
                ' parsing, so a month-only expiry or packed date can validate. An empty cell is
                ' always accepted.
                If Bq_CEV.Length = 7 Or Bq_CEV.Length = 5 Then
                    Bq_CEV = "01/" & Bq_CEV
                End If
                If IsDate(DatePharse(Bq_CEV, False)) = False And Bq_CEV <> String.Empty Then
                    CancelEdit()
                    e.Cancel = True
                End If
            End If

            If Current_Column_Name = "Item_Discount_Perc_1".ToUpper Or Current_Column_Name = "Item_Discount_Perc_2".ToUpper Then
                If Prop_Transaction = ClsTransaction.Transaction.nt_sales Then
                    ' The prompt appears only in sales, when above-limit discounts are not yet
                    ' allowed, approval is required and a positive maximum is set.
                    If Prop_Allow_Max_Item_Discount = False And Prop_Get_Aproval_Max_Item_Discount = True And Prop_Max_Item_Discount > 0 Then
                        If Val(e.FormattedValue) > Prop_Max_Item_Discount Then
                            If Not Get_Role_Admin_Approval(0, RoleFeature.Sales, 1000007, Role_Rights_Dv, True, "", "", MessageBoxIcon.None) Then
                                CancelEdit()
                                e.Cancel = True
                                RaiseEvent Item_ShowMsg("Discount", "<COLOR=RED><SIZE=14>Discount cannot be applied</SIZE></COLOR>" & vbCrLf & vbCrLf & "<SIZE=12>not allowed more than <B>" & Prop_Max_Item_Discount & "%</B> without admin approval</SIZE>", MessageBoxIcon.Warning)
                            Else
                                ' Once approved, the flag stays True on this grid, so later
                                ' discounts above the limit pass without asking again while it
                                ' stays set.
                                Prop_Allow_Max_Item_Discount = True
                            End If
                        End If
                    End If
                End If
            End If

            If Current_Column_Name = "Tax_Perc".ToUpper Or Current_Column_Name = "Cess_Perc".ToUpper Then
                If Prop_Transaction = ClsTransaction.Transaction.Nt_OpeningStock Or Prop_Transaction = ClsTransaction.Transaction.Nt_Purchase Or Prop_Transaction = ClsTransaction.Transaction.Nt_Receipt_Note Then '' for Purchase
                    If e.FormattedValue <> String.Empty Then
                        ' For opening stock, purchase and receipt note, the tax and cess
                        ' percentages must match an active central-tax row in Mast_Tax. The column
                        ' being edited uses the new text; the other uses the stored cell value.
                        Dim TCQ_Key As Long
                        Dim TCQ_SQL As String
                        TCQ_SQL = "Select isnull(Tax_Code, 0) from Mast_Tax"
                        TCQ_SQL &= " where Tax_Status = 1"
                        TCQ_SQL &= " and Tax_Type = " & tax_type_basedon.Cent_Tax
                        If Current_Column_Name = "Tax_Perc".ToUpper Then
                            TCQ_SQL &= " and Tax_Perc = " & Val(e.FormattedValue)
                        Else
                            TCQ_SQL &= " and Tax_Perc = " & Val(Me.Item("Tax_Perc", Me.CurrentRow.Index).Value & "")
                        End If
                        If Current_Column_Name = "Cess_Perc".ToUpper Then
                            TCQ_SQL &= " and Tax_Cess_Perc = " & Val(e.FormattedValue)
                        Else
                            TCQ_SQL &= " and Tax_Cess_Perc = " & Val(Me.Item("Cess_Perc", Me.CurrentRow.Index).Value & "")
                        End If

                        TCQ_Key = CType(Con.GetValue(TCQ_SQL), Long)

                        ' A zero key rejects the edit. Otherwise the found code is written into
                        ' Tax_Code when that column exists.
                        If Val(TCQ_Key) = 0 Then
                            CancelEdit()
                            e.Cancel = True
                        Else
                            If Get_Column_Index("Tax_Code") >= 0 Then
                                Me.Item("Tax_Code", Me.CurrentRow.Index).Value = Val(TCQ_Key)
                            End If

                            ' For combined or interstate purchase types, a new purchase tax
                            ' percentage is copied into Sal_Tax_Perc when the two differ.
                            If Get_Column_Index("Tax_Code") >= 0 And Current_Column_Name = "Tax_Perc".ToUpper And Get_Column_Index("Sal_Tax_Code") >= 0 Then
                                If Prop_Purchase_Type = cls_PurchaseType.Combine Or Prop_Purchase_Type = cls_PurchaseType.interstate Then

                                    If Get_Column_Index("Sal_Tax_Perc") >= 0 Then
                                        If Val(e.FormattedValue) <> Val(Me.Item("Sal_Tax_Perc", Me.CurrentRow.Index).Value) Then
                                            Me.Item("Sal_Tax_Perc", Me.CurrentRow.Index).Value = Val(e.FormattedValue)
                                        End If
                                    End If

                                End If
                            End If
                        End If

                    End If
                End If
            End If

            ' The base call comes after all checks, so CellValidating subscribers see e.Cancel as
            ' set here. An exception skips it and shows the error instead.
            MyBase.OnCellValidating(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_CellValidating", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        Try
            If Allow_RowCol_Change = False Then
                Exit Sub
            End If
            If CurrentCell Is Nothing Then
                Exit Sub
            Else
                ' Highlights the current cell when the grid gains focus; OnLostFocus clears it.
                ' Both return before the base call when the gate is off.
                CurrentCell.Selected = True
            End If
            MyBase.OnGotFocus(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_GotFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        Try
            If Allow_RowCol_Change = False Then
                Exit Sub
            End If
            If CurrentCell IsNot Nothing Then CurrentCell.Selected = False
            MyBase.OnLostFocus(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_LostFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Protected Overrides Sub OnRowEnter(e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            ' With no current cell, this returns before the base call, so the RowEnter event is
            ' not raised.
            If CurrentCell Is Nothing Then
                Exit Sub
            End If

            If Prop_Track_CurrentRow = False Then
                MyBase.OnRowEnter(e)
                Exit Sub
            End If
            ' Entering the last row appends a new one, so there is always a row beyond the one
            ' being edited. Rows.Add also runs OnRowsAdded, which raises NewRow.
            If e.RowIndex = Me.RowCount - 1 Then
                Rows.Add()
            End If
            ' The entered row takes the highlight colour; OnRowLeave puts back the text background
            ' colour.
            Me.Rows(e.RowIndex).DefaultCellStyle.BackColor = UserColourBackColor
            MyBase.OnRowEnter(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_RowEnter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    Protected Overrides Sub OnRowLeave(e As DataGridViewCellEventArgs)
        Try
            If Prop_Track_CurrentRow = False Then
                MyBase.OnRowLeave(e)
                Exit Sub
            End If

            Me.Rows(e.RowIndex).DefaultCellStyle.BackColor = UserColourTextBackColor
            MyBase.OnRowLeave(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_RowLeave", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Protected Overrides Sub OnSelectionChanged(e As EventArgs)
        Try
            ' Move_ColumnPosition runs before the base call, so SelectionChanged subscribers run
            ' after it.
            Move_ColumnPosition()
            MyBase.OnSelectionChanged(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_SelectionChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Protected Overrides Sub OnRowsAdded(e As DataGridViewRowsAddedEventArgs)
        ' NewRow receives only the first index of the added block, and it is raised before the
        ' base RowsAdded event.
        RaiseEvent NewRow(e.RowIndex)
        MyBase.OnRowsAdded(e)
    End Sub

    Protected Overrides Sub OnCellValueChanged(e As DataGridViewCellEventArgs)
        MyBase.OnCellValueChanged(e)

        ' Value changes are forwarded only for sales on a touch POS. Header cells, with a negative
        ' row or column index, are ignored.
        If Prop_Transaction <> ClsTransaction.Transaction.nt_sales Then Exit Sub
        If ModCommon_Variables.Is_TouchPOS = False Then Exit Sub

        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub

        Dim Column_Name As String
        Column_Name = Me.Item(e.ColumnIndex)

        If Column_Name = "Name".ToUpper Or
            Column_Name = "BatchNo".ToUpper Or
            Column_Name = "Stock".ToUpper Or
            Column_Name = "Cust_Offer_Name".ToUpper Or
            Column_Name = "Qty".ToUpper Or
            Column_Name = "Return_Qty".ToUpper Or
            Column_Name = "Selling".ToUpper Or
            Column_Name = "Item_Discount_Perc_1".ToUpper Or
            Column_Name = "Amount".ToUpper Then

            ' Only the listed columns are passed on to the host, with the new cell value.
            RaiseEvent ValueChanged(Column_Name, e.RowIndex, Me.Item(e.ColumnIndex, e.RowIndex).Value)
        End If

    End Sub

    Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
        MyBase.OnCellFormatting(e)

        If Prop_Transaction <> ClsTransaction.Transaction.nt_sales Then Exit Sub
        If Get_Column_Index("BookType") < 0 Then Exit Sub

        Dim Column_Name As String
        Column_Name = Me.Item(e.ColumnIndex)

        ' In sales, the serial-number cell of a row whose BookType is 2 is drawn bold and two
        ' points larger.
        If Column_Name = "Sno".ToUpper Then
            If Val(Me.Item("BookType", e.RowIndex).Value) = 2 Then
                e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size + 2, FontStyle.Bold)
            End If
        End If

    End Sub

    Protected Overrides Sub OnEditingControlShowing(e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        Try
            If TypeOf (e.Control) Is System.Windows.Forms.ComboBox Then
                Dim Cb As System.Windows.Forms.ComboBox
                Cb = e.Control
                With Cb
                    ' Combo editors are editable drop-downs by default. For sales-side
                    ' transactions they become list-only, so only listed items can be chosen, and
                    ' autocomplete suggests from those items.
                    .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
                    If Prop_Transaction = ClsTransaction.Transaction.nt_sales Or Prop_Transaction = ClsTransaction.Transaction.Nt_Sales_Delivery_Note Or Prop_Transaction = ClsTransaction.Transaction.Nt_Sales_Return Or Prop_Transaction = ClsTransaction.Transaction.Nt_Scrap_Return Or Prop_Transaction = ClsTransaction.Transaction.Nt_Sales_Estimate Or Prop_Transaction = ClsTransaction.Transaction.Nt_Sales_Order Then
                        .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                    End If
                    .AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
                    .AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
                End With
            End If
            ' The type name is compared exactly, so a subclass of the text-box editing control
            ' would not match.
            If e.Control.GetType().ToString() = "System.Windows.Forms.DataGridViewTextBoxEditingControl" Then
                Dim edtctrl As DataGridViewTextBoxEditingControl = CType(e.Control, DataGridViewTextBoxEditingControl)
                e.CellStyle.BackColor = UserColourGridBackSelectColor
                e.CellStyle.ForeColor = UserColourGridForeSelectColor
                ' The grid reuses one editing control across cells, so each handler is removed
                ' before it is added again. Without this, the handlers would stack and fire
                ' several times per key.
                RemoveHandler edtctrl.KeyPress, AddressOf edtctrlOnTextKeypress
                AddHandler edtctrl.KeyPress, AddressOf edtctrlOnTextKeypress
                RemoveHandler edtctrl.KeyDown, AddressOf edtctrlOnTextKeyDown
                AddHandler edtctrl.KeyDown, AddressOf edtctrlOnTextKeyDown
                RemoveHandler edtctrl.TextChanged, AddressOf edtctrlOnTextChanged
                AddHandler edtctrl.TextChanged, AddressOf edtctrlOnTextChanged
            End If

            MyBase.OnEditingControlShowing(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DataGridView_EditingControlShowing", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub
End Class
