' Lays out the schedule item grid and routes this form's function keys, buttons and clear
' requests. A click on one of the twelve numbered function buttons is turned into a program code
' and passed to FunctionKey_Action. Its Select Case sends each code to a save, print, hold,
' filter, stock-sales or clear routine. ClearAll is the common reset after a save or on request:
' it restores the header label, the mode and the input fields, then calls Clear_Grid for the grids
' and summary labels. The form-level values ActionType, Prop_Tran_Type and Hold_Seq_No decide
' which of these steps run.
Imports System.Data.SqlClient
Imports ZendeNo

Partial Public Class FrmReorder
    Inherits System.Windows.Forms.Form

#Region " Screen Format Property "

  ''' <summary>
  ''' Builds every column of Dgv_Item from scratch on each call. Widths are fractions of the grid's
  ''' width at that moment, so they do not follow a later resize. The visible fractions add up to
  ''' exactly 1.00: 0.04 + 0.05 + 0.2 + 0.1 + four times 0.06 + 0.06 + 0.06 + 0.065 + 0.065 + 0.06 +
  ''' 0.06. Column 16 adds its minimum width on top. For a 1000 px grid, Sno gets 40 px and Name
  ''' gets 200 px.
  ''' </summary>
  Private Sub Design_Schedule_Dgv()
    Try

            With Dgv_Item

                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = BorderStyle.None
                ' Rows are emptied before the column count is set, so no old row survives the new
                ' layout.
                .RowCount = 0

                ' Columns 0 to 19 are addressed below, so FlexSch_Columns must be at least 20. A
                ' smaller count makes the first missing Columns(n) throw, and the Catch then
                ' reports the error.
                .ColumnCount = FlexSch_Columns

                ' Tag values are plain strings here. "DISABLED" marks every column except Sugg
                ' Qty, and optional <<...>> parts carry a display format.
                With .Columns(0)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Sno
                    .HeaderText = "Sno"
                    .Width = Dgv_Item.Width * 0.04
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                ' This code column is hidden. The visible "Code" header belongs to column 2, which
                ' holds the item id.
                With .Columns(1)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Item_code
                    .HeaderText = "Code"
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(2)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Item_Id
                    .HeaderText = "Code"
                    .Width = Dgv_Item.Width * 0.05
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(3)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Item_Name
                    .HeaderText = "Name"
                    .Width = Dgv_Item.Width * 0.2
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' Only the Name column wraps, so long item names grow the row height instead
                    ' of being cut.
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                End With


                With .Columns(4)
                    ' The fixed date pattern sits between the Fmt markers, the same way the amount
                    ' format does on column 11.
                    .Tag = "DISABLED<<Fmtdd/MM/yyyyFmt>>"
                    .Name = FlexSch_Lastupdt_Date
                    .HeaderText = "Last Update Time"
                    .Width = Dgv_Item.Width * 0.1
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(5)
                    ' Quantity columns 5 to 9 embed FlexSch_Decimal_Format between DynFmt markers.
                    ' The same constant is also the Name of hidden column 19, which ties these
                    ' tags to that column.
                    .Tag = "DISABLED<<DynFmt" + FlexSch_Decimal_Format + "DynFmt>>"
                    .Name = FlexSch_Sch1_Qty
                    .HeaderText = "Last Sche I Qty"
                    .Width = Dgv_Item.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(6)
                    .Tag = "DISABLED<<DynFmt" + FlexSch_Decimal_Format + "DynFmt>>"
                    .Name = FlexSch_Sch2_Qty
                    .HeaderText = "Last Sche II Qty"
                    .Width = Dgv_Item.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(7)
                    .Tag = "DISABLED<<DynFmt" + FlexSch_Decimal_Format + "DynFmt>>"
                    .Name = FlexSch_Sch3_Qty
                    .HeaderText = "Last Sche III Qty"
                    .Width = Dgv_Item.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(8)
                    .Tag = "DISABLED<<DynFmt" + FlexSch_Decimal_Format + "DynFmt>>"
                    .Name = FlexSch_Sch4_Qty
                    .HeaderText = "Last Sche IV Qty"
                    .Width = Dgv_Item.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(9)
                    .Tag = "DISABLED<<DynFmt" + FlexSch_Decimal_Format + "DynFmt>>"
                    .Name = FlexSch_Item_SoldQty
                    .HeaderText = "Sold Qty"
                    .Width = Dgv_Item.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(10)
                    ' This is the only column tagged TABSTOP instead of DISABLED. It is also the
                    ' column named as First_Column at the end of this method.
                    .Tag = "TABSTOP"
                    .Name = FlexSch_Item_SugQty
                    .HeaderText = "Sugg Qty"
                    .Width = Dgv_Item.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With


                With .Columns(11)
                    .Tag = "DISABLED<<Fmt" + Format_AmtWithPaise + "Fmt>>"
                    .Name = FlexSch_Item_Selling
                    .HeaderText = "Latest Selling"
                    .Width = Dgv_Item.Width * 0.065
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(12)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Item_Mrp
                    .HeaderText = "Latest Mrp"
                    .Width = Dgv_Item.Width * 0.065
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(13)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Item_Stock
                    .HeaderText = "Stock"
                    .Width = Dgv_Item.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(14)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Damage_Stock
                    .HeaderText = "Damage Stock"
                    .Width = Dgv_Item.Width * 0.06
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(15)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Item_LastTransQty
                    .HeaderText = "LastQty"
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(16)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Item_Qty_send
                    .HeaderText = "Qty Send"
                    ' At its minimum width (5): the upload key widens it (Mono refuses a width below the minimum).
                    .Width = .MinimumWidth
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                End With

                With .Columns(17)
                    .Tag = "DISABLED"
                    .Name = Flexsch_Item_LastSug_qty
                    .HeaderText = "LastSugQty"
                    ' Columns 15, 17, 18 and 19 are hidden. They keep their values in the grid
                    ' without showing them.
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(18)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Item_DiffStock
                    .HeaderText = "Diffstock"
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(19)
                    .Tag = "DISABLED"
                    .Name = FlexSch_Decimal_Format
                    .HeaderText = "DecimalFormat"
                    .Visible = False
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                ' Sno_Name and First_Column are properties of the grid's own class, and both are
                ' set by column name, not by index.
                .Sno_Name = FlexSch_Sno
                .First_Column = FlexSch_Item_SugQty
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Design_Schedule_Dgv", ex)
        End Try
    End Sub

#End Region

#Region " Control Events "

    ''' <summary>
    ''' FuncKey_Type shares this handler but is ignored. For any other button, the number after
    ''' "FuncKey_" is used as the key position. For example, "FuncKey_7" becomes 7 through Replace
    ''' and Val. That position is looked up for this screen in GrpFuncKey.
    ''' </summary>
    Private Sub FuncKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles FuncKey_Type.Click, FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, _
         FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, _
        FuncKey_11.Click, FuncKey_12.Click

        Dim Func_Key_Id As Integer

        Try

            ' sender is typed Object, so .name is resolved late at run time.
            If sender.name = "FuncKey_Type" Then Exit Sub

            Func_Key_Id = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)

            ' A program code of 0 means no action is assigned to that key for this screen, so
            ' nothing runs.
            If Func_Key_Id <> 0 Then
                FunctionKey_Action(functkeypost, Func_Key_Id)
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try

    End Sub

