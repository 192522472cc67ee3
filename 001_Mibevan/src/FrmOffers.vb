' Defines an offer screen with a row of twelve function-key buttons, a modifier indicator and a
' heading label, plus panels, grids and input fields that are created with the form. On load it
' runs Designform, applies the theme, overrides some backgrounds and grid borders, and then calls
' Fill_Product_Master. Key handling runs at form level: Escape leaves the screen, and Ctrl+F
' searches variant tags while a variant offer is being edited. Held modifiers relabel the key bar
' through Set_Function_Key, and releasing one resets it. F1 to F12 are turned into a program code
' through Get_Function_Prg_Code and sent to FunctionKey_Action. The key-down and key-up handlers
' share functkeypost to track which modifier set the bar currently shows.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmOffers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent creates this container before any control.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOffers))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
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
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker3
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems1
        Me.Lblformhead.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker4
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
        '
        'FrmOffers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1175, 663)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.KeyPreview = True
        Me.Name = "FrmOffers"
        Me.Text = "FrmOffers"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' FuncKey_Type shows the name of the held modifier combination. FuncKey_1 to FuncKey_12 sit in
    ''' a row inside GrpFuncKey, and none of them takes a tab stop.
    ''' </summary>
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    ''' <summary>
    ''' InitializeComponent sets this up as a disabled CButton with a gradient fill and places it at
    ''' the top left of the form as the heading.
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
    ''' The key handlers pass this panel to Set_Function_Key and Get_Function_Prg_Code together with
    ''' ScreenCode.
    ''' </summary>
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel

#Region "CLASS LEVEL VARIABLES"
    ''' <summary>The screen opens adding an offer, as ClearAll leaves it.</summary>
    Private ActionType As String = "Add"
    ''' <summary>
    ''' Passed with GrpFuncKey to both function-key lookups, so it selects the key set used for this
    ''' screen.
    ''' </summary>
    Private ScreenCode As Integer
    ''' <summary>
    ''' Holds the last reply from the tag-search prompt.
    ''' </summary>
    Private User_Input As String

    ''' <summary>
    ''' These panels are created along with the form, and the Load handler sets each background to
    ''' transparent.
    ''' </summary>
    Private Pan_Bill As New Bp_Panel.Bp_Panel
    Private Pan_Buy As New Bp_Panel.Bp_Panel
    Private Pan_Get As New Bp_Panel.Bp_Panel
    Private Pan_Head As New Panel
    Private Pan_Status As New Panel

    ''' <summary>
    ''' On load both buttons take UserColourTextBackColor, which overrides the theme.
    ''' </summary>
    Private Btn_Buy_Next As New Button
    Private Btn_Get_Next As New Button

    ''' <summary>
    ''' On load Dgv_Buy and Dgv_Get lose their cell borders. Dgv_Variant is the grid that the Ctrl+F
    ''' tag search walks.
    ''' </summary>
    Private Dgv_Buy As New Bp_Dgv
    Private Dgv_Get As New Bp_Dgv
    Private Dgv_Variant As New Bp_Dgv

#End Region

#Region " Property Variables "
    ''' <summary>
    ''' Backing fields for the two public properties below.
    ''' </summary>
    Private Prop_Tran_Type As ClsTransaction.Transaction
    Private Prop_Offer_Type As Enum_Offer_Type
#End Region

    ''' <summary>
    ''' Column index that Check_Variant_Id_Found reads and selects. It defaults to 0 while
    ''' unassigned.
    ''' </summary>
    Private FlexVar_Tag_No As Integer

#Region " Property Methods"
    ''' <summary>
    ''' Plain pass-through with no validation and no side effects.
    ''' </summary>
    Public Property Transaction_Type() As ClsTransaction.Transaction
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Tran_Type = value
        End Set
    End Property
    ''' <summary>
    ''' When this holds OT_Variant and the screen is in Edit mode, Ctrl+F becomes the tag search.
    ''' </summary>
    Public Property Offer_Offer_Type() As Enum_Offer_Type
        Get
            Return Prop_Offer_Type
        End Get
        Set(ByVal value As Enum_Offer_Type)
            Prop_Offer_Type = value
        End Set
    End Property
#End Region

#Region " FORM LOAD "
    ''' <summary>
    ''' The order on load is: build the screen, apply the theme, override backgrounds, borders and
    ''' button colours, and last fill the product list.
    ''' </summary>
    Private Sub FrmOffers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Designform()
        ' The transparent backgrounds below come after SetThemes, so they are the last values
        ' applied.
        SetThemes(Me, True, False)
        With Pan_Head
            .BackColor = Color.Transparent
        End With
        With Pan_Status
            .BackColor = Color.Transparent
        End With
        With Pan_Bill
            .BackColor = Color.Transparent
        End With
        With Pan_Buy
            .BackColor = Color.Transparent
        End With
        With Pan_Get
            .BackColor = Color.Transparent
        End With
        Dgv_Buy.CellBorderStyle = DataGridViewCellBorderStyle.None
        Dgv_Get.CellBorderStyle = DataGridViewCellBorderStyle.None

        Btn_Buy_Next.BackColor = UserColourTextBackColor
        Btn_Get_Next.BackColor = UserColourTextBackColor

        Fill_Product_Master()
    End Sub
