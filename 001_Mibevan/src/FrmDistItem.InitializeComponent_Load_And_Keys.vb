' Runs a multi-mode item screen: the designer code lays out a disabled header label and a hidden
' panel of twelve function-key buttons, plus a FuncKey_Type button that shows which modifiers are
' held. The caller sets Transaction_Type and the item properties before showing the form. Load
' builds the themed function-key bar, and Shown prepares the grid and runs the work for the chosen
' mode. KeyDown and KeyUp share functkeypost to relabel the bar as modifiers are pressed and
' released, and Escape and ExitScreen decide when the screen may close.
Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDistItem))
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.FuncKey_Type = New System.Windows.Forms.Button()
        Me.FuncKey_7 = New System.Windows.Forms.Button()
        Me.FuncKey_8 = New System.Windows.Forms.Button()
        Me.FuncKey_9 = New System.Windows.Forms.Button()
        Me.FuncKey_10 = New System.Windows.Forms.Button()
        Me.FuncKey_11 = New System.Windows.Forms.Button()
        Me.FuncKey_12 = New System.Windows.Forms.Button()
        Me.FuncKey_1 = New System.Windows.Forms.Button()
        Me.GrpFuncKey = New System.Windows.Forms.Panel()
        Me.FuncKey_2 = New System.Windows.Forms.Button()
        Me.FuncKey_3 = New System.Windows.Forms.Button()
        Me.FuncKey_4 = New System.Windows.Forms.Button()
        Me.FuncKey_5 = New System.Windows.Forms.Button()
        Me.FuncKey_6 = New System.Windows.Forms.Button()
        Me.GrpFuncKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'CenterPtTracker1
        '
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Lblformhead.CenterPtTracker = DesignerRectTracker6
        '
        'CBlendItems1
        '
        cBlendItems2.iColor = New System.Drawing.Color() {Global.System.Drawing.SystemColors.ActiveCaption, Global.System.Drawing.Color.White, Global.System.Drawing.Color.LightSteelBlue, Global.System.Drawing.Color.White}
        cBlendItems2.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Lblformhead.ColorFillBlend = cBlendItems2
        Lblformhead.Enabled = False
        '
        'FocusPtTracker1
        '
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Lblformhead.FocusPtTracker = DesignerRectTracker7
        Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Lblformhead.ImageIndex = 0
        Lblformhead.LabelType = True
        Lblformhead.Location = New System.Drawing.Point(1, 2)
        Lblformhead.Name = "Lblformhead"
        Lblformhead.Size = New System.Drawing.Size(90, 25)
        Lblformhead.TabIndex = 62
        Lblformhead.Text = "CButton1"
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
        Me.GrpFuncKey.TabIndex = 61
        Me.GrpFuncKey.Visible = False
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
        'FrmDistItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 671)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.KeyPreview = True
        Me.Name = "FrmDistItem"
        Me.Text = "FrmDistItem"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Load and Shown both branch on this value, so it must be set before the form is shown.
    ''' </summary>
    Public Property Transaction_Type As ClsTransaction.Transaction
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            ' Load, Shown, KeyDown, KeyUp and ExitScreen read Prop_Tran_Type directly, not through
            ' this property.
            Prop_Tran_Type = value
        End Set
    End Property
    ''' <summary>
    ''' Held in Prop_Item_code, which the fill routines splice into their SQL as a bare number, so
    ''' it has to be set before any of them run.
    ''' </summary>
    Public Property Item_code As Integer
        Get
            Return Prop_Item_code
        End Get
        Set(ByVal value As Integer)
            Prop_Item_code = value
        End Set
    End Property
    Public Property Item_Name As String
        Get
            Return Prop_Item_Name
        End Get
        Set(ByVal value As String)
            Prop_Item_Name = value
        End Set
    End Property

    Private Sub FrmDistItem_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call Designform()
        Call SetThemes(Me, True, False)
        ' The designer leaves GrpFuncKey hidden. This call receives the panel and ScreenCode, and
        ' the next line hides the panel again for two modes, whatever this call set.
        Call Design_Function_Key(Me, GrpFuncKey, ScreenCode, False)
        ' The bar is built first and then hidden for the two modes that do not use function keys.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Acc_Dtl Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Then GrpFuncKey.Visible = False
    End Sub

    Private Sub FrmDistItem_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Every mode except item statistics uses the grid.
        If Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Item_Statistics Then Call Design_Dgv()
        ' This runs after Design_Dgv above, so the offer details load into a grid that is already
        ' set up. The offer-day check further down only runs after this fill.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then Call Fill_Dist_Item_Offer_Details()
        ' Focus is set in Shown because the form is visible by then, which is when a Focus call
        ' can take effect.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Sto_Transport_Entry Then Call CmbDriver.Focus()
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then
            ' A day of 0 means the offer start day is not configured. The screen closes without
            ' the exit prompt because the user has already been told why.
            If Cfg_Dist_offer_Day = 0 Then
                Call Bp_Confirm("<SIZE=12><B>Offer Starting Day of the month is EMPTY</B></SIZE>" & vbLf & vbLf & "<SIZE=10>Set Offer starting day to continue ...</SIZE>" & vbLf & "<SIZE=8><B>To enable</B> goto <COLOR=RED>Settings -> Config -> Sales -> Distributor Offer Starting Day of the month</COLOR></SIZE>", "Distributor Offer", MessageBoxIcon.Exclamation)
                ' Passing True skips the Yes/No prompt, but ExitScreen's list checks still apply.
                ExitScreen(True)
            Else

            End If
        Else

        End If
    End Sub

    Private Sub FrmDistItem_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' KeyPreview is set in InitializeComponent, so this handler sees keys before the
            ' focused control. Handled and SuppressKeyPress keep a consumed key from reaching that
            ' control.
            If e.KeyCode = Keys.Escape Then
                ' In statistics mode Escape goes straight to the exit prompt without checking any
                ' list. ExitScreen likewise skips its list checks for this mode.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Statistics Then
                    e.SuppressKeyPress = True
                    e.Handled = True
                    ExitScreen()
                    Exit Sub
                End If
                ' Escape closes only one open list per press, checked in this order. Only when
                ' none is open does it fall through to asking before exit.
                If Lov_Dist.Visible = True Then
                    e.SuppressKeyPress = True
                    Call Dist_Lov_Canceled()
                    e.Handled = True
                ElseIf Lov_Item.Visible = True Then
                    e.SuppressKeyPress = True
                    Call Item_Lov_Canceled()
                    e.Handled = True
                ElseIf Lov_Uom.Visible = True Then
                    e.SuppressKeyPress = True
                    Uom_Lov_Cancelled()
                    e.Handled = True
                ElseIf Lov_Commission.Visible = True Then 'Commision
                    e.SuppressKeyPress = True
                    Commission_Lov_cancelled()
                    e.Handled = True
                ElseIf Lov_Kitchen.Visible = True Then 'KitchenNote
                    e.SuppressKeyPress = True
                    Kitchennote_Lov_cancelled()
                    e.Handled = True
                ElseIf Pnl_Acc.Visible = True Then
                    ' Unlike the other branches, this one hides the panel directly and leaves
                    ' SuppressKeyPress unset.
                    Pnl_Acc.Visible = False
                    e.Handled = True
                ElseIf Lov_Production.Visible = True Then 'Production
                    e.SuppressKeyPress = True
                    Uom_Lov_Cancelled()
                    e.Handled = True
                ElseIf Lov_Edit.Visible = True Then 'Edit
                    e.SuppressKeyPress = True
                    Production_Edit_Lov_cancelled()
                    e.Handled = True
                ElseIf Lov_Rows.Parent IsNot Nothing AndAlso Lov_Rows.Visible Then
                    e.SuppressKeyPress = True
                    ' Parent is checked before Visible. The list is closed through its selection
                    ' handler, which is passed Nothing as sender, the list's name and the Escape
                    ' key args.
                    Lov_Rows_Selected(Nothing, Lov_Rows.Name, e)
                    e.Handled = True
                Else
                    e.SuppressKeyPress = True
                    e.Handled = True
                    ExitScreen()
                    ' Exit Sub skips the function-key section. After a list is closed the code
                    ' falls through to that section, where plain Escape (code 27) is outside 112
                    ' to 123 and sets no modifier flag.
                    Exit Sub
                End If
            End If
            ' Account detail and stock ledger have no function-key bar, so modifier and F-key
            ' presses are not handled here.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Acc_Dtl Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Then
            Else
                ' 112 to 123 are Keys.F1 to Keys.F12. Any key pressed with Shift, Ctrl or Alt also
                ' enters, for example Ctrl+A.
                If (e.KeyCode >= 112 And e.KeyCode <= 123) Or e.Control Or e.Shift Or e.Alt Then
                    ' Function Key Type Display
                    Dim tempKeyValue As Integer = 0

                    ' Calculate Keys Values Shift, Ctrl, Alt
                    If e.Shift Then tempKeyValue = tempKeyValue + 1
                    If e.Control Then tempKeyValue = tempKeyValue + 2
                    If e.Alt Then tempKeyValue = tempKeyValue + 4

                    ' Modifier flags add up as Shift=1, Ctrl=2, Alt=4, so Ctrl+Shift gives 3 and
                    ' all three give 7. Alt alone (4) never relabels the bar. Comparing with
                    ' functkeypost skips the relabel on auto-repeated KeyDown while the same
                    ' modifiers stay held.
                    If tempKeyValue <= 7 And tempKeyValue <> 4 And functkeypost <> tempKeyValue Then
                        ' Key Combination Found
                        ' Set Key Combination Text Display
                        Select Case tempKeyValue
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

                        ' Set Buttons Texts as per Key Combination , Assigned Function Keys
                        Call Set_Function_Key(GrpFuncKey, ScreenCode, tempKeyValue)
                        ' Storing the value here is what lets later auto-repeats match and skip
                        ' the relabel, until KeyUp resets it to 0.
                        functkeypost = tempKeyValue
                    End If

                    ' The next call gets e.KeyCode - 111. F1 to F12 give 1 to 12, so F5 (116)
                    ' gives 5. A modifier with another key gives a number outside that range, so
                    ' Ctrl+A (65) gives -46.
                    Dim tmpFuncValue As Integer
                    ' Find Function Key is Assigned is for Any Buttons
                    tmpFuncValue = Get_Function_Prg_Code(GrpFuncKey, e.KeyCode - 111, ScreenCode)

                    ' Zero means no program is assigned to this key for the current modifier set,
                    ' so the key passes on to the form.
                    If tmpFuncValue <> 0 Then
                        ' If Function key is assigned then Execute Button Click Event
                        Call FunctionKey_Action(tempKeyValue, tmpFuncValue)
                        ' FunctionKey_Action has received both the modifier value and the assigned
                        ' program code. Handled then stops the key from going any further.
                        e.Handled = True
                        Exit Sub
                    End If
                End If

            End If
        Catch ex As Exception
            ' Errors are reported with the form and handler names and are not rethrown, so the
            ' form stays open.
            Call ShowErrorMsg(Me.Name, "FrmDistItem_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmDistItem_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Try
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Acc_Dtl Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Then
            Else
                ' Keys.Menu is the Alt key, so this covers all three modifiers that KeyDown adds
                ' up.
                If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                    ' Releasing any one modifier resets the bar to the plain layout, even if
                    ' another is still held. The next KeyDown then sees a changed value against
                    ' functkeypost and relabels.
                    functkeypost = 0
                    ' Value 0 asks for the plain, unmodified layout, and the modifier label is
                    ' cleared to match.
                    Call Set_Function_Key(GrpFuncKey, ScreenCode, functkeypost)
                    FuncKey_Type.Text = ""
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "FrmDistItem_KeyUp", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub ExitScreen(Optional Confirmed As Boolean = False)

        ' Only the Dist, Item, Uom and Kitchen lists hold the screen open here. The Commission,
        ' Kitchen-note, Production and Edit lists and Pnl_Acc, which KeyDown also closes, are not
        ' checked.
        If Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Item_Statistics Then
            ' While any of these lists is open the screen stays open, even with Confirmed set. The
            ' offer-day check in Shown therefore only closes the screen when no list is showing.
            If Lov_Dist.Visible = True Then Exit Sub
            If Lov_Item.Visible = True Then Exit Sub
            If Lov_Uom.Visible = True Then Exit Sub
            If Lov_Kitchen.Visible = True Then Exit Sub
        End If
        If Confirmed = False Then
            ' Only a No result cancels. Any other result from Bp_Confirm goes on to close.
            If Bp_Confirm("Do you want to exit ?", "Exit Screen", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
        End If
        Me.Close()
        ' The form is disposed straight after Close, so this instance cannot be shown again and a
        ' caller needs a new one.
        MyBase.Dispose()

    End Sub

End Class
