' Button clicks and grid cell edits on the form are routed first by the current transaction mode
' (Prop_Tran_Type) and then by the Name of the control that raised the event. Button_Click maps
' each mode's buttons to its load, update, clear, exit, print or edit routine; most update paths
' clear the screen only when UpdateData returns True. Obj_CellFormatting turns raw stock grid
' values into amount or quantity text, taking quantity precision from each row's Item_Decimal
' cell. Obj_CellValueChanged updates dependent cells after an edit: a changed action cell rebuilds
' the same row's "on" combo cell, and weighing-scale field or type edits refill their related
' data.
Imports Bp_Panel
Imports Microsoft.Office.Interop
Imports Newtonsoft.Json
Imports ZendeNo
Imports System.Data.SqlClient

Partial Public Class FrmHomeDelivery
    Inherits Form

    ''' <summary>
    ''' One handler serves many buttons and Lbl_Action; sender is used late-bound through With, so
    ''' controls are told apart only by comparing their Name at run time. Any exception is reported
    ''' through ShowErrorMsg instead of propagating.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs)
        Try
            With sender
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_AutoFix_Selling Then
                    '<=== CODE FOR AUTO FIX SELLING ====>
                    If .name = Btn_Load.Name Then
                        ' Each load path in this mode ends by focusing the grid and disabling the
                        ' filter controls with Make_Filter_Enabled(False).
                        Fill_Single_Row_Data()
                        Dgv_Deliv.Tag = ""
                        Check_AutoFix_Data("")
                        Dgv_Deliv.Focus()
                        Make_Filter_Enabled(False)
                    ' All seven filter load buttons go to the same routine, which is passed the
                    ' clicked button's name so it can tell which filter was chosen.
                    ElseIf .name = Btn_LoadDist.Name Or .name = Btn_LoadItem.Name Or
                           .name = Btn_LoadBrand.Name Or .name = Btn_LoadMfr.Name Or
                           .name = Btn_LoadMajor.Name Or .name = Btn_LoadMinor.Name Or
                           .name = Btn_LoadInter.Name Then
                        fill_AutoFix_Data(.name)
                        Make_Filter_Enabled(False)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Price_Level Then
                    ' A price level code is required for every button except Btn_LoadDist. Val
                    ' returns 0 for empty or non-numeric text, so "" or "abc" stops here with the
                    ' message, while "12" passes.
                    If Val(TxtDistCode.Text) = 0 And .name <> Btn_LoadDist.Name Then
                        Bp_Confirm("<FONT=Verdana><SIZE=11><COLOR=Red><B>Price level cannot be empty</B></COLOR></SIZE></FONT>" & vbLf & vbLf & vbLf & _
                                   "<ALIGN=Right><FONT=Verdana><SIZE=8>Please select <B>Price level</B> to continue ...</SIZE></FONT></ALIGN>", "Price Level", MessageBoxIcon.Information)
                        TxtDistName.Focus()
                        Exit Sub
                    End If

                    '<=== CODE FOR AUTO FIX SELLING ====>
                    If .name = Btn_Load.Name Then
                        Fill_Single_Row_Data()
                        Dgv_Deliv.Tag = ""
                        ' Same sequence as the auto fix selling branch, but using the price level
                        ' variants of the check and fill routines.
                        Check_AutoFix_PriceLevel_Data("")
                        Dgv_Deliv.Focus()
                        Make_Filter_Enabled(False)
                    ElseIf .name = Btn_LoadDist.Name Or .name = Btn_LoadItem.Name Or
                           .name = Btn_LoadBrand.Name Or .name = Btn_LoadMfr.Name Or
                           .name = Btn_LoadMajor.Name Or .name = Btn_LoadMinor.Name Or
                           .name = Btn_LoadInter.Name Then
                        fill_AutoFix_PriceLevel_Data(.name)
                        Make_Filter_Enabled(False)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockUpdate Then
                    If .name = Btn_Load.Name Then
                        Fill_Stock_Update()
                    ElseIf .name = Btn_Update.Name Then
                        ' The screen is cleared only after a successful update; the handler
                        ' returns here either way.
                        If UpdateData() = True Then ClearAll(False, False)
                        Exit Sub
                    ElseIf .name = Btn_Clear.Name Then
                        ClearAll(True, False)
                    ElseIf .name = Btn_Exit.Name Then
                        ExitScreen(False)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Price_Confirm Then
                    If .name = Btn_Load.Name Then
                        ' CmbType is locked before the data is filled, so the selected type stays
                        ' fixed while the loaded data is on screen.
                        CmbType.Enabled = False
                        Fill_Price_Confirm()
                    End If

                    ' This test is separate from the Btn_Load check, so it runs whenever the
                    ' sender is Lbl_Action and flips the bill-wise checkbox.
                    If .name = Lbl_Action.Name Then ChkBillWise.Checked = Not ChkBillWise.Checked
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Email_Settings Then
                    If .name = Btn_Load.Name Then
                        CmbType.Enabled = False
                        Fill_Email_Data()
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_TOT Then
                    If .name = Btn_Update.Name Then
                        If UpdateData() = True Then ClearAll(False, False)
                        Exit Sub
                    ElseIf .name = Btn_Clear.Name Then
                        ClearAll(True, False)
                    ElseIf .name = Btn_Exit.Name Then
                        ExitScreen(False)
                    ElseIf .name = Btn_Print.Name Then
                        ' The code is read with Val and converted by CLng, which rounds half to
                        ' even: "15.5" gives 16 and "16.5" gives 16.
                        PrintTOT(CLng(Val(TxtDistCode.Text)))
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Gondola_Management Then
                    If .name = Btn_Update.Name Then
                        If UpdateData() = True Then ClearAll(False, False)
                        Exit Sub
                    ElseIf .name = Btn_Clear.Name Then
                        ClearAll(True, False)
                    ElseIf .name = Btn_Exit.Name Then
                        ExitScreen(False)
                    ElseIf .name = Btn_Edit.Name Then
                        Show_Gondola_Lov("")
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Return_Request Then
                    If .name = ButNext.Name Then
                        ' Details are filled and the entry fields cleared only after
                        ' Validate_Return_Request passes.
                        If Validate_Return_Request() = True Then
                            Fill_Return_Request_Details()
                            ClearAll(False, False)
                        End If
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_BatchWise_Eancode Then
                    If .name = Btn_Update.Name Then
                        ' A failed validation or an Eancode not found for the item stops here, and
                        ' focus returns to the entry field.
                        If Validate_EancodeUpdate() = False Then Exit Sub

                        If Eancode_found(Trim(Txt_Eancode.Text)) = False Then
                            Bp_Confirm(" Entered Eancode <B><SIZE=9><COLOR=RED>" & Trim(Txt_Eancode.Text) & " </COLOR></SIZE></B> Not found for this item", "Button_Click", MessageBoxIcon.Information)
                            Txt_Eancode.Focus()
                            Exit Sub
                        End If

                        ' After a match, the code, the selling text and its Tag are blanked so the
                        ' next Eancode can be entered.
                        Txt_Eancode.Text = ""
                        Txt_Selling.Text = ""
                        Txt_Selling.Tag = ""
                        Txt_Eancode.Focus()
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Variant_Inward Then
                    If .name = Btn_Update.Name Then
                        ' Unlike the other modes, a successful update here closes the screen with
                        ' ExitScreen(True) instead of clearing it.
                        If UpdateData() = True Then ExitScreen(True)
                        Exit Sub
                    ElseIf .name = Btn_Load.Name Then
                        Fill_Variant_Inward_Size()
                        Dgv_Deliv.Focus()
                    ElseIf .name = Btn_Exit.Name Then
                        ExitScreen(False)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockAllocation Then
                    If .name = Btn_Load.Name Then
                        ' The top panel is disabled before the allocation data is filled.
                        Pan_Top.Enabled = False
                        Fill_Stock_Allocation()
                    End If
                Else
                    ' Home delivery and every mode not handled above land here. Each of the four
                    ' delivery types loads with Fill_Deliv_Bills(0); any other selected type loads
                    ' nothing.
                    If .name = Btn_Load.Name Then
                        With CmbType
                            If .Items(.SelectedIndex).itemdata_id = Home_Delivery_Type.Delivery_Slip Then
                                Fill_Deliv_Bills(0)
                            ElseIf .Items(.SelectedIndex).itemdata_id = Home_Delivery_Type.Pending_Delivery Then
                                Fill_Deliv_Bills(0)
                            ElseIf .Items(.SelectedIndex).itemdata_id = Home_Delivery_Type.In_Transit Then
                                Fill_Deliv_Bills(0)
                            ElseIf .Items(.SelectedIndex).itemdata_id = Home_Delivery_Type.Delivered Then
                                Fill_Deliv_Bills(0)
                            End If
                        End With
                    ElseIf .name = Btn_Update.Name Then
                        ' After a successful update the bill list is reloaded with the same
                        ' argument used by Btn_Load.
                        If UpdateData() = True Then Fill_Deliv_Bills(0)
                    ' Printing needs the Nt_Home_Delivery mode and a current row. The bill number
                    ' comes from that row's FlexHd_Bill_No cell; appending "" turns an empty cell
                    ' into "", which Val reads as 0.
                    ElseIf .name = Btn_Print.Name And Prop_Tran_Type = ClsTransaction.Transaction.Nt_Home_Delivery And Dgv_Deliv.CurrentRow IsNot Nothing Then
                        Print_Delivery_Slip(Val(Dgv_Deliv.Item(FlexHd_Bill_No, Dgv_Deliv.CurrentRow.Index).Value & ""))
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Button_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    '<=== FOR FLEX GRID CELL FORMATTING ====>
    Private Sub Obj_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        ' Only Dgv_Stock is formatted. Column names are compared in upper case, so their case does
        ' not matter, and the selling and MRP columns both use Format_AmtWithPaise.
        Try
            Dim Dgv As DataGridView = sender
            If Dgv.Name = Dgv_Stock.Name Then
                If Dgv.Columns(e.ColumnIndex).Name.ToUpper = "Batch_Selling".ToUpper Then
                    e.Value = Format(Val(e.Value), Format_AmtWithPaise)
                ElseIf Dgv.Columns(e.ColumnIndex).Name.ToUpper = "Batch_Mrp".ToUpper Then
                    e.Value = Format(Val(e.Value), Format_AmtWithPaise)
                ElseIf Dgv.Columns(e.ColumnIndex).Name.ToUpper = "Batch_Cur_Stock".ToUpper Then
                    ' The quantity format follows the row's Item_Decimal value. For example, 2
                    ' builds "#0.00", so 7 shows as "7.00"; 0 keeps "#0", so 7.4 shows as "7".
                    Dim DecimalFormat As String = "#0"
                    If Val(Dgv.Item("Item_Decimal", e.RowIndex).Value) <> 0 Then DecimalFormat &= "." & New String("0"c, CInt(Val(Dgv.Item("Item_Decimal", e.RowIndex).Value)))
                    e.Value = Format(Val(e.Value), DecimalFormat)
                ElseIf Dgv.Columns(e.ColumnIndex).Name.ToUpper = "StkUpdt_Phy_Stock".ToUpper Then
                    ' Physical stock follows the same per-row decimal rule as current stock.
                    Dim DecimalFormat As String = "#0"
                    If Val(Dgv.Item("Item_Decimal", e.RowIndex).Value) <> 0 Then DecimalFormat &= "." & New String("0"c, CInt(Val(Dgv.Item("Item_Decimal", e.RowIndex).Value)))
                    e.Value = Format(Val(e.Value), DecimalFormat)
                ElseIf Dgv.Columns(e.ColumnIndex).Name.ToUpper = "Trans_Stock".ToUpper Then
                    ' Transferred stock follows the same per-row decimal rule as well.
                    Dim DecimalFormat As String = "#0"
                    If Val(Dgv.Item("Item_Decimal", e.RowIndex).Value) <> 0 Then DecimalFormat &= "." & New String("0"c, CInt(Val(Dgv.Item("Item_Decimal", e.RowIndex).Value)))
                    e.Value = Format(Val(e.Value), DecimalFormat)
                End If
            End If
        Catch ex As Exception
            ' Errors from this handler are reported under the name "Report_Tool" rather than the
            ' form's name.
            ShowErrorMsg("Report_Tool", "Obj_CellFormatting", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Obj_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        Try
            Dim Dgv As Bp_Dgv = sender
            If Dgv.Name = Dgv_Deliv.Name Then
                ' In the weighing-scale configuration mode, editing the field name cell refills
                ' that row's data type from the field value read as an integer.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_WeighingScale_DataUpload_Config Then
                    If Dgv.Columns(e.ColumnIndex).Name.ToUpper = FlexWs_Field_Name.ToUpper Then
                        Fill_WS_Data_Type(CInt(Val(Dgv(FlexWs_Field_Name, e.RowIndex).Value & "")), e.RowIndex)
                    End If
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_AutoFix_Selling Then
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Slab Then
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_BatchWise_Eancode Then
                Else
                    ' The three empty branches above leave edits in those modes untouched. In any
                    ' other mode, changing the action cell replaces the row's FlexFs_On cell with
                    ' a new combo cell built for that action. A default is then set: action "1"
                    ' selects "3" and action "2" selects "1"; any other action keeps whatever
                    ' value the new cell was built with.
                    If e.ColumnIndex = Dgv.Columns(FlexFs_Action).Index Then
                        Dgv.Item(FlexFs_On, e.RowIndex) = fill_ComboxCell(FlexFs_On, CType(CInt(Val(Dgv(e.ColumnIndex, e.RowIndex).Value)), Enum_Auto_Fix_Selling))
                        If Dgv(e.ColumnIndex, e.RowIndex).Value = CStr(1) Then
                            Dgv(FlexFs_On, e.RowIndex).Value = CStr(3)
                        ElseIf Dgv(e.ColumnIndex, e.RowIndex).Value = CStr(2) Then
                            Dgv(FlexFs_On, e.RowIndex).Value = CStr(1)
                        End If
                    End If
                End If
            End If

            ' The test uses the row index, so in Dgv_Address the type is a row. An edit to any
            ' cell in that row refills the data from the edited value.
            If Dgv.Name = Dgv_Address.Name Then
                If e.RowIndex = FlexWsd_Type Then
                    Fill_WS_Data(CInt(Val(Dgv(e.ColumnIndex, e.RowIndex).Value & "")))
                End If
            End If

        Catch ex As Exception
            ' Errors are reported under the form's name, just like in Button_Click.
            ShowErrorMsg(Me.Name, "Obj_CellValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
