' Sets up the purchase-family entry screen and handles its keys and pick lists. Load chooses the
' title, voucher code and company from the transaction type, attaches the item grid's calculation
' and item-selection handlers, configures the item and distributor lists from one settings table,
' and fills the payment and bank lists. Shown sizes the line and totals panels, creates the empty
' working table and clears the screen. Escape and the function keys lead to Exitscreen, ClearAll
' or FunctionKey_Action. A pick from a list goes either to the header or to the line stored in
' Lov_Row, and Formul_Id carries the distributor's formula onto each item line picked after it.
Partial Public Class FrmPurchase

#Region "Load"
    ''' <summary>
    ''' Lays the screen out for its transaction type, as FrmOpening's DesignForm does: screen code,
    ''' title, function keys, voucher, the item grid's layout and events, the lists; then a clear
    ''' screen for a new entry.
    ''' </summary>
    Private Sub FrmPurchase_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            SetThemes(Me, True)
            ' ScreenCode is the numeric transaction type. The function-key lookups and
            ' FunctionKey_Action, which takes program code minus ScreenCode * 10, both depend on
            ' it.
            ScreenCode = CInt(Prop_Tran_Type)
            Dim Title As String = "Purchase Entry"
            ' Any type not listed keeps the title "Purchase Entry".
            Select Case Prop_Tran_Type
                Case ClsTransaction.Transaction.Nt_Purchase_Return : Title = "Purchase Return"
                Case ClsTransaction.Transaction.Nt_Receipt_Note : Title = "Receipt Note"
                Case ClsTransaction.Transaction.Nt_Damage_stock_Entry : Title = "Damage Entry"
            End Select
            Set_FormHead_Label(Lblformhead, Me.Width, Title)
            Design_Function_Key(Me, GrpFuncKey, ScreenCode)

            ' The voucher code depends on both the transaction type and the book type. The save
            ' routines later write it as the batch posting type and the outstanding type, so it
            ' must be set before any save.
            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
            ' A login company of 0 is stored as company 1. The location is always 1 on this
            ' screen.
            Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
            Prop_Multiple_Location_Code = 1
            ' XmlDir and XmlFileName are passed here. CalcTotal hands them to Calc_Total, and
            ' ClearAll and Exitscreen delete that file whenever the name is not empty.
            Check_Temp_Data_XML_Dir(XmlDir, XmlFileName, Prop_Tran_Type)
            Assign_Formula_Content()

            With Bp_Item
                AddHandler .Item_Calculation, AddressOf Bp_Item_Calculation
                AddHandler .Item_Selected, AddressOf Bp_Item_Selected
            End With

            ' Only items whose status is 1 or null are listed. The left join leaves Tax_Perc at 0
            ' when no Mast_Tax row matches the purchase tax code. Batch_Code is the item's highest
            ' batch code, which Lov_Picked puts on return and damage lines.
            Lov_Item.Sql_Query = "Select Item_Code, Item_Id, Item_Name, Item_Mrp, Item_Selling, Item_Basic_Cost, Item_Net_Cost, Item_Type" &
                ", Item_Pur_TaxCode, Item_Sal_TaxCode, Item_Selling_Type, isnull(Tax_Perc, 0) as Tax_Perc" &
                ", (Select max(Batch_Code) from Mast_Item_Batch where Batch_Item_Code = Item_Code) as Batch_Code" &
                " from Mast_Item left join Mast_Tax on Tax_Code = Item_Pur_TaxCode where isnull(Item_Status, 1) = 1"
            ' Only distributors whose status is 1 or null are listed. A null formula comes back as
            ' 0, and that value becomes Formul_Id when the distributor is picked.
            Lov_Dist.Sql_Query = "Select Dist_Code, Dist_Name, Dist_Address_1, Dist_Phone_1, Dist_Gst_Number, isnull(Dist_Formula, 0) as Dist_Formula from Mast_Distributor where isnull(Dist_Status, 1) = 1"
            ' Each entry holds the list, its captions, its column widths, its sort column and a
            ' title. The widths of the shown columns add up to 1 (item: 0.15 + 0.45 + 0.1 × 3;
            ' distributor: 0.4 + 0.3 + 0.15 + 0.15), and a width of 0 is given to the code and
            ' detail columns.
            For Each Lov As Object() In {New Object() {Lov_Item, ",Id,Name,MRP,Selling,Cost,,,,,,,", "0,0.15,0.45,0.1,0.1,0.1,0,0,0,0,0,0,0", "Item_Id", "Select Item"},
                                         New Object() {Lov_Dist, ",Name,Address,Phone,GST,", "0,0.4,0.3,0.15,0.15,0", "Dist_Name", "Select Distributor"}}
                With CType(Lov(0), ZendeNo.Bp_Lov)
                    .Column_Caption = Lov(1) : .Column_Width = Lov(2) : .Column_Sort = Lov(3) : .Column_Sort_Order = ""
                    ' Each list gets its own table name, made from "Purchase_" and the control's
                    ' Name.
                    .DataTableName = "Purchase_" & .Name
                End With
            Next
            AddHandler TxtDistName.KeyDown, AddressOf TxtDistName_KeyDown
            ' Payment types as the purchase outstanding stores them (1 credit / due, 2 cheque, 3 cash); banks from Mast_Bank.
            CmbPayment.Items.AddRange({New ItemData("Credit", 1), New ItemData("Cheque", 2), New ItemData("Cash", 3)})
            CmbPayment.SelectedIndex = 0
            ' A blank entry with code 0 comes first, so index 0 means no bank. Active banks follow
            ' it in the order the query returns them.
            CmbPaymBank.Items.Add(New ItemData("", 0))
            Con.Fill_DataSet("Select Bank_Name, Bank_Code from Mast_Bank where Bank_Status = 1", "Purchase_Bank")
            For Each Dr As DataRow In Con_DataSet.Tables("Purchase_Bank").Rows
                CmbPaymBank.Items.Add(New ItemData(Dr("Bank_Name") & "", Val(Dr("Bank_Code") & "")))
            Next
            CmbPaymBank.SelectedIndex = 0

        Catch ex As Exception
            ' A failure during load is reported as critical, and the screen stays open with
            ' whatever was set up by then.
            ShowErrorMsg(Me.Name, "FrmPurchase_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The item grid takes its layout once the form has its size (as FrmOpening's Shown), the totals and payment panel under it; then a clear screen for a new entry.</summary>
    Private Sub FrmPurchase_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' The lines fill the form's width between the header and the totals.
            Pan_Fill.SetBounds(0, Pan_Top.Bottom, ClientSize.Width, Math.Max(200, GrpFuncKey.Top - Pan_Bot.Height - Pan_Top.Bottom))
            Pan_Bot.Location = New Point(0, Pan_Fill.Bottom)
            Bp_Item.Dock = DockStyle.Fill
            Bp_Item.Transaction_type = Prop_Tran_Type
            ' The filter 1=-1 never matches, so the working table gets Mast_Tran_Process's columns
            ' and no rows. Calc_Total works in this table and ClearAll empties it.
            Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", Tmp_Tran_Table_Name, False)
            ' Passing True stops a screen opened from a master from closing itself on this first
            ' clear.
            ClearAll(True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmPurchase_Shown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Keys"
    ''' <summary>
    ''' Escape closes an open list, else asks to exit; F1..F12 (with Shift / Ctrl / Alt) run the
    ''' program code the screen's function-key panel holds, as on FrmOpening.
    ''' </summary>
    Private Sub FrmPurchase_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' The modifier keys add up as Shift 1, Ctrl 2 and Alt 4. For example, Ctrl+Shift+F5 gives
        ' 3, which selects the set of programs for that combination.
        Dim Functionkey As Integer = 0
        Try
            If e.KeyCode = Keys.Escape Then
                e.SuppressKeyPress = True
                e.Handled = True
                ' Escape only closes an open list. The exit question comes up only when no list is
                ' showing.
                If Lov_Item.Visible Or Lov_Dist.Visible Then
                    Lov_Canceled()
                Else
                    Exitscreen()
                End If
                Exit Sub
            End If

            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
                If e.Shift = True Then Functionkey += 1
                If e.Control = True Then Functionkey += 2
                If e.Alt = True Then Functionkey += 4
                ' The function-key panel is redrawn only when the modifier combination changes.
                ' functkeypost remembers the last combination shown.
                If functkeypost <> Functionkey Then
                    Set_Function_Key(GrpFuncKey, ScreenCode, Functionkey)
                    functkeypost = Functionkey
                End If
                ' Keys.F1 is 112, so subtracting 111 turns F1..F12 into key places 1..12.
                Dim pgmcode As Integer = Get_Function_Prg_Code(GrpFuncKey, e.KeyCode - 111, ScreenCode)
                ' A program code of 0 means nothing is assigned to the key, and the key press is
                ' left unhandled.
                If pgmcode <> 0 Then
                    e.Handled = True
                    FunctionKey_Action(Functionkey, pgmcode)
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmPurchase_KeyDown", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Confirmed skips the question. ClearAll passes True when a screen opened from a master is
    ''' cleared.
    ''' </summary>
    Private Sub Exitscreen(Optional ByVal Confirmed As Boolean = False)
        If Not Confirmed Then
            If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then Exit Sub
        End If
        ' The formula engine's hold file is deleted before the form closes.
        If XmlFileName <> "" Then IO.File.Delete(IO.Path.Combine(XmlDir, XmlFileName))
        Me.Close()
        Con.Remove_DataTable(Tmp_Tran_Table_Name, False)
    End Sub
#End Region

#Region "Clear"
    ''' <summary>Resets the screen for a new entry: a new purchase (ActionType empty), today's dates, empty lines and totals.</summary>
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False, Optional ByVal Confirmed As Boolean = False)
        Try
            ' On a screen opened from a master, clearing means leaving. The one exception is the
            ' first clear, which Shown calls with From_Form_Load set to True.
            If FromMaster And Not From_Form_Load Then Exitscreen(True) : Exit Sub
            ' Only the function-key clear passes Confirmed, so only that clear asks the user
            ' first.
            If Confirmed Then
                If Bp_Confirm("Do you want to clear the screen ?", "Clear Screen", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.No Then Exit Sub
            End If
            ' An empty ActionType marks a new entry. Every save routine tests it to decide between
            ' a fresh number and an edit or cancel of a saved one.
            ActionType = String.Empty
            Prop_From_Tran_Type = ClsTransaction.FromTransaction.Nt_None
            For Each Txt As Control In New Control() {TxtDistCode, TxtDistName, TxtDistAddr, TxtDistPhone, TxtDistVat, TxtDistPayable, TxtDistGondolaDue,
                                                       TxtGrnNo, TxtGrnRefNo, TxtGrnAmt, TxtInvoiceNo, TxtInvoiceAmt, TxtPaymSeqNo, Txt_PoNo, Txt_LR_No}
                Txt.Text = String.Empty
            Next
            ' The LR number's Tag is reset along with its text.
            Txt_LR_No.Tag = Nothing
            ' The GRN and invoice dates both start from the value GetSqlDate returns.
            DtpGrnDt.Value = GetSqlDate()
            DtpInvoiceDt.Value = DtpGrnDt.Value
            Bp_Item.Clear_Rows(-1)
            ' Only column 1 of each totals row is emptied, which includes row 90 (round off) and
            ' row 91 (net).
            For Row As Integer = 0 To Bp_InvTotal.RowCount - 1
                Bp_InvTotal.Item(1, Row).Value = Nothing
            Next
            Dgv_Pr_Bills.Rows.Clear()
            ' The hold file and the working table are both emptied so that the next Calc_Total
            ' starts from nothing.
            If XmlFileName <> "" Then IO.File.Delete(IO.Path.Combine(XmlDir, XmlFileName))
            Con.Clear_Rows(Tmp_Tran_Table_Name)
            TxtDistName.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Distributor and item lists"
    ''' <summary>Enter in the distributor name opens the distributor list on what was typed.</summary>
    Private Sub TxtDistName_KeyDown(sender As Object, e As KeyEventArgs)
        ' The handler exits when the key is not Enter or a distributor code is already filled in.
        ' Once a distributor has been picked, Enter no longer reopens the list.
        If e.KeyCode <> Keys.Enter Or TxtDistCode.Text <> "" Then Exit Sub
        e.Handled = True
        Show_Lov(Lov_Dist, TxtDistName.Text)
    End Sub

    ''' <summary>The line the item list was opened on: the grid's Enter moves on before an item is picked.</summary>
    Private Lov_Row As Integer

    Private Sub Bp_Item_Selected(sender As Object, ByVal Allow_Empty_Data As Boolean)
        ' The row is stored before the list takes focus, because the grid may move on before an
        ' item is picked. Lov_Picked writes to this row.
        Lov_Row = Bp_Item.CurrentCell.RowIndex
        ' The list searches on the cell's text while it is being edited, and otherwise starts with
        ' no search text.
        Show_Lov(Lov_Item, If(Bp_Item.IsCurrentCellInEditMode, Bp_Item.EditingControl.Text, ""))
    End Sub

    Private Sub Bp_Item_Calculation(sender As Object, ColIndex As Integer, RowIndex As Integer, Optional EditingText As String = "")
        ' Every calculation from the grid goes through CalcTotal with the invoice totals grid, so
        ' the rounding there follows each change.
        CalcTotal(sender, ColIndex, RowIndex, EditingText, Bp_InvTotal)
    End Sub

    Private Sub Show_Lov(ByVal Lov As ZendeNo.Bp_Lov, ByVal Search As String)
        ' The list opens over the lines, laid out to their size (its own Width and Height).
        Pan_Lov.Bounds = Pan_Fill.Bounds
        Pan_Lov.Visible = True
        Pan_Lov.BringToFront()
        ' The list fills the panel's client area from its top-left corner.
        Lov.Location = Point.Empty : Lov.Width = Pan_Lov.ClientSize.Width : Lov.Height = Pan_Lov.ClientSize.Height
        Lov.BringToFront()
        Lov.Visible = True
        Lov.Display()
        ' The search text is set only after Display.
        Lov.TxtSearch.Text = Search
        Lov.Focus()
    End Sub

    Private Sub Lov_Canceled()
        ' Both lists are hidden whichever of them was open, and then the panel is hidden.
        Lov_Item.Visible = False
        Lov_Dist.Visible = False
        Pan_Lov.Visible = False
    End Sub

    ''' <summary>The picked distributor goes to the header; the picked item to the current line, with its costs and tax.</summary>
    Private Sub Lov_Picked(ByVal sender As Object, ByVal e As EventArgs) Handles Lov_Item.Selected, Lov_Dist.Selected
        Try
            With CType(sender, DataGridView)
                ' Nothing happens when the list has no current row.
                If .CurrentRow Is Nothing Then Exit Sub
                ' The distributor list is chosen when it is visible, and the item list otherwise.
                Dim Lov As ZendeNo.Bp_Lov = If(Lov_Dist.Visible, Lov_Dist, Lov_Item)
                Dim Dr As DataRowView = Lov.Get_DataView(.CurrentRow.Index)
                If Lov Is Lov_Dist Then
                    TxtDistCode.Text = Dr("Dist_Code") & ""
                    TxtDistName.Text = Dr("Dist_Name") & ""
                    TxtDistAddr.Text = Dr("Dist_Address_1") & ""
                    TxtDistPhone.Text = Dr("Dist_Phone_1") & ""
                    TxtDistVat.Text = Dr("Dist_Gst_Number") & ""
                    ' Formul_Id is kept for the item lines picked after this and is written to
                    ' each of them.
                    Formul_Id = Val(Dr("Dist_Formula") & "")
                    Lov_Canceled()
                    ' Focus moves to the invoice number, the next header field.
                    TxtInvoiceNo.Focus()
                    Exit Sub
                End If
                Dim Row As Integer = Lov_Row
                ' The cell is set back to the stored row's UD_Id column before the values are
                ' written.
                Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", Row)
                ' Each pair holds a grid column and the list column it is filled from.
                Dim Cols(,) As String = {{"Code", "Item_Code"}, {"UD_Id", "Item_Id"}, {"Name", "Item_Name"}, {"Mrp", "Item_Mrp"}, {"Selling", "Item_Selling"},
                                         {"Rate", "Item_Basic_Cost"}, {"NetCost", "Item_Net_Cost"}, {"Item_Type", "Item_Type"}, {"Tax_Code", "Item_Pur_TaxCode"},
                                         {"Sal_Tax_Code", "Item_Sal_TaxCode"}, {"Tax_Perc", "Tax_Perc"}, {"Selling_Type", "Item_Selling_Type"}}
                For Col As Integer = 0 To Cols.GetUpperBound(0)
                    ' Grid columns that do not exist in this layout are skipped.
                    If Bp_Item.Columns.Contains(Cols(Col, 0)) Then Bp_Item.Item(Cols(Col, 0), Row).Value = Dr(Cols(Col, 1))
                Next
                ' A return or a damage entry moves the stock of the item's latest batch.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Purchase_Return Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Damage_stock_Entry Then
                    Bp_Item.Item("BatchSumId", Row).Value = Dr("Batch_Code")
                End If
                ' The line is worked out by the distributor's purchase formula.
                Bp_Item.Item("Formula_Id", Row).Value = Formul_Id
                ' A serial number is given only when the line has none, as its row index + 1 (row
                ' 0 gets 1).
                If Val(Bp_Item.Item("Sno", Row).Value & "") = 0 Then Bp_Item.Item("Sno", Row).Value = Row + 1
                Lov_Canceled()
                Bp_Item.Focus()
                Bp_Item.Set_MoveCellPosition()
                ' The line and the totals are recalculated from the current column after the
                ' cursor has moved on.
                CalcTotal(Bp_Item, Bp_Item.CurrentCell.ColumnIndex, Row, "", Bp_InvTotal)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Picked", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
