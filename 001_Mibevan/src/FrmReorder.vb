' Runs an entry screen for reorder, repack scheduling and indent requests. The function-key bar
' and heading come from InitializeComponent, while the grids, lists and panels are created in
' code. Transaction_Type must be set before Load runs. Load checks held entries, fixes the date,
' book and company, reads the settings for that type, lays out and themes the form, picks the
' voucher series and builds the key bar. Shown then builds the grid and clears the entry. KeyDown
' turns Escape into closing the top open list or asking to exit, and sends F1 to F12 under a
' Shift, Ctrl and Alt mask to programs found through GrpFuncKey; KeyUp resets that mask.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmReorder
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmReorder))
        Dim cBlendItems9 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.FuncKey_Type = New System.Windows.Forms.Button()
        Me.FuncKey_7 = New System.Windows.Forms.Button()
        Me.FuncKey_8 = New System.Windows.Forms.Button()
        Me.FuncKey_9 = New System.Windows.Forms.Button()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.FuncKey_10 = New System.Windows.Forms.Button()
        Me.FuncKey_11 = New System.Windows.Forms.Button()
        Me.FuncKey_12 = New System.Windows.Forms.Button()
        Me.FuncKey_1 = New System.Windows.Forms.Button()
        Me.FuncKey_2 = New System.Windows.Forms.Button()
        Me.FuncKey_3 = New System.Windows.Forms.Button()
        Me.FuncKey_4 = New System.Windows.Forms.Button()
        Me.FuncKey_5 = New System.Windows.Forms.Button()
        Me.FuncKey_6 = New System.Windows.Forms.Button()
        Me.GrpFuncKey = New System.Windows.Forms.Panel()
        Me.GrpFuncKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'FuncKey_Type
        '
        Me.FuncKey_Type.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_Type.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_Type.Location = New System.Drawing.Point(-1, 1)
        Me.FuncKey_Type.Name = "FuncKey_Type"
        Me.FuncKey_Type.Size = New System.Drawing.Size(39, 34)
        Me.FuncKey_Type.TabIndex = 26
        Me.FuncKey_Type.TabStop = False
        Me.FuncKey_Type.UseVisualStyleBackColor = False
        '
        'FuncKey_7
        '
        Me.FuncKey_7.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_7.Location = New System.Drawing.Point(697, 1)
        Me.FuncKey_7.Name = "FuncKey_7"
        Me.FuncKey_7.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_7.TabIndex = 20
        Me.FuncKey_7.TabStop = False
        Me.FuncKey_7.UseVisualStyleBackColor = False
        '
        'FuncKey_8
        '
        Me.FuncKey_8.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_8.Location = New System.Drawing.Point(802, 2)
        Me.FuncKey_8.Name = "FuncKey_8"
        Me.FuncKey_8.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_8.TabIndex = 21
        Me.FuncKey_8.TabStop = False
        Me.FuncKey_8.UseVisualStyleBackColor = False
        '
        'FuncKey_9
        '
        Me.FuncKey_9.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_9.Location = New System.Drawing.Point(905, 2)
        Me.FuncKey_9.Name = "FuncKey_9"
        Me.FuncKey_9.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_9.TabIndex = 22
        Me.FuncKey_9.TabStop = False
        Me.FuncKey_9.UseVisualStyleBackColor = False
        '
        'Lblformhead
        '
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker8
        cBlendItems9.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems9.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems9
        Me.Lblformhead.Enabled = False
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker9
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(1, 2)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(90, 25)
        Me.Lblformhead.TabIndex = 60
        Me.Lblformhead.Text = "CButton1"
        '
        'FuncKey_10
        '
        Me.FuncKey_10.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_10.Location = New System.Drawing.Point(1010, 2)
        Me.FuncKey_10.Name = "FuncKey_10"
        Me.FuncKey_10.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_10.TabIndex = 23
        Me.FuncKey_10.TabStop = False
        Me.FuncKey_10.UseVisualStyleBackColor = False
        '
        'FuncKey_11
        '
        Me.FuncKey_11.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.FuncKey_11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_11.Location = New System.Drawing.Point(1113, 2)
        Me.FuncKey_11.Name = "FuncKey_11"
        Me.FuncKey_11.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_11.TabIndex = 24
        Me.FuncKey_11.TabStop = False
        Me.FuncKey_11.UseVisualStyleBackColor = False
        '
        'FuncKey_12
        '
        Me.FuncKey_12.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.FuncKey_12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_12.Location = New System.Drawing.Point(1217, 2)
        Me.FuncKey_12.Name = "FuncKey_12"
        Me.FuncKey_12.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_12.TabIndex = 25
        Me.FuncKey_12.TabStop = False
        Me.FuncKey_12.UseVisualStyleBackColor = False
        '
        'FuncKey_1
        '
        Me.FuncKey_1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_1.Location = New System.Drawing.Point(50, 1)
        Me.FuncKey_1.Name = "FuncKey_1"
        Me.FuncKey_1.Size = New System.Drawing.Size(95, 34)
        Me.FuncKey_1.TabIndex = 14
        Me.FuncKey_1.TabStop = False
        Me.FuncKey_1.UseVisualStyleBackColor = False
        '
        'FuncKey_2
        '
        Me.FuncKey_2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_2.Location = New System.Drawing.Point(143, 2)
        Me.FuncKey_2.Name = "FuncKey_2"
        Me.FuncKey_2.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_2.TabIndex = 15
        Me.FuncKey_2.TabStop = False
        Me.FuncKey_2.UseVisualStyleBackColor = False
        '
        'FuncKey_3
        '
        Me.FuncKey_3.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_3.Location = New System.Drawing.Point(271, 2)
        Me.FuncKey_3.Name = "FuncKey_3"
        Me.FuncKey_3.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_3.TabIndex = 16
        Me.FuncKey_3.TabStop = False
        Me.FuncKey_3.UseVisualStyleBackColor = False
        '
        'FuncKey_4
        '
        Me.FuncKey_4.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_4.Location = New System.Drawing.Point(376, 2)
        Me.FuncKey_4.Name = "FuncKey_4"
        Me.FuncKey_4.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_4.TabIndex = 17
        Me.FuncKey_4.TabStop = False
        Me.FuncKey_4.UseVisualStyleBackColor = False
        '
        'FuncKey_5
        '
        Me.FuncKey_5.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_5.Location = New System.Drawing.Point(479, 2)
        Me.FuncKey_5.Name = "FuncKey_5"
        Me.FuncKey_5.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_5.TabIndex = 18
        Me.FuncKey_5.TabStop = False
        Me.FuncKey_5.UseVisualStyleBackColor = False
        '
        'FuncKey_6
        '
        Me.FuncKey_6.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_6.Location = New System.Drawing.Point(583, 2)
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_6.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_6.TabIndex = 19
        Me.FuncKey_6.TabStop = False
        Me.FuncKey_6.UseVisualStyleBackColor = False
        '
        'GrpFuncKey
        '
        Me.GrpFuncKey.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.GrpFuncKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_Type)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_7)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_8)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_9)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_10)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_11)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_12)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_1)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_2)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_3)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_4)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_5)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_6)
        Me.GrpFuncKey.Location = New System.Drawing.Point(12, 610)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 59
        Me.GrpFuncKey.Visible = False
        '
        'FrmReorder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1175, 663)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.KeyPreview = True
        Me.Name = "FrmReorder"
        Me.Text = "FrmReorder"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Shows the name of the held modifiers; KeyDown sets it and KeyUp blanks it.
    ''' </summary>
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    ''' <summary>
    ''' Disabled and set to label mode in InitializeComponent, so it serves as a heading and not as
    ''' a clickable button.
    ''' </summary>
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents FuncKey_10 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_11 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_1 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_2 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_3 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_5 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As System.Windows.Forms.Button
    ''' <summary>
    ''' Hidden in InitializeComponent; Design_Function_Key and Set_Function_Key fill and relabel its
    ''' buttons from ScreenCode.
    ''' </summary>
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel

    ''' <summary>
    ''' Must be set before the form loads; Load branches on this value to choose the settings and
    ''' voucher series.
    ''' </summary>
    Public Property Transaction_Type() As ClsTransaction.Transaction
        Get
            ' Plain pass-through to Prop_Tran_Type, with no check of the value.
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Tran_Type = value
        End Set
    End Property

    ''' <summary>
    ''' Plain pass-through to Prop_Is_Outlet; Load does not read it.
    ''' </summary>
    Public Property Is_Outlet() As Boolean
        Get
            Return Prop_Is_Outlet
        End Get
        Set(ByVal value As Boolean)
            Prop_Is_Outlet = value
        End Set
    End Property

    Private Sub FrmReorder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs before the date, book and company are set, so it works only from the hold table
        ' names and the transaction type.
        Check_Temp_Save(Hold_TableName_Head, Hold_TableName_Dtl, Prop_Tran_Type)
        ' The day, book and company of the entry, as the other entry screens take them.
        Prop_SystemDate = GetSqlDate() : Prop_BookTypeCode = 1 : Prop_Multiple_Company_Code = If(Login_Comp = 0, 1, Login_Comp)
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Then
            ' Read before Designform and SetThemes run, while the other reorder settings are read
            ' after them.
            Cfg_Show_Floor = Val(Get_Config_Value(51, 6))
        End If
        Designform()
        SetThemes(Me, True, False)
        ' Tests the same type again; only reorder reads settings both before and after the form is
        ' laid out.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Reorder Then
            ' Reorder takes its voucher numbering from the purchase order series, not from its own
            ' transaction type.
            Prop_Voucher_Code = Get_voucher_code(ClsTransaction.Transaction.Nt_PurchaseOrder, Prop_BookTypeCode)
            ' Kept as returned, not passed through Val like the settings beside it.
            Cfg_Calculate_Sales_Accumulate = Get_Config_Value(51, 1)
            Cfg_Consider_Sto_Qty = Val(Get_Config_Value(51, 2))
            Cfg_Reorder_Average_Month_Sales = Val(Get_Config_Value(51, 3))
            Cfg_Fill_Suggested_Qty = Val(Get_Config_Value(51, 4))
            Cfg_Consider_Repack_Stock = Val(Get_Config_Value(51, 5))
            ' Trim drops surrounding spaces, so a blank setting gives an empty caption.
            Cfg_Damage_Caption = Trim(Get_Config_Value(51, 7))
            ' Val returns 0 for a blank or non-numeric setting, so the average falls back to 6
            ' months.
            If Cfg_Reorder_Average_Month_Sales = 0 Then
                Cfg_Reorder_Average_Month_Sales = 6
            End If
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Repack_scheduler Then
            ' Repack scheduling and indent requests number from their own transaction type's
            ' series.
            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_IndentRequest Then
            ' Indent requests read their single setting from group 59 instead of group 51.
            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
            'Get Config Setting for Suggested Fill Quantity
            Cfg_Fill_Suggested_Qty = Val(Get_Config_Value(59, 1))
        End If
        ' Runs last, after the voucher code and settings are in place.
        Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)
    End Sub
    Private Sub FrmReorder_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Runs only once the form is visible, after Load has set the configuration; the grid is
        ' built before ClearAll resets the entry.
        Design_Dgv()
        ClearAll()
    End Sub

    Private Sub FrmReorder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape closes only the first visible list in this order per press; the exit prompt
            ' comes only when no list is open.
            If e.KeyCode = Keys.Escape Then
                ' Once a list has closed, execution goes on into the function-key check below;
                ' only the exit branch returns early.
                If Lov_Dist.Visible = True Then
                    ' Suppressing the key press keeps Escape from also reaching the focused
                    ' control.
                    e.SuppressKeyPress = True
                    Dist_Lov_Canceled()
                    e.Handled = True
                ElseIf Lov_HoldTran.Visible Then
                    e.SuppressKeyPress = True
                    HoldTran_Lov_Canceled()
                    e.Handled = True
                ElseIf Lov_Reprint.Visible Then
                    e.SuppressKeyPress = True
                    Reprint_Lov_Canceled(0)
                    e.Handled = True
                ElseIf Lov_Edit.Visible = True Then
                    e.SuppressKeyPress = True
                    Lov_Edit_Cancelled()
                    e.Handled = True
                ElseIf Lov_Schedule.Visible = True Then
                    e.SuppressKeyPress = True
                    Lov_Schedule_Cancelled()
                    e.Handled = True
                Else
                    e.SuppressKeyPress = True
                    e.Handled = True
                    ' Exit Sub keeps a modified Escape from also being looked up as a function
                    ' key.
                    ExitScreen()
                    Exit Sub
                End If
            End If
            If (e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12) Or (e.Control Or e.Shift Or e.Alt) Then
                ' With no modifier held the mask stays 0, so a plain F-key uses the unmodified
                ' bar.
                Dim key As Integer = 0
                ' Modifiers form a bit mask: Shift 1, Ctrl 2, Alt 4, so Ctrl+Shift gives 3 and
                ' Ctrl+Shift+Alt gives 7.
                If e.Shift = True Then
                    key = key + 1
                End If
                If e.Control = True Then
                    key = key + 2
                End If
                If e.Alt = True Then
                    key = key + 4
                End If
                ' Alt alone (4) keeps the current bar; comparing with functkeypost skips
                ' relabelling on every auto-repeated KeyDown while the same modifiers are held.
                If key <= 7 And key <> 4 And functkeypost <> key Then
                    Select Case key
                        Case 1
                            ' Alt alone (mask 4) is never labelled, since it is excluded above.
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
                    ' Relabels the bar for the new mask, and the mask is stored so the next repeat
                    ' is skipped.
                    Set_Function_Key(Me.GrpFuncKey, ScreenCode, key)
                    functkeypost = key
                End If
                ' Keys.F1 is 112, so F1 maps to slot 1 and F12 to slot 12; other keys held with a
                ' modifier give slots outside 1 to 12.
                Dim num As Integer = Get_Function_Prg_Code(Me.GrpFuncKey, e.KeyCode - 111, ScreenCode)
                ' 0 means no program is set for this slot, so the key is left unhandled and passes
                ' on normally. For example, plain F5 is 116 - 111 = slot 5 with mask 0.
                If num <> 0 Then
                    ' The modifier mask is passed along, so the same F-key slot can run a
                    ' different action under Shift, Ctrl or Alt.
                    FunctionKey_Action(key, num)
                    e.Handled = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' Errors are reported with the form and method name, not rethrown, so the screen stays
            ' open.
            ShowErrorMsg(Me.Name, "FrmReorder_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub FrmReorder_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try

            ' Releasing any one modifier drops the bar back to the unmodified set, even if another
            ' modifier is still held.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                ' Setting 0 makes the next modifier press differ from functkeypost, so that press
                ' relabels the bar.
                functkeypost = 0
                Set_Function_Key(Me.GrpFuncKey, ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmReorder_KeyUp", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' While Lov_Dist, Lov_Reprint or Lov_Schedule is visible the screen stays open and no prompt
    ''' is shown.
    ''' </summary>
    Private Sub ExitScreen()
        ' KeyDown reaches here only when none of its five lists is visible, so from there the
        ' prompt always follows.
        If Lov_Dist.Visible Then
            Exit Sub
        ElseIf Lov_Reprint.Visible Then
            Exit Sub
        ElseIf Lov_Schedule.Visible Then
            Exit Sub
        ElseIf Bp_Confirm("Do you want to exit ?", "Exit Screen", System.Windows.Forms.MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Any answer other than No closes and then disposes the form.
        Me.Close()
        MyBase.Dispose()
    End Sub
    ''' <summary>
    ''' Created at the start of InitializeComponent.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
#Region "Declarations"
    ''' <summary>
    ''' Set through Is_Outlet (menu 8019, the outlet reorder level).
    ''' </summary>
    Dim Prop_Is_Outlet As Boolean
#End Region
#Region "Controls the screen builds"
    ''' <summary>
    ''' Controls that Designform lays out and fills.
    ''' </summary>
    Private WithEvents Btn_Load As New Button
    ''' <summary>
    ''' Created when the form is constructed, so they exist before Designform places them.
    ''' </summary>
    Private WithEvents But_apply As New Button
    Private WithEvents But_cancel As New Button
    Private WithEvents Chk_RemoveFilter As New CheckBox
    ''' <summary>
    ''' A Bp_Dgv grid, created at construction like the other controls in this group.
    ''' </summary>
    Private WithEvents Dgv_Branch As New Bp_Dgv
    Private WithEvents Dgv_Sales As New Bp_Dgv
    Private WithEvents Lbl_Days As New Label
    Private WithEvents Lbl_Dept As New Label
    Private WithEvents Lbl_Dist As New Label
    Private WithEvents Lbl_Expiry As New Label
    Private WithEvents Lbl_Grpfilter As New Label
    Private WithEvents Lbl_Max As New Label
    Private WithEvents Lbl_Max_Week1 As New Label
    Private WithEvents Lbl_Max_Week2 As New Label
    Private WithEvents Lbl_Max_Week3 As New Label
    Private WithEvents Lbl_Max_Week4 As New Label
    Private WithEvents Lbl_Min As New Label
    Private WithEvents Lbl_Min_Week1 As New Label
    Private WithEvents Lbl_Min_Week2 As New Label
    Private WithEvents Lbl_Min_Week3 As New Label
    Private WithEvents Lbl_Min_Week4 As New Label
    Private WithEvents Lbl_Outlet As New Label
    Private WithEvents Lbl_Prod_Name As New Label
    Private WithEvents Lbl_SugQty As New Label
    Private WithEvents Lbl_search As New Label
    Private WithEvents Lblfloor As New Label
    ''' <summary>
    ''' Bp_Panel containers, created at construction so Designform can place them.
    ''' </summary>
    Private WithEvents Pan_Branch As New Bp_Panel.Bp_Panel
    Private WithEvents Pan_Prod_Staus As New Bp_Panel.Bp_Panel
#End Region
#Region "Declarations of the screen"
    ''' <summary>
    ''' The screen code of the function keys, and the export menu of the list.
    ''' </summary>
    Dim ScreenCode As Integer
    ''' <summary>
    ''' Starts empty when the form is constructed.
    ''' </summary>
    Dim MnuHead As New ContextMenu
#End Region
End Class
