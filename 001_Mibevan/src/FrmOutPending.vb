' Implements a keyboard-driven screen that shows pending outstanding amounts in a summary grid and
' a detail grid, and in approval mode handles payment approvals through a lookup list. KeyDown is
' the central router. Ctrl+Shift+1/2 switches the book type and reloads the grids. Escape closes
' the approval lookup or leaves the screen. F1–F12, alone or with modifiers, are resolved through
' Get_Function_Prg_Code to program codes that FunctionKey_Action dispatches. The held-modifier
' value functkeypost is shared by KeyDown, KeyUp and FuncKey_Click, so on-screen buttons and
' physical keys act on the same function-key set.
Imports BP = Mibevan.ModCommon_Variables
Imports Enum_BookType_Code = Mibevan.Mod_EnumTypes.Enum_BookType_Code
Partial Public Class FrmOutPending
    Inherits System.Windows.Forms.Form

    Friend WithEvents Pan_Bot As Bp_Panel.Bp_Panel
    Friend WithEvents TxtPendingDtl As System.Windows.Forms.Label
    Friend WithEvents TxtPendingSum As System.Windows.Forms.Label
    Friend WithEvents FuncKey_1 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_3 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As System.Windows.Forms.Button
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_5 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As System.Windows.Forms.Button
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents TxtCustName As ZendeNo.Bp_TextBox
    Friend WithEvents TxtCustCode As System.Windows.Forms.TextBox
    Friend WithEvents Pan_Fill As Bp_Panel.Bp_Panel
    Friend WithEvents Bp_OutSum As System.Windows.Forms.DataGridView
    Friend WithEvents LblSearch As System.Windows.Forms.Label
    Friend WithEvents Pan_Top As Bp_Panel.Bp_Panel
    Friend WithEvents Bp_OutDtl As System.Windows.Forms.DataGridView
    Friend WithEvents LblDistPendingAmt As System.Windows.Forms.Label
    Friend WithEvents LblDistName As System.Windows.Forms.Label

