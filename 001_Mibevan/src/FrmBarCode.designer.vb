<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBarCode
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBarCode))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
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
        Me.Pan_Top = New Bp_Panel.Bp_Panel()
        Me.Cmb_BarDesign = New System.Windows.Forms.ComboBox()
        Me.Cmb_BarSource = New System.Windows.Forms.ComboBox()
        Me.Lbl_BarDesign = New System.Windows.Forms.Label()
        Me.Lbl_BarSource = New System.Windows.Forms.Label()
        Me.TxtTotQty = New System.Windows.Forms.Label()
        Me.LblTotQty = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.Pan_Lov = New Bp_Panel.Bp_Panel()
        Me.Pan_Fill = New Bp_Panel.Bp_Panel()
        Me.Cmb_BarDistributor = New System.Windows.Forms.ComboBox()
        Me.Lbl_BarDistributor = New System.Windows.Forms.Label()
        Me.Bp_Item = New Bp_dataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Lov_Transaction = New ZendeNo.Bp_Lov()
        Me.Lov_Batch = New ZendeNo.Bp_Lov()
        Me.Lov_Item = New ZendeNo.Bp_Lov()
        Me.GrpFuncKey.SuspendLayout()
        Me.Pan_Top.SuspendLayout()
        Me.Pan_Lov.SuspendLayout()
        Me.Pan_Fill.SuspendLayout()
        CType(Me.Bp_Item, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(1, 458)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 35
        Me.GrpFuncKey.Visible = False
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
        'Pan_Top
        '
        Me.Pan_Top.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Top.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Top.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Top.Controls.Add(Me.Lbl_BarDistributor)
        Me.Pan_Top.Controls.Add(Me.Cmb_BarDistributor)
        Me.Pan_Top.Controls.Add(Me.Cmb_BarDesign)
        Me.Pan_Top.Controls.Add(Me.Cmb_BarSource)
        Me.Pan_Top.Controls.Add(Me.Lbl_BarDesign)
        Me.Pan_Top.Controls.Add(Me.Lbl_BarSource)
        Me.Pan_Top.Controls.Add(Me.TxtTotQty)
        Me.Pan_Top.Controls.Add(Me.LblTotQty)
        Me.Pan_Top.Controls.Add(Me.Button1)
        Me.Pan_Top.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Top.Location = New System.Drawing.Point(1, 31)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(740, 67)
        Me.Pan_Top.TabIndex = 36
        '
        'Cmb_BarDesign
        '
        Me.Cmb_BarDesign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_BarDesign.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_BarDesign.FormattingEnabled = True
        Me.Cmb_BarDesign.Location = New System.Drawing.Point(556, 22)
        Me.Cmb_BarDesign.Name = "Cmb_BarDesign"
        Me.Cmb_BarDesign.Size = New System.Drawing.Size(136, 21)
        Me.Cmb_BarDesign.TabIndex = 8
        '
        'Cmb_BarSource
        '
        Me.Cmb_BarSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_BarSource.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_BarSource.FormattingEnabled = True
        Me.Cmb_BarSource.Location = New System.Drawing.Point(381, 22)
        Me.Cmb_BarSource.Name = "Cmb_BarSource"
        Me.Cmb_BarSource.Size = New System.Drawing.Size(136, 21)
        Me.Cmb_BarSource.TabIndex = 7
        '
        'Lbl_BarDesign
        '
        Me.Lbl_BarDesign.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_BarDesign.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_BarDesign.Location = New System.Drawing.Point(249, 29)
        Me.Lbl_BarDesign.Name = "Lbl_BarDesign"
        Me.Lbl_BarDesign.Size = New System.Drawing.Size(68, 20)
        Me.Lbl_BarDesign.TabIndex = 6
        Me.Lbl_BarDesign.Text = "Design :"
        Me.Lbl_BarDesign.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_BarSource
        '
        Me.Lbl_BarSource.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_BarSource.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_BarSource.Location = New System.Drawing.Point(161, 23)
        Me.Lbl_BarSource.Name = "Lbl_BarSource"
        Me.Lbl_BarSource.Size = New System.Drawing.Size(68, 20)
        Me.Lbl_BarSource.TabIndex = 5
        Me.Lbl_BarSource.Text = "Source :"
        Me.Lbl_BarSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtTotQty
        '
        Me.TxtTotQty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTotQty.Location = New System.Drawing.Point(141, 13)
        Me.TxtTotQty.Name = "TxtTotQty"
        Me.TxtTotQty.Size = New System.Drawing.Size(85, 20)
        Me.TxtTotQty.TabIndex = 4
        Me.TxtTotQty.Text = "0"
        Me.TxtTotQty.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblTotQty
        '
        Me.LblTotQty.BackColor = System.Drawing.Color.Transparent
        Me.LblTotQty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotQty.Location = New System.Drawing.Point(67, 13)
        Me.LblTotQty.Name = "LblTotQty"
        Me.LblTotQty.Size = New System.Drawing.Size(68, 20)
        Me.LblTotQty.TabIndex = 3
        Me.LblTotQty.Text = "Total Qty :"
        Me.LblTotQty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(266, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Lblformhead
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems1
        Me.Lblformhead.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker2
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(1, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(90, 25)
        Me.Lblformhead.TabIndex = 37
        Me.Lblformhead.Text = "CButton1"
        '
        'Pan_Lov
        '
        Me.Pan_Lov.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Lov.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Lov.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Lov.Controls.Add(Me.Lov_Transaction)
        Me.Pan_Lov.Controls.Add(Me.Lov_Batch)
        Me.Pan_Lov.Controls.Add(Me.Lov_Item)
        Me.Pan_Lov.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Lov.Location = New System.Drawing.Point(1, 260)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(740, 194)
        Me.Pan_Lov.TabIndex = 39
        Me.Pan_Lov.Visible = False
        '
        'Pan_Fill
        '
        Me.Pan_Fill.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Fill.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Fill.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Fill.Controls.Add(Me.Bp_Item)
        Me.Pan_Fill.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Fill.Location = New System.Drawing.Point(4, 104)
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.Size = New System.Drawing.Size(450, 144)
        Me.Pan_Fill.TabIndex = 40
        '
        'Cmb_BarDistributor
        '
        Me.Cmb_BarDistributor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_BarDistributor.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_BarDistributor.FormattingEnabled = True
        Me.Cmb_BarDistributor.Location = New System.Drawing.Point(399, 43)
        Me.Cmb_BarDistributor.Name = "Cmb_BarDistributor"
        Me.Cmb_BarDistributor.Size = New System.Drawing.Size(293, 21)
        Me.Cmb_BarDistributor.TabIndex = 9
        Me.Cmb_BarDistributor.Visible = False
        '
        'Lbl_BarDistributor
        '
        Me.Lbl_BarDistributor.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_BarDistributor.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_BarDistributor.Location = New System.Drawing.Point(317, 42)
        Me.Lbl_BarDistributor.Name = "Lbl_BarDistributor"
        Me.Lbl_BarDistributor.Size = New System.Drawing.Size(76, 20)
        Me.Lbl_BarDistributor.TabIndex = 10
        Me.Lbl_BarDistributor.Text = "Distributor :"
        Me.Lbl_BarDistributor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Lbl_BarDistributor.Visible = False
        '
        'Bp_Item
        '
        Me.Bp_Item.Allow_Delete_Line_Item = True
        Me.Bp_Item.Allow_Edit_Qty = True
        Me.Bp_Item.Allow_Empty_Qty = True
        Me.Bp_Item.Allow_Line_Item_Maximum_Qty = 0R
        Me.Bp_Item.Allow_Neg_Qty = False
        Me.Bp_Item.AllowUserToAddRows = False
        Me.Bp_Item.AllowUserToDeleteRows = False
        Me.Bp_Item.AllowUserToOrderColumns = True
        Me.Bp_Item.AllowUserToResizeRows = False
        Me.Bp_Item.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Bp_Item.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.Bp_Item.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Bp_Item.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        Me.Bp_Item.Define_RowCount = 200
        Me.Bp_Item.EnableHeadersVisualStyles = False
        Me.Bp_Item.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Bp_Item.Location = New System.Drawing.Point(3, 3)
        Me.Bp_Item.Name = "Bp_Item"
        Me.Bp_Item.Redraw = True
        Me.Bp_Item.Repack_PkdDt_Format = 0
        Me.Bp_Item.RowHeadersVisible = False
        Me.Bp_Item.Size = New System.Drawing.Size(240, 69)
        Me.Bp_Item.StandardTab = True
        Me.Bp_Item.TabIndex = 39
        Me.Bp_Item.Track_Current_Row = False
        Me.Bp_Item.Transaction_type = ClsTransaction.Transaction.Nt_None
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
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
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'Lov_Transaction
        '
        Me.Lov_Transaction.Allow_Ctrl_Enter = False
        Me.Lov_Transaction.Allow_Delete = False
        Me.Lov_Transaction.ChildLOV_AlignLeft = False
        Me.Lov_Transaction.Column_Caption = Nothing
        Me.Lov_Transaction.Column_MultiSelect = Nothing
        Me.Lov_Transaction.Column_Sort = Nothing
        Me.Lov_Transaction.Column_Sort_Order = Nothing
        Me.Lov_Transaction.Column_Width = Nothing
        Me.Lov_Transaction.DataTableName = Nothing
        Me.Lov_Transaction.Default_Filter = Nothing
        Me.Lov_Transaction.Display_SearchFilter = False
        Me.Lov_Transaction.DisplayFormat = True
        Me.Lov_Transaction.Height = CType(75, Long)
        Me.Lov_Transaction.Location = New System.Drawing.Point(481, 3)
        Me.Lov_Transaction.Name = "Lov_Transaction"
        Me.Lov_Transaction.Show_Data_not_Found = False
        Me.Lov_Transaction.Show_SortingColumn = True
        Me.Lov_Transaction.Size = New System.Drawing.Size(223, 75)
        Me.Lov_Transaction.Sql_DataView = Nothing
        Me.Lov_Transaction.Sql_Query = Nothing
        Me.Lov_Transaction.TabIndex = 2
        Me.Lov_Transaction.Visible = False
        Me.Lov_Transaction.Width = CType(223, Long)
        '
        'Lov_Batch
        '
        Me.Lov_Batch.Allow_Ctrl_Enter = False
        Me.Lov_Batch.Allow_Delete = False
        Me.Lov_Batch.ChildLOV_AlignLeft = False
        Me.Lov_Batch.Column_Caption = Nothing
        Me.Lov_Batch.Column_MultiSelect = Nothing
        Me.Lov_Batch.Column_Sort = Nothing
        Me.Lov_Batch.Column_Sort_Order = Nothing
        Me.Lov_Batch.Column_Width = Nothing
        Me.Lov_Batch.DataTableName = Nothing
        Me.Lov_Batch.Default_Filter = Nothing
        Me.Lov_Batch.Display_SearchFilter = False
        Me.Lov_Batch.DisplayFormat = True
        Me.Lov_Batch.Height = CType(75, Long)
        Me.Lov_Batch.Location = New System.Drawing.Point(252, 3)
        Me.Lov_Batch.Name = "Lov_Batch"
        Me.Lov_Batch.Show_Data_not_Found = False
        Me.Lov_Batch.Show_SortingColumn = True
        Me.Lov_Batch.Size = New System.Drawing.Size(223, 75)
        Me.Lov_Batch.Sql_DataView = Nothing
        Me.Lov_Batch.Sql_Query = Nothing
        Me.Lov_Batch.TabIndex = 1
        Me.Lov_Batch.Visible = False
        Me.Lov_Batch.Width = CType(223, Long)
        '
        'Lov_Item
        '
        Me.Lov_Item.Allow_Ctrl_Enter = False
        Me.Lov_Item.Allow_Delete = False
        Me.Lov_Item.ChildLOV_AlignLeft = False
        Me.Lov_Item.Column_Caption = Nothing
        Me.Lov_Item.Column_MultiSelect = Nothing
        Me.Lov_Item.Column_Sort = Nothing
        Me.Lov_Item.Column_Sort_Order = Nothing
        Me.Lov_Item.Column_Width = Nothing
        Me.Lov_Item.DataTableName = Nothing
        Me.Lov_Item.Default_Filter = Nothing
        Me.Lov_Item.Display_SearchFilter = False
        Me.Lov_Item.DisplayFormat = True
        Me.Lov_Item.Height = CType(75, Long)
        Me.Lov_Item.Location = New System.Drawing.Point(3, 3)
        Me.Lov_Item.Name = "Lov_Item"
        Me.Lov_Item.Show_Data_not_Found = False
        Me.Lov_Item.Show_SortingColumn = True
        Me.Lov_Item.Size = New System.Drawing.Size(223, 75)
        Me.Lov_Item.Sql_DataView = Nothing
        Me.Lov_Item.Sql_Query = Nothing
        Me.Lov_Item.TabIndex = 0
        Me.Lov_Item.Visible = False
        Me.Lov_Item.Width = CType(223, Long)
        '
        'FrmBarCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(852, 495)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.KeyPreview = True
        Me.Name = "FrmBarCode"
        Me.Text = "FrmBarCode"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Lov.ResumeLayout(False)
        Me.Pan_Fill.ResumeLayout(False)
        CType(Me.Bp_Item, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents Pan_Top As Bp_Panel.Bp_Panel
    Friend WithEvents Cmb_BarDesign As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_BarSource As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_BarDesign As System.Windows.Forms.Label
    Friend WithEvents Lbl_BarSource As System.Windows.Forms.Label
    Friend WithEvents TxtTotQty As System.Windows.Forms.Label
    Friend WithEvents LblTotQty As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents Pan_Lov As Bp_Panel.Bp_Panel
    Friend WithEvents Pan_Fill As Bp_Panel.Bp_Panel
    Friend WithEvents Cmb_BarDistributor As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_BarDistributor As System.Windows.Forms.Label
    Friend WithEvents Bp_Item As Bp_dataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Lov_Transaction As ZendeNo.Bp_Lov
    Friend WithEvents Lov_Batch As ZendeNo.Bp_Lov
    Friend WithEvents Lov_Item As ZendeNo.Bp_Lov
End Class