#End Region

#Region " KEY UP AND DOWN EVENTS "
    ''' <summary>
    ''' The designer sets KeyPreview to True, so this handler sees keys before the focused control
    ''' does.
    ''' </summary>
    Private Sub FrmArea_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape is tested first, so it never reaches the tag search or the function-key
            ' logic.
            If e.KeyCode = Keys.Escape Then
                ' Suppressing Escape keeps it from reaching the focused control before the screen
                ' exits.
                e.SuppressKeyPress = True
                e.Handled = True
                ExitScreen(False)
                Exit Sub
            End If

            ' ActionType is compared without regard to case, so "edit" matches as well.
            If Prop_Offer_Type = Enum_Offer_Type.OT_Variant And ActionType.ToUpper = "Edit".ToUpper Then
                If e.Control And e.KeyCode = Keys.F Then
                    ' The search is only offered when the grid has more than one row.
                    If Dgv_Variant.RowCount > 1 Then
                        ' An empty reply skips the search.
                        User_Input = Bp_UserInput("Scan Variant Tag", MessageBoxIcon.Information, "Search Tag", "")
                        If User_Input <> "" Then
                            ' The input is trimmed here, and Check_Variant_Id_Found ignores case
                            ' when it compares.
                            If Not Check_Variant_Id_Found(Trim(User_Input)) Then
                                Bp_Confirm("Scanned Tag No Not found in this offer group", "Search Tag", MessageBoxIcon.Information)
                            End If
                        End If
                    End If
                End If
            End If
            ' This condition also passes when a modifier is held with a key outside F1 to F12. In
            ' that case the offset below falls outside 1 to 12.
            If ((CInt(e.KeyCode) >= Keys.F1 And CInt(e.KeyCode) <= Keys.F12) Or (e.Control Or e.Shift Or e.Alt)) Then
                ' Stays 0 for an F key pressed without a modifier. The relabel step is then
                ' skipped whenever the bar already shows set 0.
                Dim functkey As Integer = 0
                ' The modifiers form a bit mask: Shift is 1, Ctrl is 2 and Alt is 4. Ctrl+Shift
                ' gives 3 and all three give 7.
                If e.Shift Then
                    functkey = functkey + 1
                End If
                If e.Control Then
                    functkey = functkey + 2
                End If
                If e.Alt Then
                    functkey = functkey + 4
                End If
                ' Alt on its own (4) leaves the bar unchanged. Comparing with functkeypost skips
                ' relabelling while the same modifiers stay held and the key repeats.
                If functkey <= 7 And functkey <> 4 And functkeypost <> functkey Then

                    ' Cases 0 and 4 can't occur here because the condition above excludes them.
                    Select Case functkey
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
                    ' Reloads the key bar for the modifier set now held.
                    Set_Function_Key(GrpFuncKey, ScreenCode, functkey)
                    ' Records the set shown so that repeated key-down events don't reload it.
                    functkeypost = functkey
                End If
                Dim func As Integer
                ' Keys.F1 is 112, so F1 to F12 become 1 to 12; for example, F5 (116) gives 5.
                func = Get_Function_Prg_Code(GrpFuncKey, CInt(e.KeyCode) - (111), ScreenCode)
                ' For example, Ctrl+F5 gives functkey 2 and key 5. The program code looked up for
                ' key 5 is then passed along with 2.
                If func <> 0 Then
                    ' The key is marked handled only when it maps to a program code. Otherwise it
                    ' passes on to the focused control.
                    FunctionKey_Action(functkey, func)
                    e.Handled = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' Errors are reported with the form name and the handler name, and are not rethrown.
            ShowErrorMsg(Me.Name, "FrmArea_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a tag in the FlexVar_Tag_No column of Dgv_Variant. On a match it moves the cursor
    ''' there, focuses the grid and returns True. It returns False when no row matches, and also
    ''' after an error has been reported.
    ''' </summary>
    Private Function Check_Variant_Id_Found(Var_Code As String) As Boolean
        Try
            ' If the inner block fails it reports through ShowErrorMsg and falls out to the
            ' default False. The outer catch shows only the message text.
            Try
                With Dgv_Variant
                    ' An empty grid skips the loop and returns False.
                    For Rw = 0 To .RowCount - 1
                        ' The row holding the cursor is never matched, so a tag found only there
                        ' counts as not found. Matching trims the cell and ignores case. An empty
                        ' cell compares as "".
                        If Trim((.Item(FlexVar_Tag_No, Rw).Value & "")).ToUpper = Var_Code.ToUpper And Not (Dgv_Variant.CurrentRow.Index = Rw) Then
                            ' Setting CurrentCell moves the grid cursor to the matched row, so a
                            ' repeated search that finds the same tag now skips this row.
                            .CurrentCell = Dgv_Variant(FlexVar_Tag_No, Rw)
                            .CurrentCell.Selected = True
                            .Focus()
                            Return True
                        End If
                    Next
                End With
                ' Reached when the loop ends without a match.
                Return False
            Catch ex As Exception
                ShowErrorMsg(Me.Name, "Check_Variant_Id_Found", ex, "", MsgBoxStyle.Critical)
            End Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Pairs with the key-down handler, which sets functkeypost. This handler puts it back to 0.
    ''' </summary>
    Private Sub FrmArea_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' Keys.Menu is the Alt key. Releasing any modifier returns the bar to the base set
            ' (0), even if other modifiers are still held.
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, functkeypost)
                ' A blank indicator matches the base set, which has no modifier held.
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmArea_KeyUp", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Controls the screen builds"
    ''' <summary>
    ''' Controls that Designform lays out and fills.
    ''' </summary>
    Private WithEvents Chk_Confirm As New CheckBox
    ''' <summary>
    ''' Each of these controls is created together with the form. WithEvents lets handlers bind to
    ''' them with Handles clauses.
    ''' </summary>
    Private WithEvents Chk_Happy_Days As New CheckBox
    Private WithEvents Chk_Multiples As New CheckBox
    Private WithEvents Chk_Period As New CheckBox
    Private WithEvents Chk_Status As New CheckBox
    Private WithEvents Chk_Token As New CheckBox
    Private WithEvents Chk_is_NewCust As New CheckBox
    ''' <summary>
    ''' The happy-days list sits beside Chk_Happy_Days and Lbl_Happy_Days.
    ''' </summary>
    Private WithEvents Clb_Happy_Days As New CheckedListBox
    Private WithEvents Cmb_Offer_Buy As New ComboBox
    Private WithEvents Cmb_Offer_Extra As New ComboBox
    Private WithEvents Cmb_Offer_Get As New ComboBox
    Private WithEvents Cmb_Offer_On As New ComboBox
    Private WithEvents Cmb_Offer_Type As New ComboBox
    Private WithEvents Cmb_Operator As New ComboBox
    ''' <summary>
    ''' The offer period is held in the From and To pickers, with Chk_Period and Lbl_Period beside
    ''' them.
    ''' </summary>
    Private WithEvents Dtp_From_Date As New DateTimePicker
    Private WithEvents Dtp_To_Date As New DateTimePicker
    Private WithEvents Lbl_Bill As New CButtonLib.CButton
    Private WithEvents Lbl_Bill_Get_Lbl As New Label
    Private WithEvents Lbl_Bill_Lbl As New Label
    Private WithEvents Lbl_Bill_Notify_Lbl As New Label
    Private WithEvents Lbl_Buy As New CButtonLib.CButton
    Private WithEvents Lbl_Buy_Lbl As New Label
    Private WithEvents Lbl_Cust_Type As New Label
    Private WithEvents Lbl_From_Date As New Label
    Private WithEvents Lbl_Get As New CButtonLib.CButton
    Private WithEvents Lbl_Get_Lbl As New Label
    Private WithEvents Lbl_Happy_Days As New Label
    Private WithEvents Lbl_Happy_Hours As New Label
    Private WithEvents Lbl_Is_confirm As New Label
    Private WithEvents Lbl_List As New CButtonLib.CButton
    Private WithEvents Lbl_Mutliples As New Label
    Private WithEvents Lbl_Offer_Name As New Label
    Private WithEvents Lbl_Period As New Label
    Private WithEvents Lbl_Status As New Label
    Private WithEvents Lbl_To_Date As New Label
    Private WithEvents Lbl_Token As New Label
    Private WithEvents Lbl_is_NewCust As New Label
    Private WithEvents Pan_Bot As New Bp_Panel.Bp_Panel
    Private WithEvents Pan_Fill As New Bp_Panel.Bp_Panel
    Private WithEvents Pan_Top As New Bp_Panel.Bp_Panel
    ''' <summary>
    ''' The buy-side fields hold a quantity range, From to To, and a product code and name. The
    ''' get-side fields below hold a product, a quantity and an extra quantity.
    ''' </summary>
    Private WithEvents Txt_Buy_From_Qty As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_Buy_Prod_Code As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_Buy_Prod_Name As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_Buy_To_Qty As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_Get_Extra_Qty As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_Get_Prod_Code As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_Get_Prod_Name As New ZendeNo.Bp_TextBox
    Private WithEvents Txt_Get_Qty As New ZendeNo.Bp_TextBox
    ''' <summary>
    ''' Unlike the other text inputs, the offer code field is a standard TextBox rather than a
    ''' Bp_TextBox.
    ''' </summary>
    Private WithEvents Txt_Offer_Code As New TextBox
    Private WithEvents Txt_Offer_Name As New ZendeNo.Bp_TextBox
#End Region
End Class
