' Handles function-key presses on the form and resets it to an empty entry state.
' FunctionKey_Action picks an action from the key code. Save keys call UpdateData, or the
' finished-goods variant for F_12, and clear only when that returns True. Hold keys either store a
' snapshot of the controls through Hold_Recall_Data or open the list of held transactions.
' ClearAll resets the fields, the grid, the panel layout, the temp XML and the temp table, then
' sets focus according to Prop_Tran_Type.
Option Strict Off
Option Explicit On
Option Infer Off
Imports System.Windows.Forms
Imports ZendeNo.PubFunction
Partial Public Class FrmOpening
    Inherits System.Windows.Forms.Form

#Region "Variable"


#End Region
#Region "Function & Key"


    ''' <summary>
    ''' Different key layouts map to the same few actions: save then clear, clear after
    ''' confirmation, exit, and hold or recall. A nonzero shiftvalue means a modifier page of the
    ''' key group is showing, so it is reset to page 0 before the action and again in Finally.
    ''' </summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)

        Try
            'To reset the shift value from the key from the function key handler when action is performed
            If shiftvalue <> 0 Then FuncKey_Type.Text = "" : functkeypost = 0 : Call ModFunctionKey.Set_Function_Key(GrpFuncKey, ScreenCode, 0)

            Select Case keyvalue
                Case FuncKey.F_5
                    ' Clearing waits for UpdateData to return True, so when a save fails the
                    ' entered data stays on screen.
                    If UpdateData() Then ClearAll()
                Case FuncKey.ShiftF_5, FuncKey.Ctrl_F2
                    ' True goes to the Confirmed parameter, so ClearAll asks Yes/No before wiping
                    ' anything.
                    Call ClearAll(, True)
                Case FuncKey.F_6, FuncKey.ShiftF_6
                    ' Exit Sub leaves the Select, but Finally still runs, which is why the reset
                    ' there checks IsDisposed.
                    Call Exitscreen(False) : Exit Sub
                Case FuncKey.F_7
                    ' The Name cell of the grid's first row decides the branch. If it is filled,
                    ' there is an entry to put on hold; if it is empty, the list of held
                    ' transactions opens so one can be recalled.
                    If Bp_Item("Name", 0).Value <> String.Empty Then

                        ' The buffer is emptied before collecting, so the snapshot holds only the
                        ' current control values.
                        All_Control_Data_2_Hold = String.Empty
                        'To collect all data's to be saved in hold table
                        Call Collect_All_Control_Value_2_Hold(Me, All_Control_Data_2_Hold, _
                        New String() {Lov_HoldTran.Name, Lov_HoldTran_Dtl.Name, Lov_Item.Name})

                        ' The hold is stored with today's date, 0, the current time as text and
                        ' the snapshot string. The screen is cleared only if the call reports
                        ' success.
                        If Hold_Recall_Data(Prop_Tran_Type, Hold_Seq_No, _
                          Bp_Item, Tmp_Tran_Table_Name, Hold_TableName_Head, Hold_TableName_Dtl, Today(), _
                          0, Now.ToString, All_Control_Data_2_Hold, False) Then

                            'To Clear all Screen and reset form
                            Call ClearAll()
                        End If
                    Else
                        Call Show_HoldTran_Lov()
                    End If
                Case FuncKey.ShiftF_7
                Case FuncKey.F_8, FuncKey.ShiftF_8
                Case FuncKey.CtrlF2
                Case FuncKey.CtrlF5, FuncKey.Ctrl_F1, FuncKey.Ctrl_F5
                    If UpdateData() Then
                        Call ClearAll()
                    End If
                Case FuncKey.CtrlF6, FuncKey.Ctrl_F6              'Clear Screen
                    Call ClearAll(, True)
                Case FuncKey.CtrlF7, FuncKey.Ctrl_F7
                    Call Exitscreen(False) : Exit Sub
                Case FuncKey.CtrlF8
                    ' The same hold-or-recall logic as F_7, reached through a different key
                    ' layout.
                    If Bp_Item("Name", 0).Value <> String.Empty Then

                        All_Control_Data_2_Hold = String.Empty
                        'To collect all data's to be saved in hold table
                        Call Collect_All_Control_Value_2_Hold(Me, All_Control_Data_2_Hold, _
                        New String() {Lov_HoldTran.Name, Lov_HoldTran_Dtl.Name, Lov_Item.Name})

                        If Hold_Recall_Data(Prop_Tran_Type, Hold_Seq_No, _
                          Bp_Item, Tmp_Tran_Table_Name, Hold_TableName_Head, Hold_TableName_Dtl, Today(), _
                          0, Now.ToString, All_Control_Data_2_Hold, False) Then

                            'To Clear all Screen and reset form
                            Call ClearAll()
                        End If
                    Else
                        Call Show_HoldTran_Lov()
                    End If
                Case FuncKey.Ctrl_F9
                Case FuncKey.Ctrl_Alt_F9
                Case FuncKey.Ctrl_Alt_F4
                Case FuncKey.Ctrl_Alt_F1

                    '################## short cut key for transaction form ##############################
                Case FuncKey.F_9
                    If UpdateData() Then ClearAll()
                Case FuncKey.ShiftF_9
                    Call ClearAll(, True)
                Case FuncKey.CtrlF10
                    Call Exitscreen(False) : Exit Sub
                Case FuncKey.Ctrl_Alt_F2
                    Call Show_Combo()
                Case FuncKey.F_10
                    If UpdateData() Then
                        Call ClearAll()
                    End If
                Case FuncKey.ShiftF_10
                    Call ClearAll(, True)
                Case FuncKey.CtrlF11
                    Call Exitscreen(False) : Exit Sub

                    '################## short cut key for Master form ##############################
                Case FuncKey.F_11
                    If UpdateData Then
                        ClearAll()
                    End If
                Case FuncKey.ShiftF_11, FuncKey.ShiftF_12
                    ClearAll(, True)
                Case FuncKey.Ctrl_Alt_F11, FuncKey.Ctrl_Alt_F12
                    Exitscreen(False) : Exit Sub

                    '################## short cut key for Transaction form ##############################

                Case FuncKey.F_12
                    ' F_12 saves through the recipe finished-goods routine instead of UpdateData.
                    If UpdateData_Recipe_finished_Goods() Then ClearAll()


            End Select
        Catch ex As Exception
            ' Errors are shown with the form and method names, and Finally still resets the key
            ' page.
            Call ShowErrorMsg(Me.Name, "FunctionKey_Action", ex, "", MsgBoxStyle.Critical)
        Finally
            'To reset the shift value from the key from the function key handler when action is performed
            If shiftvalue <> 0 AndAlso Not Me.IsDisposed Then Call ModFunctionKey.Set_Function_Key(GrpFuncKey, ScreenCode, 0)
        End Try

    End Sub
#End Region
#Region "clear All"
    ''' <summary>
    ''' From_Form_Load skips the exit-to-master path, and Confirmed adds a Yes/No prompt.
    ''' </summary>
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False, Optional ByVal Confirmed As Boolean = False)

        Try
            ' When the form was opened from a master screen, clearing closes it instead of
            ' resetting it, except during form load.
            If Prop_FromMaster And Not From_Form_Load Then Call Exitscreen(True) : Exit Sub
            If Confirmed Then
                ' Only a No answer stops the clear; any other result continues.
                If Bp_Confirm("Do you want to clear the screen ?", "Clear Screen", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.No Then Exit Sub
            End If

            ActionType = String.Empty
            ' Clearing the sequence means a later hold call gets no sequence value left over from
            ' the previous entry.
            Hold_Seq_No = Nothing
            Call Set_FormHead_Text(Lblformhead, ActionType, 1, Mod_EnumTypes.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
            TxtQty.Text = String.Empty
            TxtBatchCode.Text = String.Empty
            TxtBatchNo.Text = String.Empty
            TxtExpDt.Text = String.Empty
            TxtItemCode.Text = String.Empty
            TxtItemId.ReadOnly = False
            TxtItemId.Text = String.Empty
            TxtItemName.Text = String.Empty
            TxtItemType.Text = String.Empty
            TxtTaxIE.Text = String.Empty
            TxtTaxSales.Text = String.Empty
            TxtSellingType.Text = String.Empty
            TxtMrp.Text = String.Empty
            TxtPkdDt.Text = String.Empty

            TxtSelling.Text = String.Empty
            TxtStock.Text = String.Empty
            TxtNetAmt.Text = String.Empty
            TxtNetCost.Text = String.Empty
            TxtRemarks.Text = String.Empty
            TxtQty.Enabled = True
            Bp_Item.Enabled = True

            Bom_Currentrow = Nothing

            Call Bp_Item.Clear_Rows(-1)

            ' The bottom panel collapses to zero height and sits directly above GrpFuncKey,
            ' because its Top is GrpFuncKey.Top minus 0.
            With Pan_Bot
                .Height = 0
                .Top = GrpFuncKey.Top - .Height
                .Visible = False
            End With

            With Pan_Fill
                ' The fill panel stretches down to Pan_Bot.Top. For material issue or receipt it
                ' stops short by TxtRemarks.Height; for example, with tops of 500 and 100 and
                ' remarks height 20, the height is 380 instead of 400.
                .Height = Pan_Bot.Top - .Top
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Material_Issue Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Material_Receipt _
                Then .Height = Pan_Bot.Top - .Top - TxtRemarks.Height
            End With

            ' The temp XML and temp table are cleared so the next entry starts with no rows left
            ' from the last one.
            Call Remove_Temp_Data_XML(XmlDir, XmlFileName)
            Call Con.Clear_Rows(Tmp_Tran_Table_Name)


            ' Focus depends on the transaction type; for any other type, focus is left where it
            ' is.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockSplit Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockCombo Then
                TxtItemId.Focus()
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Recipe_Item_Dtl _
            Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Issue Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Finished_Goods Then
                TxtItemName.Focus()
                ' For recipe and BOM types, the recipe list opens at once so the next entry starts
                ' by choosing a recipe.
                Lov_Recipe.Display()
            End If

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
End Class
