<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRep_Ledger
    Inherits System.Windows.Forms.Form

    'NOTE: THE FOLLOWING PROCEDURE IS REQUIRED BY THE WINDOWS FORM DESIGNER
    'IT CAN BE MODIFIED USING THE WINDOWS FORM DESIGNER.  
    'DO NOT MODIFY IT USING THE CODE EDITOR.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker20 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRep_Ledger))
        Dim cBlendItems20 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker21 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.GrpFuncKey = New System.Windows.Forms.Panel()
        Me.FuncKey_Type = New System.Windows.Forms.Button()
        Me.FuncKey_7 = New System.Windows.Forms.Button()
        Me.FuncKey_8 = New System.Windows.Forms.Button()
        Me.FuncKey_9 = New System.Windows.Forms.Button()
        Me.FuncKey_10 = New System.Windows.Forms.Button()
        Me.FuncKey_11 = New System.Windows.Forms.Button()
        Me.FuncKey_12 = New System.Windows.Forms.Button()
        Me.FuncKey_1 = New System.Windows.Forms.Button()
        Me.FuncKey_2 = New System.Windows.Forms.Button()
        Me.FuncKey_3 = New System.Windows.Forms.Button()
        Me.FuncKey_4 = New System.Windows.Forms.Button()
        Me.FuncKey_5 = New System.Windows.Forms.Button()
        Me.FuncKey_6 = New System.Windows.Forms.Button()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.TxtLedgerCode = New System.Windows.Forms.TextBox()
        Me.Pan_Fill = New Bp_Panel.Bp_Panel()
        Me.Bp_OutSum = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pan_Top = New Bp_Panel.Bp_Panel()
        Me.BtnRefresh = New System.Windows.Forms.Button()
        Me.TxtGroupCode = New System.Windows.Forms.TextBox()
        Me.TxtGroupName = New ZendeNo.Bp_TextBox()
        Me.LblGroup = New System.Windows.Forms.Label()
        Me.DtpEndDt = New System.Windows.Forms.DateTimePicker()
        Me.DtpStartDt = New System.Windows.Forms.DateTimePicker()
        Me.Lbl_Period = New System.Windows.Forms.Label()
        Me.TxtLedgerName = New ZendeNo.Bp_TextBox()
        Me.LblLedger = New System.Windows.Forms.Label()
        Me.TxtDebitAmt = New System.Windows.Forms.Label()
        Me.TxtCreditAmt = New System.Windows.Forms.Label()
        Me.Pan_Bot = New Bp_Panel.Bp_Panel()
        Me.LblRemarks = New System.Windows.Forms.Label()
        Me.TxtRemarks = New System.Windows.Forms.Label()
        Me.LblTotal = New System.Windows.Forms.Label()
        Me.LblCloseAmt = New System.Windows.Forms.Label()
        Me.LblOpenAmt = New System.Windows.Forms.Label()
        Me.TxtCloseAmt = New System.Windows.Forms.Label()
        Me.TxtOpenAmt = New System.Windows.Forms.Label()
        Me.Pan_Lov = New System.Windows.Forms.Panel()
        Me.Lov_Cust = New ZendeNo.Bp_Lov()
        Me.GrpFuncKey.SuspendLayout()
        Me.Pan_Fill.SuspendLayout()
        CType(Me.Bp_OutSum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Top.SuspendLayout()
        Me.Pan_Bot.SuspendLayout()
        Me.Pan_Lov.SuspendLayout()
        Me.SuspendLayout()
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(3, 704)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 76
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
        Me.FuncKey_7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_7.Location = New System.Drawing.Point(707, 1)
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
        Me.FuncKey_8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_8.Location = New System.Drawing.Point(821, 2)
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
        Me.FuncKey_9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.FuncKey_10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.FuncKey_11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.FuncKey_12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.FuncKey_1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_1.Location = New System.Drawing.Point(50, 1)
        Me.FuncKey_1.Name = "FuncKey_1"
        Me.FuncKey_1.Size = New System.Drawing.Size(95, 34)
        Me.FuncKey_1.TabIndex = 14
        Me.FuncKey_1.TabStop = False
        Me.FuncKey_1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FuncKey_1.UseVisualStyleBackColor = False
        '
        'FuncKey_2
        '
        Me.FuncKey_2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_2.Location = New System.Drawing.Point(144, 1)
        Me.FuncKey_2.Name = "FuncKey_2"
        Me.FuncKey_2.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_2.TabIndex = 15
        Me.FuncKey_2.TabStop = False
        Me.FuncKey_2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FuncKey_2.UseVisualStyleBackColor = False
        '
        'FuncKey_3
        '
        Me.FuncKey_3.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_3.Location = New System.Drawing.Point(253, 1)
        Me.FuncKey_3.Name = "FuncKey_3"
        Me.FuncKey_3.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_3.TabIndex = 16
        Me.FuncKey_3.TabStop = False
        Me.FuncKey_3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FuncKey_3.UseVisualStyleBackColor = False
        '
        'FuncKey_4
        '
        Me.FuncKey_4.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_4.Location = New System.Drawing.Point(365, 1)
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
        Me.FuncKey_5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_5.Location = New System.Drawing.Point(479, 1)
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
        Me.FuncKey_6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_6.Location = New System.Drawing.Point(593, 1)
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_6.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_6.TabIndex = 19
        Me.FuncKey_6.TabStop = False
        Me.FuncKey_6.UseVisualStyleBackColor = False
        '
        'Lblformhead
        '
        DesignerRectTracker20.IsActive = False
        DesignerRectTracker20.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker20
        cBlendItems20.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems20.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems20
        Me.Lblformhead.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lblformhead.Enabled = False
        DesignerRectTracker21.IsActive = False
        DesignerRectTracker21.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker21
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(951, 20)
        Me.Lblformhead.TabIndex = 75
        Me.Lblformhead.Text = "CButton1"
        '
        'TxtLedgerCode
        '
        Me.TxtLedgerCode.Location = New System.Drawing.Point(758, 6)
        Me.TxtLedgerCode.Name = "TxtLedgerCode"
        Me.TxtLedgerCode.Size = New System.Drawing.Size(100, 20)
        Me.TxtLedgerCode.TabIndex = 84
        Me.TxtLedgerCode.Visible = False
        '
        'Pan_Fill
        '
        Me.Pan_Fill.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Fill.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Fill.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Fill.Controls.Add(Me.Bp_OutSum)
        Me.Pan_Fill.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Fill.Location = New System.Drawing.Point(3, 208)
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.Size = New System.Drawing.Size(519, 180)
        Me.Pan_Fill.TabIndex = 78
        '
        'Bp_OutSum
        '
        Me.Bp_OutSum.Allow_AlternateColour = False
        Me.Bp_OutSum.AllowUserToAddRows = False
        Me.Bp_OutSum.AllowUserToDeleteRows = False
        Me.Bp_OutSum.AllowUserToResizeRows = False
        Me.Bp_OutSum.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Bp_OutSum.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Bp_OutSum.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        Me.Bp_OutSum.EnableHeadersVisualStyles = False
        Me.Bp_OutSum.First_Column = ""
        Me.Bp_OutSum.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Bp_OutSum.Location = New System.Drawing.Point(3, 3)
        Me.Bp_OutSum.Name = "Bp_OutSum"
        Me.Bp_OutSum.Redraw = True
        Me.Bp_OutSum.Restrict_New_Rows = False
        Me.Bp_OutSum.RowHeadersVisible = False
        Me.Bp_OutSum.Size = New System.Drawing.Size(161, 174)
        Me.Bp_OutSum.Sno_Name = ""
        Me.Bp_OutSum.StandardTab = True
        Me.Bp_OutSum.TabIndex = 5
        Me.Bp_OutSum.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'Pan_Top
        '
        Me.Pan_Top.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Top.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Top.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Top.Controls.Add(Me.BtnRefresh)
        Me.Pan_Top.Controls.Add(Me.TxtGroupCode)
        Me.Pan_Top.Controls.Add(Me.TxtGroupName)
        Me.Pan_Top.Controls.Add(Me.LblGroup)
        Me.Pan_Top.Controls.Add(Me.DtpEndDt)
        Me.Pan_Top.Controls.Add(Me.DtpStartDt)
        Me.Pan_Top.Controls.Add(Me.Lbl_Period)
        Me.Pan_Top.Controls.Add(Me.TxtLedgerName)
        Me.Pan_Top.Controls.Add(Me.TxtLedgerCode)
        Me.Pan_Top.Controls.Add(Me.LblLedger)
        Me.Pan_Top.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Top.Location = New System.Drawing.Point(3, 22)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(1297, 84)
        Me.Pan_Top.TabIndex = 77
        '
        'BtnRefresh
        '
        Me.BtnRefresh.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRefresh.Location = New System.Drawing.Point(348, 6)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New System.Drawing.Size(123, 21)
        Me.BtnRefresh.TabIndex = 5
        Me.BtnRefresh.TabStop = False
        Me.BtnRefresh.Text = "&2. Refresh"
        Me.BtnRefresh.UseVisualStyleBackColor = True
        '
        'TxtGroupCode
        '
        Me.TxtGroupCode.Location = New System.Drawing.Point(638, 6)
        Me.TxtGroupCode.Name = "TxtGroupCode"
        Me.TxtGroupCode.Size = New System.Drawing.Size(100, 20)
        Me.TxtGroupCode.TabIndex = 92
        Me.TxtGroupCode.Visible = False
        '
        'TxtGroupName
        '
        Me.TxtGroupName.After_Date = New Date(CType(0, Long))
        Me.TxtGroupName.After_Days = -1
        Me.TxtGroupName.Allow_Minus = False
        Me.TxtGroupName.Allow_UpperCase = False
        Me.TxtGroupName.AllowDouble_Quote = False
        Me.TxtGroupName.AllowSingle_Quote = False
        Me.TxtGroupName.Before_Date = New Date(CType(0, Long))
        Me.TxtGroupName.Before_Days = -1
        Me.TxtGroupName.Date_Validation_Error_Msg = ""
        Me.TxtGroupName.Date_Validation_Error_Msg_Title = ""
        Me.TxtGroupName.DecimalPlace = 0
        Me.TxtGroupName.DecimalRoundOff = 1
        Me.TxtGroupName.DownKey_Move_NextControl = True
        Me.TxtGroupName.EnterKey_Move_NextControl = True
        Me.TxtGroupName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGroupName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.UpperCase
        Me.TxtGroupName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hr_12
        Me.TxtGroupName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Four_Digit
        Me.TxtGroupName.Location = New System.Drawing.Point(76, 32)
        Me.TxtGroupName.MaimumValue = 0R
        Me.TxtGroupName.Name = "TxtGroupName"
        Me.TxtGroupName.ReadOnly = True
        Me.TxtGroupName.Regional_Language = ""
        Me.TxtGroupName.Restrict_Background_Color = False
        Me.TxtGroupName.Size = New System.Drawing.Size(395, 21)
        Me.TxtGroupName.TabIndex = 3
        Me.TxtGroupName.TabStop = False
        Me.TxtGroupName.UpKey_Move_NextControl = True
        '
        'LblGroup
        '
        Me.LblGroup.BackColor = System.Drawing.Color.Transparent
        Me.LblGroup.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGroup.Location = New System.Drawing.Point(5, 32)
        Me.LblGroup.Name = "LblGroup"
        Me.LblGroup.Size = New System.Drawing.Size(69, 21)
        Me.LblGroup.TabIndex = 4
        Me.LblGroup.Text = "Group"
        Me.LblGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DtpEndDt
        '
        Me.DtpEndDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpEndDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpEndDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpEndDt.Location = New System.Drawing.Point(180, 6)
        Me.DtpEndDt.Name = "DtpEndDt"
        Me.DtpEndDt.Size = New System.Drawing.Size(98, 21)
        Me.DtpEndDt.TabIndex = 2
        '
        'DtpStartDt
        '
        Me.DtpStartDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpStartDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpStartDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpStartDt.Location = New System.Drawing.Point(76, 6)
        Me.DtpStartDt.Name = "DtpStartDt"
        Me.DtpStartDt.Size = New System.Drawing.Size(98, 21)
        Me.DtpStartDt.TabIndex = 1
        '
        'Lbl_Period
        '
        Me.Lbl_Period.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_Period.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Period.Location = New System.Drawing.Point(5, 6)
        Me.Lbl_Period.Name = "Lbl_Period"
        Me.Lbl_Period.Size = New System.Drawing.Size(69, 21)
        Me.Lbl_Period.TabIndex = 0
        Me.Lbl_Period.Text = "&1. Period"
        Me.Lbl_Period.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtLedgerName
        '
        Me.TxtLedgerName.After_Date = New Date(CType(0, Long))
        Me.TxtLedgerName.After_Days = -1
        Me.TxtLedgerName.Allow_Minus = False
        Me.TxtLedgerName.Allow_UpperCase = False
        Me.TxtLedgerName.AllowDouble_Quote = False
        Me.TxtLedgerName.AllowSingle_Quote = False
        Me.TxtLedgerName.Before_Date = New Date(CType(0, Long))
        Me.TxtLedgerName.Before_Days = -1
        Me.TxtLedgerName.Date_Validation_Error_Msg = ""
        Me.TxtLedgerName.Date_Validation_Error_Msg_Title = ""
        Me.TxtLedgerName.DecimalPlace = 0
        Me.TxtLedgerName.DecimalRoundOff = 1
        Me.TxtLedgerName.DownKey_Move_NextControl = True
        Me.TxtLedgerName.EnterKey_Move_NextControl = True
        Me.TxtLedgerName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLedgerName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.UpperCase
        Me.TxtLedgerName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hr_12
        Me.TxtLedgerName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Four_Digit
        Me.TxtLedgerName.Location = New System.Drawing.Point(76, 58)
        Me.TxtLedgerName.MaimumValue = 0R
        Me.TxtLedgerName.Name = "TxtLedgerName"
        Me.TxtLedgerName.Regional_Language = ""
        Me.TxtLedgerName.Restrict_Background_Color = False
        Me.TxtLedgerName.Size = New System.Drawing.Size(395, 21)
        Me.TxtLedgerName.TabIndex = 4
        Me.TxtLedgerName.UpKey_Move_NextControl = True
        '
        'LblLedger
        '
        Me.LblLedger.BackColor = System.Drawing.Color.Transparent
        Me.LblLedger.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLedger.Location = New System.Drawing.Point(5, 58)
        Me.LblLedger.Name = "LblLedger"
        Me.LblLedger.Size = New System.Drawing.Size(69, 21)
        Me.LblLedger.TabIndex = 6
        Me.LblLedger.Text = "&3. Ledger"
        Me.LblLedger.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDebitAmt
        '
        Me.TxtDebitAmt.BackColor = System.Drawing.Color.Transparent
        Me.TxtDebitAmt.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDebitAmt.Location = New System.Drawing.Point(392, 9)
        Me.TxtDebitAmt.Name = "TxtDebitAmt"
        Me.TxtDebitAmt.Size = New System.Drawing.Size(106, 21)
        Me.TxtDebitAmt.TabIndex = 81
        Me.TxtDebitAmt.Text = "0.00"
        Me.TxtDebitAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCreditAmt
        '
        Me.TxtCreditAmt.BackColor = System.Drawing.Color.Transparent
        Me.TxtCreditAmt.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCreditAmt.Location = New System.Drawing.Point(392, 30)
        Me.TxtCreditAmt.Name = "TxtCreditAmt"
        Me.TxtCreditAmt.Size = New System.Drawing.Size(106, 21)
        Me.TxtCreditAmt.TabIndex = 82
        Me.TxtCreditAmt.Text = "0.00"
        Me.TxtCreditAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Bot.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Bot.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Bot.Controls.Add(Me.LblRemarks)
        Me.Pan_Bot.Controls.Add(Me.TxtRemarks)
        Me.Pan_Bot.Controls.Add(Me.LblTotal)
        Me.Pan_Bot.Controls.Add(Me.LblCloseAmt)
        Me.Pan_Bot.Controls.Add(Me.LblOpenAmt)
        Me.Pan_Bot.Controls.Add(Me.TxtCloseAmt)
        Me.Pan_Bot.Controls.Add(Me.TxtOpenAmt)
        Me.Pan_Bot.Controls.Add(Me.TxtCreditAmt)
        Me.Pan_Bot.Controls.Add(Me.TxtDebitAmt)
        Me.Pan_Bot.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Bot.Location = New System.Drawing.Point(2, 394)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(519, 61)
        Me.Pan_Bot.TabIndex = 79
        '
        'LblRemarks
        '
        Me.LblRemarks.BackColor = System.Drawing.Color.Transparent
        Me.LblRemarks.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRemarks.Location = New System.Drawing.Point(4, 9)
        Me.LblRemarks.Name = "LblRemarks"
        Me.LblRemarks.Size = New System.Drawing.Size(74, 21)
        Me.LblRemarks.TabIndex = 89
        Me.LblRemarks.Text = "Remarks :"
        Me.LblRemarks.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtRemarks
        '
        Me.TxtRemarks.BackColor = System.Drawing.Color.Transparent
        Me.TxtRemarks.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRemarks.Location = New System.Drawing.Point(83, 9)
        Me.TxtRemarks.Name = "TxtRemarks"
        Me.TxtRemarks.Size = New System.Drawing.Size(55, 21)
        Me.TxtRemarks.TabIndex = 88
        Me.TxtRemarks.Text = "Rem"
        Me.TxtRemarks.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblTotal
        '
        Me.LblTotal.BackColor = System.Drawing.Color.Transparent
        Me.LblTotal.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotal.Location = New System.Drawing.Point(223, 9)
        Me.LblTotal.Name = "LblTotal"
        Me.LblTotal.Size = New System.Drawing.Size(65, 21)
        Me.LblTotal.TabIndex = 87
        Me.LblTotal.Text = "Ledger"
        Me.LblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblCloseAmt
        '
        Me.LblCloseAmt.BackColor = System.Drawing.Color.Transparent
        Me.LblCloseAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCloseAmt.Location = New System.Drawing.Point(288, 31)
        Me.LblCloseAmt.Name = "LblCloseAmt"
        Me.LblCloseAmt.Size = New System.Drawing.Size(65, 21)
        Me.LblCloseAmt.TabIndex = 86
        Me.LblCloseAmt.Text = "Ledger"
        Me.LblCloseAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblOpenAmt
        '
        Me.LblOpenAmt.BackColor = System.Drawing.Color.Transparent
        Me.LblOpenAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOpenAmt.Location = New System.Drawing.Point(288, 10)
        Me.LblOpenAmt.Name = "LblOpenAmt"
        Me.LblOpenAmt.Size = New System.Drawing.Size(65, 21)
        Me.LblOpenAmt.TabIndex = 85
        Me.LblOpenAmt.Text = "Ledger"
        Me.LblOpenAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCloseAmt
        '
        Me.TxtCloseAmt.BackColor = System.Drawing.Color.Transparent
        Me.TxtCloseAmt.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCloseAmt.Location = New System.Drawing.Point(305, 31)
        Me.TxtCloseAmt.Name = "TxtCloseAmt"
        Me.TxtCloseAmt.Size = New System.Drawing.Size(106, 21)
        Me.TxtCloseAmt.TabIndex = 84
        Me.TxtCloseAmt.Text = "0.00"
        Me.TxtCloseAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtOpenAmt
        '
        Me.TxtOpenAmt.BackColor = System.Drawing.Color.Transparent
        Me.TxtOpenAmt.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtOpenAmt.Location = New System.Drawing.Point(305, 10)
        Me.TxtOpenAmt.Name = "TxtOpenAmt"
        Me.TxtOpenAmt.Size = New System.Drawing.Size(106, 21)
        Me.TxtOpenAmt.TabIndex = 83
        Me.TxtOpenAmt.Text = "0.00"
        Me.TxtOpenAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_Lov
        '
        Me.Pan_Lov.Controls.Add(Me.Lov_Cust)
        Me.Pan_Lov.Location = New System.Drawing.Point(560, 198)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(363, 247)
        Me.Pan_Lov.TabIndex = 80
        Me.Pan_Lov.Visible = False
        '
        'Lov_Cust
        '
        Me.Lov_Cust.Allow_Ctrl_Enter = False
        Me.Lov_Cust.Allow_Delete = False
        Me.Lov_Cust.ChildLOV_AlignLeft = False
        Me.Lov_Cust.Column_Caption = Nothing
        Me.Lov_Cust.Column_MultiSelect = Nothing
        Me.Lov_Cust.Column_Sort = Nothing
        Me.Lov_Cust.Column_Sort_Order = Nothing
        Me.Lov_Cust.Column_Width = Nothing
        Me.Lov_Cust.DataTableName = Nothing
        Me.Lov_Cust.Default_Filter = Nothing
        Me.Lov_Cust.Display_SearchFilter = False
        Me.Lov_Cust.DisplayFormat = True
        Me.Lov_Cust.Height = CType(36, Long)
        Me.Lov_Cust.Location = New System.Drawing.Point(3, 3)
        Me.Lov_Cust.Name = "Lov_Cust"
        Me.Lov_Cust.Selected_Rows = ""
        Me.Lov_Cust.Show_Data_not_Found = False
        Me.Lov_Cust.Show_SortingColumn = True
        Me.Lov_Cust.Size = New System.Drawing.Size(333, 36)
        Me.Lov_Cust.Sql_DataView = Nothing
        Me.Lov_Cust.Sql_Query = Nothing
        Me.Lov_Cust.TabIndex = 0
        Me.Lov_Cust.Visible = False
        Me.Lov_Cust.Width = CType(333, Long)
        '
        'FrmRep_Ledger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(951, 742)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.Pan_Bot)
        Me.KeyPreview = True
        Me.Name = "FrmRep_Ledger"
        Me.Text = "FrmRep_Ledger"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Pan_Fill.ResumeLayout(False)
        CType(Me.Bp_OutSum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Top.PerformLayout()
        Me.Pan_Bot.ResumeLayout(False)
        Me.Pan_Lov.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_10 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_11 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_1 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_2 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_3 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_5 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As System.Windows.Forms.Button
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents TxtLedgerCode As System.Windows.Forms.TextBox
    Friend WithEvents Pan_Fill As Bp_Panel.Bp_Panel
    Friend WithEvents Bp_OutSum As Bp_Dgv
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Pan_Top As Bp_Panel.Bp_Panel
    Friend WithEvents BtnRefresh As System.Windows.Forms.Button
    Friend WithEvents TxtGroupCode As System.Windows.Forms.TextBox
    Friend WithEvents TxtGroupName As ZendeNo.Bp_TextBox
    Friend WithEvents LblGroup As System.Windows.Forms.Label
    Friend WithEvents DtpEndDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpStartDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents Lbl_Period As System.Windows.Forms.Label
    Friend WithEvents TxtLedgerName As ZendeNo.Bp_TextBox
    Friend WithEvents LblLedger As System.Windows.Forms.Label
    Friend WithEvents TxtDebitAmt As System.Windows.Forms.Label
    Friend WithEvents TxtCreditAmt As System.Windows.Forms.Label
    Friend WithEvents Pan_Bot As Bp_Panel.Bp_Panel
    Friend WithEvents LblRemarks As System.Windows.Forms.Label
    Friend WithEvents TxtRemarks As System.Windows.Forms.Label
    Friend WithEvents LblTotal As System.Windows.Forms.Label
    Friend WithEvents LblCloseAmt As System.Windows.Forms.Label
    Friend WithEvents LblOpenAmt As System.Windows.Forms.Label
    Friend WithEvents TxtCloseAmt As System.Windows.Forms.Label
    Friend WithEvents TxtOpenAmt As System.Windows.Forms.Label
    Friend WithEvents Pan_Lov As System.Windows.Forms.Panel
    Friend WithEvents Lov_Cust As ZendeNo.Bp_Lov
End Class