#Region "Screen Properties"

    Private Prop_Tran_Type As ClsTransaction.Transaction
    Private Prop_Voucher_Code As Integer
    ''' <summary>
    ''' Starts at 1 and is replaced by BT_FMCG or BT_Textiles through Ctrl+Shift+1/2; together with
    ''' Prop_Tran_Type it decides Prop_Voucher_Code.
    ''' </summary>
    Private Prop_BookTypeCode As Integer = 1
    Private Prop_FromPOS As Boolean
    ''' <summary>
    ''' Both data views are disposed by Exitscreen after the form is closed.
    ''' </summary>
    Private Dv_OutSum As DataView
    Private Dv_OutDtl As DataView
    Private ActionType As String
    Private ScreenCode As Integer

#End Region

    ''' <summary>
    ''' In approval mode its Visible state decides whether Escape and exit close only this lookup or
    ''' the whole screen.
    ''' </summary>
    Private Approval_Lov As New ZendeNo.Bp_Lov
    Private WithEvents Lbl_Loyalty As New System.Windows.Forms.Label
    Private WithEvents Cmb_Loyalty As New System.Windows.Forms.ComboBox
    Private WithEvents Lbl_PaymDays As New System.Windows.Forms.Label
    Private WithEvents Cmb_PaymDays As New System.Windows.Forms.ComboBox
    Private WithEvents Lbl_From As New System.Windows.Forms.Label
    Private WithEvents Lbl_To As New System.Windows.Forms.Label
    Private WithEvents Txt_From As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_To As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_From_Dt As New System.Windows.Forms.Label
    Private WithEvents Lbl_To_Dt As New System.Windows.Forms.Label
    Private WithEvents Dtp_From As New System.Windows.Forms.DateTimePicker
    Private WithEvents Dtp_To As New System.Windows.Forms.DateTimePicker
    Private WithEvents Btn_Load As New System.Windows.Forms.Button
    Private Cmb_Duetype As New System.Windows.Forms.ComboBox
    Private TxtDueDays As New ZendeNo.Bp_TextBox
    Private chk_Select As New System.Windows.Forms.CheckBox
    Private Cmb_DistType As New System.Windows.Forms.ComboBox
    Private chk_Return As New System.Windows.Forms.CheckBox


    Public Property FromPOS() As Boolean
        Get
            Return Prop_FromPOS
        End Get
        Set(ByVal value As Boolean)
            Prop_FromPOS = value
        End Set
    End Property

    Public Property Transaction_Type() As ClsTransaction.Transaction

        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Tran_Type = value
        End Set
    End Property

#Region "Form-Key Event"

    ''' <summary>
    ''' In approval mode exit is refused while the lookup is open, so the lookup must be dismissed
    ''' first; otherwise the user must confirm before the form and its data views are released.
    ''' </summary>
    Private Sub Exitscreen()

        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
            If Approval_Lov.Visible = True Then
                Exit Sub
            End If
        End If

        '-- Ask before exit --
        If Mod_Message.Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, BP.Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then
            Exit Sub
        End If
        Me.Close()
        Me.Dispose()
        Dv_OutSum.Dispose()
        Dv_OutDtl.Dispose()
    End Sub

    Private Sub FrmOutAdjust_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try

            ' The voucher code depends on the book type, so it is recomputed before the heading is
            ' redrawn, and the load button handler is then invoked directly to refill the grids
            ' for the new book type.
            If e.Control And e.Shift And e.KeyCode = Keys.D1 Then

                Me.Prop_BookTypeCode = Enum_BookType_Code.BT_FMCG
                Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
                Set_FormHead_Text(Lblformhead, ActionType, Prop_BookTypeCode, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
                Button_Click(Btn_Load, New System.EventArgs)
                Exit Sub

            ElseIf e.Control And e.Shift And e.KeyCode = Keys.D2 Then

                Me.Prop_BookTypeCode = Enum_BookType_Code.BT_Textiles
                Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
                Set_FormHead_Text(Lblformhead, ActionType, Prop_BookTypeCode, Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
                Button_Click(Btn_Load, New System.EventArgs)
                Exit Sub
            End If


            ' In approval mode with the lookup open, Escape only hides the lookup and reports the
            ' cancellation; the screen stays open. In every other case the key press is suppressed
            ' and the exit confirmation is shown.
            If e.KeyCode = Keys.Escape Then

                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
                    If Approval_Lov.Visible = True Then
                        e.Handled = True
                        Approval_Lov.Visible = False
                        App_Lov_Cancelled()
                        Exit Sub
                    End If
                End If

                e.SuppressKeyPress = True
                e.Handled = True

                Exitscreen()
                Exit Sub
            End If

            ' Key codes 112–123 are F1–F12; any held modifier also enters this branch. The
            ' modifiers are packed as Shift=1, Ctrl=2, Alt=4, so Ctrl+Shift gives 3 and
            ' Ctrl+Shift+Alt gives 7.
            If (e.KeyCode >= 112 And e.KeyCode <= 123) Or e.Control = True Or e.Shift Or e.Alt = True Then
                Dim TmpFunctionKey As Integer = 0
                Dim TmpKey As Integer
                If e.Shift = True Then TmpFunctionKey = TmpFunctionKey + 1
                If e.Control = True Then TmpFunctionKey = TmpFunctionKey + 2
                If e.Alt = True Then TmpFunctionKey = TmpFunctionKey + 4

                ' Alt alone (4) has no key set. The panel is relabeled only when the combination
                ' differs from functkeypost, so key auto-repeat does not redraw it each time.
                If TmpFunctionKey <= 7 And TmpFunctionKey <> 4 And ModFunctionKey.functkeypost <> TmpFunctionKey Then
                    Select Case TmpFunctionKey
                        Case 1
                            FuncKey_Type.Text = "Shift"
                        Case 2
                            FuncKey_Type.Text = "Ctrl"
                        Case 3
                            FuncKey_Type.Text = "Ctr Shf"
                        Case 5
                            FuncKey_Type.Text = "Shf Alt"
                        Case 6
                            FuncKey_Type.Text = "Ctr Alt"
                        Case 7
                            FuncKey_Type.Text = "C+S Alt"
                    End Select
                    Set_Function_Key(GrpFuncKey, ScreenCode, TmpFunctionKey)
                    functkeypost = TmpFunctionKey
                End If

                ' Subtracting 111 turns F1..F12 into 1..12; for example, F5 (116) becomes key
                ' number 5 within the current modifier set.
                TmpKey = Get_Function_Prg_Code(GrpFuncKey, (e.KeyCode - 111), ScreenCode)

                ' For an Integer, comparing with Nothing is comparing with 0, so only keys with an
                ' assigned program code are dispatched and marked handled.
                If TmpKey <> Nothing Then
                    FunctionKey_Action(TmpFunctionKey, TmpKey)
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "FrmOutAdjust_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Releasing any modifier resets functkeypost to 0 and restores the unmodified labels on the
    ''' function-key panel.
    ''' </summary>
    Private Sub FrmOutAdjust_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Or e.Alt Or e.Control Or e.Shift Then
                functkeypost = Nothing
                Set_Function_Key(GrpFuncKey, ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
                Exit Sub
            End If
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "FrmOutAdjust_KeyUp", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Form Load"

    ''' <summary>
    ''' Loyalty management uses no voucher code. All other transaction types take theirs from the
    ''' default book type before DesignForm builds the screen.
    ''' </summary>
    Private Sub FrmOutAdjust_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        SetThemes(Me, True, False)
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_LoylatyManagement Then
        Else
            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
        End If
        DesignForm()


        ' In approval mode the filter and load controls leave the tab order, so Tab stays on the
        ' working controls, and Cmb_Loyalty is placed directly after the summary grid.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
            Cmb_DistType.TabStop = False
            Cmb_Duetype.TabStop = False
            Cmb_Loyalty.TabStop = False
            Cmb_Loyalty.TabIndex = Bp_OutSum.TabIndex + 1
            Cmb_PaymDays.TabStop = False
            Btn_Load.TabStop = False
            chk_Return.TabStop = False
        End If

    End Sub

#End Region

#Region "Function Key Action"

    ''' <summary>
    ''' When a modifier set was active, it is cleared first so the panel returns to plain keys after
    ''' the action. Code 1431 clears the screen only when Update_Payment_Approval returns True, so a
    ''' failed save keeps the entered data on screen.
    ''' </summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Dim obj_Msg As New ZendeNo.Bp_Message_Box
        Try
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If

            Select Case keyvalue

                Case 1431
                    If Update_Payment_Approval() Then
                        Me.ClearAll()
                    End If

                Case 1432
                    Me.ClearAll(True)

                Case 1433
                    Me.Exitscreen()

                Case 1434
                    Show_Approval_Lov()

            End Select
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "FunctionKey_Action", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The key number comes from the button name suffix; for example, "FuncKey_7" gives 7.
    ''' FuncKey_Type is the modifier label and carries no action.
    ''' </summary>
    Private Sub FuncKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FuncKey_1.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_10.Click, FuncKey_2.Click, FuncKey_11.Click, FuncKey_12.Click,
                                                                                                  FuncKey_9.Click, FuncKey_8.Click, FuncKey_7.Click, FuncKey_Type.Click
        Try
            If sender.name = "FuncKey_Type" Then
                Exit Sub
            End If

            Dim mobjkeys As Integer

            ' Passing the current functkeypost means a click while a modifier is held runs the
            ' same program as the matching modified function key.
            mobjkeys = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)

            ' 0 means no program is assigned to this button in the current set.
            If mobjkeys = 0 Then
                Exit Sub
            End If
            FunctionKey_Action(functkeypost, mobjkeys)
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "FuncKey_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' In approval mode the grids are refilled rather than blanked and the select-all box is
    ''' unchecked; other modes reset both grids to a single empty row.
    ''' </summary>
    Private Sub ClearAll(Optional From_Form_Load As Boolean = False)
        Try
            ActionType = ""

            TxtCustCode.Text = String.Empty
            TxtCustName.Text = String.Empty
            TxtPendingSum.Text = String.Empty
            TxtPendingDtl.Text = String.Empty
            TxtDueDays.Text = ""

            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval Then
                Fill_Outstanding()
                Fill_Outstanding_Dtl(0, True)
                chk_Select.CheckState = CheckState.Unchecked
                Align_Pending_Lable(False)
            Else
                Clear_Grid(Bp_OutSum)
                Clear_Grid(Bp_OutDtl)
            End If

            TxtCustName.Focus()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Leaves exactly one row with every cell set to an empty string, instead of zero rows. Setting
    ''' RowCount is allowed only while the grid has no DataSource, so this applies to unbound grids
    ''' only.
    ''' </summary>
    Private Sub Clear_Grid(ByVal Grid As DataGridView)
        With Grid
            .RowCount = 1
            For Col As Integer = 0 To .ColumnCount - 1
                .Item(Col, 0).Value = [String].Empty
            Next
        End With
        Grid.ClearSelection()
    End Sub

#Region "Declarations of the screen"
    ''' <summary>
    ''' The export menu of the lists.
    ''' </summary>
    Dim MnuHead As New ContextMenu
#End Region
End Class
