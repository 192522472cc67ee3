' Lays out the item grids for the stock ledger and report views, runs function-key actions, and
' resets the form's input fields. A click on any function-key button goes to FuncKey_Click. It
' turns the button's number into a program code through Get_Function_Prg_Code, using GrpFuncKey
' and ScreenCode, and hands that code to FunctionKey_Action. FunctionKey_Action first clears any
' pending shift state held in functkeypost. It then picks a validate-and-save, remove, lookup,
' clear or exit routine for the code. Prop_Tran_Type is the shared switch that decides which
' screen's layout, focus target and extra resets apply, and Action_Type carries the "Edit" mode
' between the function keys and ClearAll. After a successful save the screen is cleared without
' asking, while the explicit clear keys ask for confirmation first.
Imports Bp_Panel
Imports CButtonLib
Imports Newtonsoft.Json
Imports RawPrint
Imports ZendeNo
Imports C1.Win.C1BarCode
Imports C1.Win.C1Report
Imports System.ComponentModel
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.Office.Interop

Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

#Region "Grid_Ledger"

    ''' <summary>
    ''' Lays out Dgv_Item for the stock ledger and does nothing for any other transaction type.
    ''' Columns are set by index 0 to 6, so FlexItemStk_Columns must be at least 7. Otherwise the
    ''' index throws, and the Catch below reports the error.
    ''' </summary>
    Private Sub Align_Item_Stock_ledger_Grid()
        Try

            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Then
                ' Unchecked gives the summary layout, and checked gives the detail layout with
                ' date, time and details shown. The visible widths sum to 0.1+0.4+0.1+0.1 = 0.7 of
                ' the grid width when unchecked. When checked they sum to
                ' 0.1+0.1+0.1+0.2+0.1+0.1+0.3 = 1.0, so Tran Type shrinks from 0.4 to 0.2 to make
                ' room.
                If (ChkDetail.CheckState = CheckState.Unchecked) Then
                    With Dgv_Item
                        ' Setting ColumnCount adds text columns or drops columns from the end
                        ' until the count matches, so indices 0 to 6 exist before they are
                        ' configured.
                        .ColumnCount = FlexItemStk_Columns

                        With .Columns(0)
                            .Tag = "DISABLED"
                            .Name = FlexItemStk_Sno
                            .HeaderText = "Sno"
                            ' Width is an Integer, so the Double product is rounded on assignment.
                            ' For example, a grid 855 pixels wide gives 85.5, which banker's
                            ' rounding turns into 86.
                            .Width = Dgv_Item.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With


                        With .Columns(1)
                            .Tag = "DISABLED"
                            .Name = FlexItemStk_TranDt
                            .HeaderText = "Tran Date"
                            ' Hidden columns get no Width here, so they keep whatever width they
                            ' last had, either from an earlier detail layout or from the default.
                            .Visible = False
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With

                        With .Columns(2)
                            .Tag = "DISABLED"
                            .Name = FlexItemStk_Time
                            .HeaderText = "Tran Time"
                            .Visible = False
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With

                        With .Columns(3)
                            .Tag = "DISABLED"
                            .Name = FlexItemStk_Type
                            .HeaderText = "Tran Type"
                            .Width = Dgv_Item.Width * 0.4
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With

                        With .Columns(4)
                            ' Columns 0 to 3 carry the DISABLED tag and columns 4 to 6 carry
                            ' READONLY, and the tag string is the only marker set for this. The
                            ' grid itself is not made read-only in this routine.
                            .Tag = "READONLY"
                            .Name = FlexItemStk_TransQty
                            .HeaderText = "Trans Qty"
                            .Width = Dgv_Item.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With

                        With .Columns(5)
                            .Tag = "READONLY"
                            .Name = FlexItemStk_CloQty
                            .HeaderText = "Clo Stock"
                            .Width = Dgv_Item.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            ' WrapMode lets a long closing-stock value wrap inside its cell. Rows
                            ' only grow taller if the grid's row autosizing allows it, and this
                            ' routine does not set that.
                            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                        End With

                        With .Columns(6)
                            .Tag = "READONLY"
                            .Name = FlexItemStk_Desc
                            .HeaderText = "Details"
                            .Visible = False
                            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With

                        ' Sno_Name and First_Column are members of Dgv_Item's own grid type, not
                        ' of DataGridView. They receive the names of the serial-number column and
                        ' of Trans Qty, which is the first READONLY column.
                        .Sno_Name = FlexItemStk_Sno
                        .First_Column = FlexItemStk_TransQty
                    End With

                Else

                    With Dgv_Item
                        .ColumnCount = FlexItemStk_Columns
                        With .Columns(0)
                            .Tag = "DISABLED"
                            .Name = FlexItemStk_Sno
                            .HeaderText = "Sno"
                            .Width = Dgv_Item.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With


                        With .Columns(1)
                            .Tag = "DISABLED"
                            .Name = FlexItemStk_TranDt
                            .HeaderText = "Tran Date"
                            ' Visible must be set back to True because the unchecked branch hides
                            ' this column on the same grid. Without it, switching from the summary
                            ' layout to the detail layout would leave Tran Date hidden.
                            .Visible = True
                            .Width = Dgv_Item.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With

                        With .Columns(2)
                            .Tag = "DISABLED"
                            .Name = FlexItemStk_Time
                            .HeaderText = "Tran Time"
                            .Visible = True
                            .Width = Dgv_Item.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With

                        With .Columns(3)
                            .Tag = "DISABLED"
                            .Name = FlexItemStk_Type
                            .HeaderText = "Tran Type"
                            .Width = Dgv_Item.Width * 0.2
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With

                        With .Columns(4)
                            .Tag = "READONLY"
                            .Name = FlexItemStk_TransQty
                            .HeaderText = "Trans Qty"
                            .Width = Dgv_Item.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With

                        With .Columns(5)
                            .Tag = "READONLY"
                            .Name = FlexItemStk_CloQty
                            .HeaderText = "Clo Stock"
                            .Width = Dgv_Item.Width * 0.1
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                        End With

                        With .Columns(6)
                            .Tag = "READONLY"
                            .Name = FlexItemStk_Desc
                            .HeaderText = "Details"
                            ' Details is re-shown for the same reason as Tran Date, and it gets
                            ' the largest share at 0.3 because its text wraps.
                            .Visible = True
                            .Width = Dgv_Item.Width * 0.3
                            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        End With

                        .Sno_Name = FlexItemStk_Sno
                        .First_Column = FlexItemStk_TransQty
                    End With
                End If

            End If
        Catch ex As Exception
            ' Each routine in this class reports failures the same way, passing the form name and
            ' its own routine name to ShowErrorMsg, and then returns normally.
            ShowErrorMsg(Me.Name, "Align_Item_Stock_ledger_Grid", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Places Dgv_Report inside Pnl_Detail below Lbl_Tot_Value and styles it as a fixed, read-only
    ''' display grid in the user's colour scheme.
    ''' </summary>
    Private Sub Design_Report_Dgview(Type As String)
        Try

            With Dgv_Report
                ' Setting Parent first makes the Left and Top values that follow relative to
                ' Pnl_Detail's client area.
                .Parent = Pnl_Detail
                .Name = "Dgv_Report"
                .Left = 2
                ' The grid starts 50 pixels below the bottom of the totals label. For example, a
                ' label at Top 100 with Height 20 puts the grid at 170, and a panel client height
                ' of 600 then leaves a grid height of 430.
                .Top = Lbl_Tot_Value.Top + Lbl_Tot_Value.Height + 50
                ' Width subtracts the left offset of 2 so the grid's right edge meets the panel's
                ' client edge.
                .Width = Pnl_Detail.ClientSize.Width - .Left
                .Height = Pnl_Detail.ClientSize.Height - .Top

                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

                ' Header visual styles are turned off here because otherwise the header back and
                ' fore colours set below would be overridden by the system theme.
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
                .Font = New Font("verdana", 9, FontStyle.Regular)
                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 40
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .ScrollBars = ScrollBars.None
                .AllowUserToAddRows = False
                .ReadOnly = True
                .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
                .RowHeadersDefaultCellStyle.BackColor = UserColourLabelBackColor
                .RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor
                .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourLabelBackColor
                .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor
                .RowsDefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                .RowsDefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor
                .BackgroundColor = UserColourGridBackGroundColor
                .GridColor = UserColourGridLineColor
                ' The grid is left hidden after setup, so it only appears once other code sets
                ' Visible.
                .Visible = False


            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Design_Report_Dgview", ex, "", MsgBoxStyle.Critical)

        End Try
    End Sub
#End Region

#Region "Function Key"


    ''' <summary>
    ''' All thirteen buttons share this handler. Because sender is an Object, sender.name is
    ''' resolved late-bound at run time.
    ''' </summary>
    Private Sub FuncKey_Click(sender As Object, e As EventArgs) Handles FuncKey_Type.Click, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click
        Try
            ' FuncKey_Type is part of the handled set but never triggers an action.
            If sender.name = "FuncKey_Type" Then
                Exit Sub
            End If
            ' The key number comes from the button's name. For example, "FuncKey_7" becomes "7"
            ' after Replace, and Val gives 7. That number, the key group and the screen code are
            ' mapped to a program code.
            Dim iFuncKeyID As Integer = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)

            ' A program code of 0 means the key has no action on this screen, so nothing runs.
            If iFuncKeyID <> 0 Then
                ' The current shift state is passed along, so FunctionKey_Action can reset it
                ' before it acts.
                FunctionKey_Action(functkeypost, iFuncKeyID)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' The parameters have no declared type, so they are Objects compared late-bound. Any code not
    ''' listed in the Select falls through without doing anything.
    ''' </summary>
    Private Sub FunctionKey_Action(shiftvalue, keyvalue)
        Dim MsgBox As New Bp_Message_Box
        Try

            '''''''''''''''''''''''''''''''''''''''''''''''''''
            'This Procedure meant for Function Key Actions
            '''''''''''''''''''''''''''''''''''''''''''''''''''
            If shiftvalue <> 0 Then

                ' When a shift state was active, the shift label is blanked and functkeypost is
                ' zeroed. Set_Function_Key is then called with 0 to restore the unshifted key set,
                ' before the selected action runs.
                FuncKey_Type.Text = ""
                functkeypost = 0

                Set_Function_Key(GrpFuncKey, (ScreenCode), 0)
            End If

            Select Case keyvalue

                Case 521
                Case 522
                    ' The clear keys pass Confirmed = True, so the user is asked first. The saves
                    ' below call ClearAll() with no arguments and so clear without asking.
                    ClearAll(True, True)
                Case 523
                    ExitScreen(False)
                Case 524
                    Remove_List()
                Case 525
                    Show_Dist_Lov("")
                    ''''''''''''''''''Item vs Uom'''''''''
                Case 891
                    Remove_Item_Uom()
                Case 892
                    ' Saving follows the same order on each screen: validate, then update, then
                    ' clear. Only when the update returns True is the screen cleared, so a failed
                    ' save leaves the entered data in place for correction.
                    If Validate_Item_Uom() Then
                        If Update_Data_Itemvs_Uom() Then
                            ClearAll()
                        End If

                    End If
                Case 893
                    ClearAll(True, True)
                Case 894
                    ExitScreen(False)
                Case 961
                    If Validate_Item_schedlue() Then
                        If Update_Data_Item_Vs_Schedule() Then
                            ClearAll()
                        End If

                    End If
                ' Several screens share one clear action and one exit action, so their codes are
                ' grouped in single Case lists.
                Case 962, 983, 1162, 1204, 1362, 1452, 1512
                    ClearAll(True, True)
                Case 963, 984, 1163, 1205, 1321, 1363, 1453, 1513
                    ExitScreen(False)
                Case 981
                    ' Edit mode is set before the checks. The commission lookup then opens only on
                    ' a fresh screen: TxtCmbValues must be empty, and the grid must hold a single
                    ' row whose item-code cell is empty.
                    Action_Type = "Edit"
                    If TxtCmbValues.Text = "" Then
                        If Dgv_Item.RowCount = 1 And Dgv_Item.Item(FlexSman_Item_code, 0).Value = "" Then
                            Show_commission_Lov()
                        End If
                    Else
                        Bp_Confirm("Please Clear the Screen and Proceed", "Function_key_action", MessageBoxIcon.Asterisk)
                    End If

                Case 982
                    If Validate_Variant() Then
                        If Update_Data_Item_Variant() Then
                            ClearAll()
                        End If
                    End If
                Case 1161
                    Remove_List()
                Case 1201
                    ' The production lookup opens only on a cleared screen. Val turns an empty
                    ' code box into 0, and the name box must be blank, otherwise the user is told
                    ' to clear first.
                    If Val(Txt_Uomcode.Text) <> 0 Then

                        Bp_Confirm("Please clear the Screen then Proceed", "Edit Production", MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If
                    If Trim(Txt_Uomname.Text) <> "" Then
                        Bp_Confirm("Please clear the Screen then Proceed", "Edit Production", MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If
                    Show_Edit_Production_Lov()
                Case 1202
                    ' A remove is attempted only when the grid has rows.
                    If Dgv_Item.RowCount > 0 Then
                        Remove_Production_Recipe()
                    End If
                Case 1203
                    If Update_Data_Production_Plan() Then
                        ClearAll()
                    End If
                Case 1361
                    If Update_Tradable_Item() Then
                        ClearAll()
                        ' After a successful save the tradable list is refilled, so the grid shows
                        ' the stored state.
                        Fill_Trade_Item()
                    End If
                Case 1364
                    ' Removing is followed by a refill so the grid reflects the removal
                    ' immediately.
                    Remove_Selected()
                    Fill_Trade_Item()
                Case 1451
                    If Dgv_Item.Rows.Count > 0 Then
                        If Update_Dist_Offer_Item() Then
                            ClearAll()
                        End If

                    End If
                Case 1454
                    If Bp_Confirm("Do you want load Item from Previous months", "Load", MessageBoxIcon.Question, 1, "Yes", "No") = vbYes Then
                        ' CmdFilter is made visible before PerformClick because PerformClick
                        ' raises Click only when the button can be selected, and a hidden button
                        ' cannot be.
                        CmdFilter.Visible = True
                        CmdFilter.PerformClick()
                    End If
                Case 1511
                    If Update_STO_Veichle_Register() Then
                        ClearAll()
                    End If
                Case 1514
                    ' Vehicle editing starts only from an empty vehicle box. It reuses
                    ' Show_Edit_Production_Lov with Action_Type set to "Edit".
                    If Trim(Txt_Veichle.Text) <> "" Then
                        Bp_Confirm("Please clear the Screen then Proceed", "Edit Sto Veichle Register", MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If
                    Action_Type = "Edit"
                    Show_Edit_Production_Lov()
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FunctionKey_Action", ex, "", MsgBoxStyle.Critical)

        End Try
    End Sub
#End Region
#Region "Clear_All "
    ''' <summary>
    ''' With Confirmed True the user is asked first, and a No answer leaves the screen untouched.
    ''' Once past that point, the fields common to every screen are reset, and then one
    ''' Prop_Tran_Type branch restores focus and applies any extra resets.
    ''' </summary>
    Private Sub ClearAll(Optional ByVal Clear_ActionType As Boolean = True, Optional ByVal Confirmed As Boolean = False)
        Try


            If Confirmed Then
                ' Only a vbNo reply stops the clear, so any other reply proceeds.
                If Bp_Confirm("Do you want to clear the screen ?", "Clear Screen", MessageBoxIcon.Question, 2, "Yes", "No") = vbNo Then

                    Exit Sub
                End If
            End If


            ' The grid is cleared first, before the text fields and dates below are reset.
            Clear_Grid()
            Txt_DistName.Text = ""
            Txt_ItemName.Text = ""
            Txt_Cash_Dis_Perc.Text = ""
            Txt_Tot_Perc.Text = ""
            Txt_Tot_Percon.Text = ""
            Txt_Uomcode.Text = ""
            Txt_Uomname.Text = ""
            Txt_ItemCode.Text = ""
            Txt_ItemName.Text = ""
            Txt_Qty.Text = ""
            ' Action_Type is reset on every clear, which ends any Edit mode set by keys 981 or
            ' 1514.
            Action_Type = ""
            TxtCmbValues.Text = ""
            ' Both date pickers return to today, which gives a one-day range.
            DtpFrmdt.Value = Date.Today
            DtpTodt.Value = Date.Today
            CmbComType.SelectedItem = 0
            Txt_Selling.Text = ""
            Txt_Mrp.Text = ""
            Txt_Kitchenkode.Text = ""
            Txt_KitchenNote.Text = ""

            ' The ElseIf chain means only the first matching transaction type gets its extra
            ' resets and focus. Types not listed here get just the common reset.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Vs_Item_Master Then
                ''''Disable Total % Column
                Dgv_Item.Columns(FlexDistItem_TOT_Perc).Visible = False
                ' With Total % hidden, Item Name is set to 0.21 of the grid width. For example, a
                ' grid 1000 pixels wide gives a 210-pixel Item Name column.
                Dgv_Item.Columns(FlexDistItem_Item_Name).Width = Dgv_Item.Width * 0.21
                Clear_Filtered_Values()
                Txt_DistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Uom Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Schedule Then
                Txt_ItemName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Acc_Dtl Then
                Txt_DistName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Then
                DtpFrmdt.Focus()
                ' Unchecking ChkDetail returns the ledger to the summary choice, so the next
                ' Align_Item_Stock_ledger_Grid call builds the layout without date, time and
                ' details.
                ChkDetail.CheckState = CheckState.Unchecked
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Kitchen_Note Then
                Txt_KitchenNote.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Production_Plan Then
                Txt_Uomname.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Tradable Then
                ' The tradable list is reloaded after the common fields are cleared, so the grid
                ' is refilled rather than left empty.
                Fill_Trade_Item()
                Txt_ItemName.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then
                DtpFrmdt.Focus()

            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Sto_Transport_Entry Then
                Txt_Veichle.Text = ""
                ' SelectedIndex 0 needs CmbDriver to hold at least one item. On an empty combo it
                ' throws, and the Catch reports the error.
                CmbDriver.SelectedIndex = 0

            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)

        End Try
    End Sub
    ''' <summary>
    ''' Blanks the four bank-account boxes and hides Pnl_Acc. Focus then goes back to the
    ''' distributor name box for the next entry.
    ''' </summary>
    Private Sub Clear_Distributor_Accounts_panel()
        Try
            Txt_Bank.Text = ""
            Txt_AccNo.Text = ""
            Txt_Branch.Text = ""
            Txt_Ifsc.Text = ""
            Pnl_Acc.Visible = False
            Txt_DistName.Focus()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Clear_Distributor_Accounts_panel", ex, "", MsgBoxStyle.Critical)


        End Try
    End Sub
#End Region
End Class
