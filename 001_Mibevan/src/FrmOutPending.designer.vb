<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOutPending
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOutPending))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.FuncKey_Type = New System.Windows.Forms.Button()
        Me.FuncKey_7 = New System.Windows.Forms.Button()
        Me.FuncKey_8 = New System.Windows.Forms.Button()
        Me.FuncKey_9 = New System.Windows.Forms.Button()
        Me.FuncKey_10 = New System.Windows.Forms.Button()
        Me.FuncKey_12 = New System.Windows.Forms.Button()
        Me.FuncKey_2 = New System.Windows.Forms.Button()
        Me.FuncKey_11 = New System.Windows.Forms.Button()
        Me.Pan_Bot = New Bp_Panel.Bp_Panel()
        Me.TxtPendingDtl = New System.Windows.Forms.Label()
        Me.TxtPendingSum = New System.Windows.Forms.Label()
        Me.FuncKey_1 = New System.Windows.Forms.Button()
        Me.FuncKey_3 = New System.Windows.Forms.Button()
        Me.FuncKey_4 = New System.Windows.Forms.Button()
        Me.GrpFuncKey = New System.Windows.Forms.Panel()
        Me.FuncKey_5 = New System.Windows.Forms.Button()
        Me.FuncKey_6 = New System.Windows.Forms.Button()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.TxtCustCode = New System.Windows.Forms.TextBox()
        Me.Pan_Fill = New Bp_Panel.Bp_Panel()
        Me.Bp_OutDtl = New System.Windows.Forms.DataGridView()
        Me.Bp_OutSum = New System.Windows.Forms.DataGridView()
        Me.LblSearch = New System.Windows.Forms.Label()
        Me.Pan_Top = New Bp_Panel.Bp_Panel()
        Me.LblDistPendingAmt = New System.Windows.Forms.Label()
        Me.LblDistName = New System.Windows.Forms.Label()
        Me.TxtCustName = New ZendeNo.Bp_TextBox()
        Me.Pan_Bot.SuspendLayout()
        Me.GrpFuncKey.SuspendLayout()
        Me.Pan_Fill.SuspendLayout()
        CType(Me.Bp_OutDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bp_OutSum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Top.SuspendLayout()
        Me.SuspendLayout()
        'FuncKey_Type
        Me.FuncKey_Type.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_Type.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_Type.Location = New System.Drawing.Point(-1, 1)
        Me.FuncKey_Type.Name = "FuncKey_Type"
        Me.FuncKey_Type.Size = New System.Drawing.Size(39, 34)
        Me.FuncKey_Type.TabIndex = 26
        Me.FuncKey_Type.TabStop = False
        Me.FuncKey_Type.UseVisualStyleBackColor = False
        'FuncKey_7
        Me.FuncKey_7.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_7.Location = New System.Drawing.Point(707, 1)
        Me.FuncKey_7.Name = "FuncKey_7"
        Me.FuncKey_7.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_7.TabIndex = 20
        Me.FuncKey_7.TabStop = False
        Me.FuncKey_7.UseVisualStyleBackColor = False
        'FuncKey_8
        Me.FuncKey_8.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_8.Location = New System.Drawing.Point(821, 2)
        Me.FuncKey_8.Name = "FuncKey_8"
        Me.FuncKey_8.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_8.TabIndex = 21
        Me.FuncKey_8.TabStop = False
        Me.FuncKey_8.UseVisualStyleBackColor = False
        'FuncKey_9
        Me.FuncKey_9.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_9.Location = New System.Drawing.Point(905, 2)
        Me.FuncKey_9.Name = "FuncKey_9"
        Me.FuncKey_9.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_9.TabIndex = 22
        Me.FuncKey_9.TabStop = False
        Me.FuncKey_9.UseVisualStyleBackColor = False
        'FuncKey_10
        Me.FuncKey_10.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_10.Location = New System.Drawing.Point(1010, 2)
        Me.FuncKey_10.Name = "FuncKey_10"
        Me.FuncKey_10.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_10.TabIndex = 23
        Me.FuncKey_10.TabStop = False
        Me.FuncKey_10.UseVisualStyleBackColor = False
        'FuncKey_12
        Me.FuncKey_12.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.FuncKey_12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_12.Location = New System.Drawing.Point(1217, 2)
        Me.FuncKey_12.Name = "FuncKey_12"
        Me.FuncKey_12.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_12.TabIndex = 25
        Me.FuncKey_12.TabStop = False
        Me.FuncKey_12.UseVisualStyleBackColor = False
        'FuncKey_2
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
        'FuncKey_11
        Me.FuncKey_11.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.FuncKey_11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_11.Location = New System.Drawing.Point(1113, 2)
        Me.FuncKey_11.Name = "FuncKey_11"
        Me.FuncKey_11.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_11.TabIndex = 24
        Me.FuncKey_11.TabStop = False
        Me.FuncKey_11.UseVisualStyleBackColor = False
        'Pan_Bot
        Me.Pan_Bot.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Bot.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Bot.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Bot.Controls.Add(Me.TxtPendingDtl)
        Me.Pan_Bot.Controls.Add(Me.TxtPendingSum)
        Me.Pan_Bot.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Bot.Location = New System.Drawing.Point(3, 394)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(519, 61)
        Me.Pan_Bot.TabIndex = 74
        'TxtPendingDtl
        Me.TxtPendingDtl.BackColor = System.Drawing.Color.Transparent
        Me.TxtPendingDtl.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPendingDtl.Location = New System.Drawing.Point(381, 20)
        Me.TxtPendingDtl.Name = "TxtPendingDtl"
        Me.TxtPendingDtl.Size = New System.Drawing.Size(106, 21)
        Me.TxtPendingDtl.TabIndex = 82
        Me.TxtPendingDtl.Text = "0.00"
        Me.TxtPendingDtl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TxtPendingSum
        Me.TxtPendingSum.BackColor = System.Drawing.Color.Transparent
        Me.TxtPendingSum.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPendingSum.Location = New System.Drawing.Point(247, 20)
        Me.TxtPendingSum.Name = "TxtPendingSum"
        Me.TxtPendingSum.Size = New System.Drawing.Size(106, 21)
        Me.TxtPendingSum.TabIndex = 81
        Me.TxtPendingSum.Text = "0.00"
        Me.TxtPendingSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'FuncKey_1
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
        'FuncKey_3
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
        'FuncKey_4
        Me.FuncKey_4.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_4.Location = New System.Drawing.Point(365, 1)
        Me.FuncKey_4.Name = "FuncKey_4"
        Me.FuncKey_4.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_4.TabIndex = 17
        Me.FuncKey_4.TabStop = False
        Me.FuncKey_4.UseVisualStyleBackColor = False
        'GrpFuncKey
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
        Me.GrpFuncKey.TabIndex = 70
        'FuncKey_5
        Me.FuncKey_5.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_5.Location = New System.Drawing.Point(479, 1)
        Me.FuncKey_5.Name = "FuncKey_5"
        Me.FuncKey_5.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_5.TabIndex = 18
        Me.FuncKey_5.TabStop = False
        Me.FuncKey_5.UseVisualStyleBackColor = False
        'FuncKey_6
        Me.FuncKey_6.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_6.Location = New System.Drawing.Point(593, 1)
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_6.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_6.TabIndex = 19
        Me.FuncKey_6.TabStop = False
        Me.FuncKey_6.UseVisualStyleBackColor = False
        'Lblformhead
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1!}
        Me.Lblformhead.ColorFillBlend = cBlendItems1
        Me.Lblformhead.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lblformhead.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker2
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(1020, 20)
        Me.Lblformhead.TabIndex = 69
        Me.Lblformhead.Text = "CButton1"
        'TxtCustCode
        Me.TxtCustCode.Location = New System.Drawing.Point(416, 6)
        Me.TxtCustCode.Name = "TxtCustCode"
        Me.TxtCustCode.Size = New System.Drawing.Size(100, 20)
        Me.TxtCustCode.TabIndex = 84
        Me.TxtCustCode.Visible = False
        'Pan_Fill
        Me.Pan_Fill.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Fill.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Fill.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Fill.Controls.Add(Me.Bp_OutDtl)
        Me.Pan_Fill.Controls.Add(Me.Bp_OutSum)
        Me.Pan_Fill.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Fill.Location = New System.Drawing.Point(3, 208)
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.Size = New System.Drawing.Size(519, 180)
        Me.Pan_Fill.TabIndex = 73
        'Bp_OutDtl
        Me.Bp_OutDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Bp_OutDtl.Location = New System.Drawing.Point(170, 3)
        Me.Bp_OutDtl.Name = "Bp_OutDtl"
        Me.Bp_OutDtl.Size = New System.Drawing.Size(235, 174)
        Me.Bp_OutDtl.TabIndex = 2
        'Bp_OutSum
        Me.Bp_OutSum.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Bp_OutSum.Location = New System.Drawing.Point(3, 3)
        Me.Bp_OutSum.Name = "Bp_OutSum"
        Me.Bp_OutSum.Size = New System.Drawing.Size(161, 174)
        Me.Bp_OutSum.TabIndex = 1
        'LblSearch
        Me.LblSearch.BackColor = System.Drawing.Color.Transparent
        Me.LblSearch.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSearch.Location = New System.Drawing.Point(5, 6)
        Me.LblSearch.Name = "LblSearch"
        Me.LblSearch.Size = New System.Drawing.Size(57, 21)
        Me.LblSearch.TabIndex = 80
        Me.LblSearch.Text = "Search"
        Me.LblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Pan_Top
        Me.Pan_Top.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Top.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Top.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Top.Controls.Add(Me.LblDistPendingAmt)
        Me.Pan_Top.Controls.Add(Me.LblDistName)
        Me.Pan_Top.Controls.Add(Me.TxtCustName)
        Me.Pan_Top.Controls.Add(Me.TxtCustCode)
        Me.Pan_Top.Controls.Add(Me.LblSearch)
        Me.Pan_Top.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Top.Location = New System.Drawing.Point(3, 22)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(1297, 31)
        Me.Pan_Top.TabIndex = 71
        'LblDistPendingAmt
        Me.LblDistPendingAmt.BackColor = System.Drawing.Color.Transparent
        Me.LblDistPendingAmt.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDistPendingAmt.Location = New System.Drawing.Point(671, 4)
        Me.LblDistPendingAmt.Name = "LblDistPendingAmt"
        Me.LblDistPendingAmt.Size = New System.Drawing.Size(60, 21)
        Me.LblDistPendingAmt.TabIndex = 90
        Me.LblDistPendingAmt.Text = "Amt"
        Me.LblDistPendingAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LblDistName
        Me.LblDistName.BackColor = System.Drawing.Color.Transparent
        Me.LblDistName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDistName.Location = New System.Drawing.Point(565, 5)
        Me.LblDistName.Name = "LblDistName"
        Me.LblDistName.Size = New System.Drawing.Size(106, 21)
        Me.LblDistName.TabIndex = 89
        Me.LblDistName.Text = "Name"
        Me.LblDistName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TxtCustName
        Me.TxtCustName.After_Date = New Date(CType(0, Long))
        Me.TxtCustName.After_Days = -1
        Me.TxtCustName.Allow_Minus = False
        Me.TxtCustName.Allow_UpperCase = False
        Me.TxtCustName.Before_Date = New Date(CType(0, Long))
        Me.TxtCustName.Before_Days = -1
        Me.TxtCustName.Date_Validation_Error_Msg = ""
        Me.TxtCustName.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustName.DecimalPlace = 0
        Me.TxtCustName.DecimalRoundOff = 1
        Me.TxtCustName.DownKey_Move_NextControl = True
        Me.TxtCustName.EnterKey_Move_NextControl = True
        Me.TxtCustName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.All
        Me.TxtCustName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat._12_Hrs
        Me.TxtCustName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.YYYY
        Me.TxtCustName.Location = New System.Drawing.Point(64, 6)
        Me.TxtCustName.MaimumValue = 0.0R
        Me.TxtCustName.Name = "TxtCustName"
        Me.TxtCustName.Regional_Language = ""
        Me.TxtCustName.Size = New System.Drawing.Size(395, 21)
        Me.TxtCustName.TabIndex = 88
        Me.TxtCustName.UpKey_Move_NextControl = True
        'FrmOutPending
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 742)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Bot)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.Pan_Top)
        Me.KeyPreview = True
        Me.Name = "FrmOutPending"
        Me.Text = "FrmOutPending"
        Me.Pan_Bot.ResumeLayout(False)
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Pan_Fill.ResumeLayout(False)
        CType(Me.Bp_OutDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bp_OutSum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Top.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_10 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_2 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_11 As System.Windows.Forms.Button
    Private components As System.ComponentModel.IContainer
#Region "Controls the screen builds"
    ''' <summary>
    ''' Controls that Designform lays out and fills.
    ''' </summary>
    Private WithEvents Lbl_DistType As New Label
    Private WithEvents Lbl_DueType As New Label
    Private WithEvents Pan_Lov As New Panel
#End Region
End Class
