<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLoyaltyMast
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLoyaltyMast))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.LblTitle_General = New CButtonLib.CButton()
        Me.FuncKey_Type = New System.Windows.Forms.Button()
        Me.GrpFuncKey = New System.Windows.Forms.Panel()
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
        Me.Pan_Lov = New System.Windows.Forms.Panel()
        Me.Lov_Loyalty = New ZendeNo.Bp_Lov()
        Me.GrpFuncKey.SuspendLayout()
        Me.Pan_Lov.SuspendLayout()
        Me.SuspendLayout()
        '
        'DesignerRectTracker1
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {Global.System.Drawing.SystemColors.ActiveCaption, Global.System.Drawing.Color.White, Global.System.Drawing.Color.LightSteelBlue, Global.System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1.0!}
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
        Me.Lblformhead.Size = New System.Drawing.Size(1255, 20)
        Me.Lblformhead.TabIndex = 74
        Me.Lblformhead.Text = "CButton1"
        '
        'DesignerRectTracker3
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color() {Global.System.Drawing.SystemColors.ActiveCaption, Global.System.Drawing.Color.White, Global.System.Drawing.Color.LightSteelBlue, Global.System.Drawing.Color.White}
        cBlendItems2.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_General.ColorFillBlend = cBlendItems2
        Me.LblTitle_General.Corners.All = CType(-1, Short)
        Me.LblTitle_General.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_General.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_General.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_General.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_General.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.FocusPtTracker = DesignerRectTracker4
        Me.LblTitle_General.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle_General.ImageIndex = 0
        Me.LblTitle_General.LabelType = True
        Me.LblTitle_General.Location = New System.Drawing.Point(63, 54)
        Me.LblTitle_General.Name = "LblTitle_General"
        Me.LblTitle_General.Size = New System.Drawing.Size(193, 20)
        Me.LblTitle_General.TabIndex = 77
        Me.LblTitle_General.Text = "General"
        Me.LblTitle_General.Visible = False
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(3, 387)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 75
        Me.GrpFuncKey.Visible = False
        '
        'FuncKey_7
        '
        Me.FuncKey_7.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_7.Image = My.Resources.Resources.Func_07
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
        Me.FuncKey_8.Image = My.Resources.Resources.Func_08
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
        Me.FuncKey_9.Image = My.Resources.Resources.Func_09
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
        Me.FuncKey_10.Image = My.Resources.Resources.Func_10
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
        Me.FuncKey_11.Image = My.Resources.Resources.Func_11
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
        Me.FuncKey_12.Image = My.Resources.Resources.Func_12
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
        Me.FuncKey_1.Image = My.Resources.Resources.Func_01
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
        Me.FuncKey_2.Image = My.Resources.Resources.Func_02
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
        Me.FuncKey_3.Image = My.Resources.Resources.Func_03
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
        Me.FuncKey_4.Image = My.Resources.Resources.Func_04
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
        Me.FuncKey_5.Image = My.Resources.Resources.Func_05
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
        Me.FuncKey_6.Image = My.Resources.Resources.Func_06
        Me.FuncKey_6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_6.Location = New System.Drawing.Point(593, 1)
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_6.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_6.TabIndex = 19
        Me.FuncKey_6.TabStop = False
        Me.FuncKey_6.UseVisualStyleBackColor = False
        '
        'Pan_Lov
        '
        Me.Pan_Lov.Controls.Add(Me.Lov_Loyalty)
        Me.Pan_Lov.Location = New System.Drawing.Point(502, 193)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(251, 130)
        Me.Pan_Lov.TabIndex = 78
        Me.Pan_Lov.Visible = False
        '
        'Lov_Loyalty
        '
        Me.Lov_Loyalty.Allow_Delete = False
        Me.Lov_Loyalty.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Loyalty.ChildLOV_AlignLeft = False
        Me.Lov_Loyalty.Column_Caption = Nothing
        Me.Lov_Loyalty.Column_Sort = Nothing
        Me.Lov_Loyalty.Column_Sort_Order = Nothing
        Me.Lov_Loyalty.Column_Width = Nothing
        Me.Lov_Loyalty.DataTableName = Nothing
        Me.Lov_Loyalty.Display_SearchFilter = False
        Me.Lov_Loyalty.DisplayFormat = True
        Me.Lov_Loyalty.Height = CType(35, Long)
        Me.Lov_Loyalty.Location = New System.Drawing.Point(3, 3)
        Me.Lov_Loyalty.Name = "Lov_Loyalty"
        Me.Lov_Loyalty.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Loyalty.Sql_DataView = Nothing
        Me.Lov_Loyalty.Sql_Query = Nothing
        Me.Lov_Loyalty.TabIndex = 2
        Me.Lov_Loyalty.Visible = False
        Me.Lov_Loyalty.Width = CType(238, Long)
        '
        'FrmLoyaltyMast
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1255, 516)
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.LblTitle_General)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.KeyPreview = True
        Me.Name = "FrmLoyaltyMast"
        Me.Text = "FrmLoyaltyMast"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Pan_Lov.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents LblTitle_General As CButtonLib.CButton
    Friend WithEvents FuncKey_10 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_11 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_1 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_2 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_3 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_5 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As System.Windows.Forms.Button
    Friend WithEvents Pan_Lov As System.Windows.Forms.Panel
    Friend WithEvents Lov_Loyalty As ZendeNo.Bp_Lov
    Private components As System.ComponentModel.IContainer
#Region "Controls the screen builds"
    ''' <summary>
    ''' Controls that Designform lays out and fills.
    ''' </summary>
    Private WithEvents Lbl_Id As New Label
    Private WithEvents Lbl_Name As New Label
    Private WithEvents Lbl_Redeem_Eligible As New Label
    Private WithEvents Lbl_Redeem_MinBal As New Label
    Private WithEvents Lbl_Redeem_Notify As New Label
    Private WithEvents Lbl_Status As New Label
    Private WithEvents Lbl_Type As New Label
    Private WithEvents Pan_Redeem As New Panel
#End Region
End Class