#Region " Function Key Action "

    ''' <summary>
    ''' keyvalue is a program code, not a key position. Codes come in groups: 501 to 510, 581 to
    ''' 586, 591 to 595 and 971 to 975. Several groups repeat the same save, clear, exit and print
    ''' steps. When shiftvalue is non-zero, the shifted key state is cleared first, so the next key
    ''' press is read unshifted.
    ''' </summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)

        Dim zerostock_Flash_Msgbox As New Bp_Message_Box     ' For Flash Msgbox
        Dim Check_Item_Selected As Boolean

        Try

            If shiftvalue <> 0 Then ' Reset to Function Key Property
                FuncKey_Type.Text = "" : functkeypost = 0 : Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If

            Select Case keyvalue

                Case 501
                    ' The screen is cleared only when UpdateData reports success. A failed save
                    ' leaves the entered data in place for correction.
                    If UpdateData() Then ClearAll()

                Case 502
                    ' The clear keys pass Confirmed = True, so the user is asked before anything
                    ' is reset.
                    ClearAll(True, True)

                Case 503
                    ExitScreen()

                Case 504
                    Show_Purchase_Reprint()

                Case 505
                    Dim R As Integer
                    With Dgv_Item
                        ' The stock-sales column is blanked on every row before the recalculation,
                        ' so stale figures are not shown while it runs.
                        For R = 0 To .RowCount - 1
                            .Item(FlexRord_StockSales, R).Value = ""
                        Next
                    End With
                    zerostock_Flash_Msgbox.Show_Flash_Msg("<FONT=Verdana><SIZE=10>Collecting month wise weekly sales information</SIZE></FONT>" & vbCr & vbCr & vbCr & "<B><ALIGN=Right>Please wait ...</ALIGN></B>", "Sales Info", MessageBoxIcon.Information)
                    ' DC outlets run the procedure in the Bpartner_Hq database. So do DC installs
                    ' with sales accumulation set to 1. Every other install runs Sp_StockSales in
                    ' the current database.
                    If Inst_Module_Outlet_Type = "DC" And Is_Outlet Then
                        Con.Execute("Exec Bpartner_Hq..Sp_StockSales")
                    ElseIf Inst_Module_Outlet_Type = "DC" And Cfg_Calculate_Sales_Accumulate = 1 Then
                        Con.Execute("Exec Bpartner_Hq..Sp_StockSales")
                    Else
                        Con.Execute("Exec Sp_StockSales")
                    End If
                    ' The wait box is closed only after Execute returns. Any failure jumps to the
                    ' Catch below, which handles the box there.
                    zerostock_Flash_Msgbox.Exit_Screen(True)
                    zerostock_Flash_Msgbox.Close()
                    zerostock_Flash_Msgbox.Dispose()

                Case 506
                    ' Hold and recall are refused while any mode such as Edit is active. An empty
                    ' ActionType means plain entry.
                    If ActionType <> String.Empty Then
                        ShowMsg("", "Hold Reorder", "Hold/Recall reorder transaction cannot be done in " & ActionType.Trim & " mode", MsgBoxStyle.Critical)
                    Else
                        If Dgv_Item.RowCount > 0 Then
                            ' A non-blank item name in the first row is the only test for "items
                            ' entered". A grid whose first row is blank counts as empty.
                            If Dgv_Item.Item(FlexRord_Item_Name, 0).Value <> "" Then
                                Check_Item_Selected = True
                            End If
                        End If
                        If Check_Item_Selected Then
                            All_Control_Data_2_Hold = String.Empty
                            ' Every control value except the three named lookup controls is packed
                            ' into All_Control_Data_2_Hold. That string is then stored with the
                            ' held transaction.
                            Collect_All_Control_Value_2_Hold(Me, All_Control_Data_2_Hold, New String() {Lov_Dist.Name, Lov_HoldTran.Name, Lov_HoldTran_Dtl.Name})
                            If Hold_Recall_Data(Prop_Tran_Type, Hold_Seq_No, New Bp_dataGridView, "", Hold_TableName_Head, Hold_TableName_Dtl, Prop_SystemDate, 0, Txt_DistName.Text & "," & "", All_Control_Data_2_Hold, True) Then                                  ' Fill into hold global dataview
                                ClearAll()
                            End If
                        Else
                            ' With nothing entered, the same key recalls instead: it opens the
                            ' list of held transactions.
                            Show_HoldTran_Lov()
                        End If
                    End If

                Case 507
                    ' The action stops silently when no current item code can be found.
                    If Get_Item_Code(It_Code) Is Nothing Then Exit Sub
                    Fill_Previous_Purc_Data(It_Code, True)

                Case 508
                    If validate_Edit_Reorder() Then
                        ' ActionType is set before Show_Reorder_Edit runs. ClearAll later tests
                        ' this "Edit" value to restore the plain "Re-Order" heading.
                        ActionType = "Edit"
                        Call Set_FormHead_Label(Lblformhead, Me.Width, "Re-Order(Edit)")
                        Show_Reorder_Edit()
                    End If

                Case 509, 586
                    ' The filter panel is shown only when Show_Group_Filter returns True.
                    ' Hide_Panel_ForFilter here pairs with Show_Panel_ForFilter in the Apply and
                    ' Cancel buttons.
                    If Show_Group_Filter() Then
                        Hide_Panel_ForFilter()
                        Grpfilter.Visible = True
                    End If

                Case 510
                    Ask_Remarks()

                'General Schedule Operation
                Case 581                     'After Send Indent Local Purchase Reprint.

                    If UpdateData() Then ClearAll()

                Case 582
                    ClearAll(True, True)

                Case 583
                    ExitScreen()

                Case 584
                    Show_RepackScheduler_Reprint()

                Case 585
                    zerostock_Flash_Msgbox.Show_Flash_Msg("<FONT=Verdana><SIZE=10>Collecting month wise weekly sales information</SIZE></FONT>" & vbCr & vbCr & vbCr & "<B><ALIGN=Right>Please wait ...</ALIGN></B>", "Sales Info", MessageBoxIcon.Information)
                    ' Unlike code 505, this group and the 595 group always run the procedure in
                    ' the current database.
                    Con.Execute("Exec Sp_StockSales")

                    zerostock_Flash_Msgbox.Exit_Screen(True)
                    zerostock_Flash_Msgbox.Close()
                    zerostock_Flash_Msgbox.Dispose()

                Case 591
                    If UpdateData() Then ClearAll()

                Case 592
                    ClearAll(True, True)

                Case 593
                    ExitScreen()

                Case 594
                    Show_IndentRequest_Reprint()

                Case 595
                    zerostock_Flash_Msgbox.Show_Flash_Msg("<FONT=Verdana><SIZE=10>Collecting month wise weekly sales information</SIZE></FONT>" & vbCr & vbCr & vbCr & "<B><ALIGN=Right>Please wait ...</ALIGN></B>", "Sales Info", MessageBoxIcon.Information)
                    Con.Execute("Exec Sp_StockSales")

                    zerostock_Flash_Msgbox.Exit_Screen(True)
                    zerostock_Flash_Msgbox.Close()
                    zerostock_Flash_Msgbox.Dispose()
                Case 971

                    ' Val returns 0 for empty or non-numeric text, so a missing schedule code
                    ' stops here before any load.
                    If Val(Txt_DistCode.Text) = 0 Then
                        Bp_Confirm("Schedule Can't be empty", "Schedule", MessageBoxIcon.Information)
                        Txt_DistName.Focus()
                        Exit Sub
                    End If

                    ' Passes True as the second argument. The Load button passes False for the
                    ' same load.
                    Fill_Item_Schedule(Val(Txt_DistCode.Text), True)

                Case 972 'F1 - Accept
                    ' The insert and the reset run only after validation passes. ClearAll then
                    ' runs without asking, because the data has been saved.
                    If Validate_Insert_Schedule_Item_Dtl() Then
                        Insert_Schedule_Item_Dtl()
                        ClearAll()
                    End If

                Case 973
                    Print_Schdeule_Dtl()

                Case 974
                    ClearAll(True, True)

                Case 975
                    ExitScreen()

            End Select

        Catch ex As Exception
            ' A failed stock sales run leaves the wait box up; Exit_Screen also closes its inner message
            ' form, and it may run only on a box that was shown.
            If zerostock_Flash_Msgbox.Visible Then zerostock_Flash_Msgbox.Exit_Screen(True)
            zerostock_Flash_Msgbox.Dispose()
            ' The error is reported under this method's name, whichever key code failed.
            ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Defaults are: reset the mode, and do not ask. Only the explicit clear keys pass Confirmed =
    ''' True.
    ''' </summary>
    Private Sub ClearAll(Optional ByVal Clear_ActionType As Boolean = True, Optional ByVal Confirmed As Boolean = False)
        Try

            If Confirmed Then
                ' Answering No leaves everything, including ActionType and Hold_Seq_No, untouched.
                If Bp_Confirm("Do you want to clear the screen ?", "Clear Screen", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            ' The heading must be restored before ActionType is cleared on the next lines, because
            ' this test reads the old mode.
            If ActionType = "Edit" Then Call Set_FormHead_Label(Lblformhead, Me.Width, "Re-Order")

            If Clear_ActionType Then
                ActionType = ""
            End If

            ' Resetting the hold sequence means the next hold is not tied to a transaction
            ' recalled earlier.
            Hold_Seq_No = 0

            Txt_BranchCode.Text = ""
            Txt_DistName.Text = ""
            Txt_DistCode.Text = ""

            ' The schedule upload screen keeps its suggested-quantity choice and department list.
            ' All other transaction types reset them.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
            Else
                Cmb_SugQty.SelectedIndex = 0
                Clb_Dept.Items.Clear()
                Clb_Dept.Visible = False
            End If

            ' The grids are emptied before cell formatting is switched back on.
            Clear_Grid()
            Dgv_Item.Enable_Cell_Formating = True

            Txt_DistName.Focus()
            Lbl_ordvalue.Text = ""
            Txt_Search.Text = ""

            ' The reorder-only filters and counters are reset here. CmbFloor is guarded, so an
            ' empty floor list is skipped rather than indexed.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Then
                Radio_Zero_Stock.Checked = False
                Radio_Ord_Less_Stock.Checked = False
                Radio_Ord_Great_Stock.Checked = False
                Visible_rows_count = 0
                Chk_QtySet.Checked = False
                Chk_RemoveFilter.Checked = False
                If CmbFloor.Items.Count > 0 Then CmbFloor.SelectedIndex = 0
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex)
        End Try
    End Sub

    Private Sub Clear_Grid()
        Try

            With Dgv_Item
                ' Clear_Rows is given -1 and the order-quantity column name. What it clears
                ' depends on the grid's own method.
                .Clear_Rows(-1, FlexRord_Ord_Qty)
            End With
            Dgv_Item.ClearSelection()


            ' Each grid is set to 0 rows first, which discards old values, then refilled with
            ' blank rows: 6 for sales and 1 for branch.
            Dgv_Sales.RowCount = 0 : Dgv_Sales.RowCount = 6 : Dgv_Sales.ClearSelection()
            Dgv_Branch.RowCount = 0 : Dgv_Branch.RowCount = 1 : Dgv_Branch.ClearSelection()

            ' The product label's Tag holds its default caption, and that caption is put back
            ' here.
            Lbl_Prod_Name.Text = Lbl_Prod_Name.Tag
            Lbl_Min_Week1.Text = "" : Lbl_Min_Week2.Text = "" : Lbl_Min_Week3.Text = "" : Lbl_Min_Week4.Text = ""
            Lbl_Max_Week1.Text = "" : Lbl_Max_Week2.Text = "" : Lbl_Max_Week3.Text = "" : Lbl_Max_Week4.Text = ""
            Lbl_ordvalue.Text = ""

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Clear_Grid", ex)
        End Try
    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only for buttons wired to it at run time. It tells
    ''' the buttons apart by comparing control names.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim c As Button
            c = CType(sender, Button)

            If c.Name = Btn_Load.Name Then
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload Then
                    ' Here the schedule code must be above 0. Function key 971 only rejects
                    ' exactly 0.
                    If Val(Txt_DistCode.Text) > 0 Then
                        Fill_Item_Schedule(Val(Txt_DistCode.Text), False)
                    Else
                        Bp_Confirm("Schedule Can't be empty", "Button_click", MessageBoxIcon.Information)
                        Txt_DistName.Focus()
                    End If
                Else
                    ' Every other transaction type loads distributor data for the entered code; the order is typed
                    ' from the first line's Order Qty, where Fill_Dist_Data leaves the cursor.
                    Fill_Dist_Data(0, Lov_Dist.Get_DataView, True, Val(Txt_DistCode.Text), True)
                    Dgv_Item.Focus()
                End If

            ElseIf c.Name = But_apply.Name Then

                ' Remove Filter reloads the full distributor data instead of filtering the rows
                ' already loaded. The box is then unticked so the next Apply filters again.
                If Chk_RemoveFilter.Checked Then
                    Fill_Dist_Data(0, Lov_Dist.Get_DataView, True, Val(Txt_DistCode.Text), True)
                    Chk_RemoveFilter.Checked = False
                Else
                    Apply_Fitler_Grid()
                End If
                ' Apply and Cancel both restore the panels that the filter key hid. Only Apply
                ' changes the rows.
                Show_Panel_ForFilter()
                ' Focus moves to the grid only when it has more rows than Visible_rows_count.
                If Dgv_Item.Rows.Count > Visible_rows_count Then
                    Dgv_Item.Focus()
                End If
            ElseIf c.Name = But_cancel.Name Then
                Show_Panel_ForFilter()
            End If

            c = Nothing

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Button_Click", ex)
        End Try
    End Sub

#End Region


End Class
