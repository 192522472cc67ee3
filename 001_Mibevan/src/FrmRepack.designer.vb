Partial Class FrmRepack
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRepack))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.Pan_Top = New System.Windows.Forms.Panel()
        Me.TxtRpkNo = New ZendeNo.Bp_TextBox()
        Me.Pan_Bot = New System.Windows.Forms.Panel()
        Me.LblBulkItem = New System.Windows.Forms.Label()
        Me.Dgv_RepackItem = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn53 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn51 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn48 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn46 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn45 = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.Pan_Fill = New System.Windows.Forms.Panel()
        Me.Bp_Item = New Bp_dataGridView()
        Me.DataGridViewTextBoxColumn54 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn52 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn49 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn47 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn43 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn42 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn39 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn37 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn36 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn235 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn227 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn220 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn213 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn206 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn281 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn199 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn192 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn185 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn178 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn171 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn164 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn157 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn150 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn143 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn136 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn129 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn122 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn115 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn108 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn101 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn94 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn87 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn80 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn73 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn65 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn57 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn50 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn68 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn61 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn44 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn41 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn38 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn35 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn34 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn40 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pan_Lov = New System.Windows.Forms.Panel()
        Me.Lov_Batch = New ZendeNo.Bp_Lov()
        Me.Lov_HoldTran_Dtl = New System.Windows.Forms.DataGridView()
        Me.Lov_HoldTran = New ZendeNo.Bp_Lov()
        Me.Lov_Item = New ZendeNo.Bp_Lov()
        Me.TxtRpkRefNo = New ZendeNo.Bp_TextBox()
        Me.Pan_Top.SuspendLayout()
        Me.Pan_Bot.SuspendLayout()
        CType(Me.Dgv_RepackItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpFuncKey.SuspendLayout()
        Me.Pan_Fill.SuspendLayout()
        CType(Me.Bp_Item, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Lov.SuspendLayout()
        CType(Me.Lov_HoldTran_Dtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lblformhead
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0!, 0.003105590000000000!, 0.726708100000000000!, 1!}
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
        Me.Lblformhead.Size = New System.Drawing.Size(972, 20)
        Me.Lblformhead.TabIndex = 69
        Me.Lblformhead.Text = "CButton1"
        '
        'Pan_Top
        '
        Me.Pan_Top.Controls.Add(Me.TxtRpkRefNo)
        Me.Pan_Top.Controls.Add(Me.TxtRpkNo)
        Me.Pan_Top.Location = New System.Drawing.Point(12, 26)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(432, 146)
        Me.Pan_Top.TabIndex = 70
        '
        'TxtRpkNo
        '
        Me.TxtRpkNo.After_Date = New Date(CType(0, Long))
        Me.TxtRpkNo.After_Days = -1
        Me.TxtRpkNo.Allow_Minus = False
        Me.TxtRpkNo.Allow_UpperCase = False
        Me.TxtRpkNo.AllowDouble_Quote = False
        Me.TxtRpkNo.AllowSingle_Quote = False
        Me.TxtRpkNo.Before_Date = New Date(CType(0, Long))
        Me.TxtRpkNo.Before_Days = -1
        Me.TxtRpkNo.Date_Validation_Error_Msg = ""
        Me.TxtRpkNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtRpkNo.DecimalPlace = 0
        Me.TxtRpkNo.DecimalRoundOff = 1
        Me.TxtRpkNo.DownKey_Move_NextControl = True
        Me.TxtRpkNo.EnterKey_Move_NextControl = True
        Me.TxtRpkNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.NoValidation
        Me.TxtRpkNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.HH_24
        Me.TxtRpkNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.YYYY
        Me.TxtRpkNo.Location = New System.Drawing.Point(288, 74)
        Me.TxtRpkNo.MaimumValue = 0R
        Me.TxtRpkNo.Name = "TxtRpkNo"
        Me.TxtRpkNo.Regional_Language = ""
        Me.TxtRpkNo.Restrict_Background_Color = False
        Me.TxtRpkNo.Size = New System.Drawing.Size(100, 20)
        Me.TxtRpkNo.TabIndex = 0
        Me.TxtRpkNo.UpKey_Move_NextControl = True
        Me.TxtRpkNo.Visible = False
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.Color.Transparent
        Me.Pan_Bot.Controls.Add(Me.LblBulkItem)
        Me.Pan_Bot.Controls.Add(Me.Dgv_RepackItem)
        Me.Pan_Bot.Location = New System.Drawing.Point(3, 178)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(585, 153)
        Me.Pan_Bot.TabIndex = 71
        '
        'LblBulkItem
        '
        Me.LblBulkItem.Location = New System.Drawing.Point(307, 27)
        Me.LblBulkItem.Name = "LblBulkItem"
        Me.LblBulkItem.Size = New System.Drawing.Size(100, 23)
        Me.LblBulkItem.TabIndex = 1
        Me.LblBulkItem.Text = "Label1"
        '
        'Dgv_RepackItem
        '
        Me.Dgv_RepackItem.Allow_AlternateColour = False
        Me.Dgv_RepackItem.AllowUserToAddRows = False
        Me.Dgv_RepackItem.AllowUserToDeleteRows = False
        Me.Dgv_RepackItem.AllowUserToResizeRows = False
        Me.Dgv_RepackItem.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_RepackItem.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_RepackItem.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn53, Me.DataGridViewTextBoxColumn51, Me.DataGridViewTextBoxColumn48, Me.DataGridViewTextBoxColumn46, Me.DataGridViewTextBoxColumn45})
        Me.Dgv_RepackItem.EnableHeadersVisualStyles = False
        Me.Dgv_RepackItem.First_Column = Nothing
        Me.Dgv_RepackItem.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_RepackItem.Location = New System.Drawing.Point(5, 8)
        Me.Dgv_RepackItem.Name = "Dgv_RepackItem"
        Me.Dgv_RepackItem.Redraw = True
        Me.Dgv_RepackItem.Restrict_New_Rows = True
        Me.Dgv_RepackItem.RowHeadersVisible = False
        Me.Dgv_RepackItem.Size = New System.Drawing.Size(240, 142)
        Me.Dgv_RepackItem.Sno_Name = Nothing
        Me.Dgv_RepackItem.StandardTab = True
        Me.Dgv_RepackItem.TabIndex = 0
        Me.Dgv_RepackItem.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn53
        '
        Me.DataGridViewTextBoxColumn53.Name = "DataGridViewTextBoxColumn53"
        '
        'DataGridViewTextBoxColumn51
        '
        Me.DataGridViewTextBoxColumn51.Name = "DataGridViewTextBoxColumn51"
        '
        'DataGridViewTextBoxColumn48
        '
        Me.DataGridViewTextBoxColumn48.Name = "DataGridViewTextBoxColumn48"
        '
        'DataGridViewTextBoxColumn46
        '
        Me.DataGridViewTextBoxColumn46.Name = "DataGridViewTextBoxColumn46"
        '
        'DataGridViewTextBoxColumn45
        '
        Me.DataGridViewTextBoxColumn45.Name = "DataGridViewTextBoxColumn45"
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(2, 470)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 74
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
        'Pan_Fill
        '
        Me.Pan_Fill.Controls.Add(Me.Bp_Item)
        Me.Pan_Fill.Location = New System.Drawing.Point(710, 26)
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.Size = New System.Drawing.Size(255, 146)
        Me.Pan_Fill.TabIndex = 75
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
        Me.Bp_Item.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Bp_Item.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Bp_Item.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Bp_Item.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn54, Me.DataGridViewTextBoxColumn52, Me.DataGridViewTextBoxColumn49, Me.DataGridViewTextBoxColumn47, Me.DataGridViewTextBoxColumn43, Me.DataGridViewTextBoxColumn42, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn39, Me.DataGridViewTextBoxColumn37, Me.DataGridViewTextBoxColumn36, Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn31, Me.DataGridViewTextBoxColumn235, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn227, Me.DataGridViewTextBoxColumn220, Me.DataGridViewTextBoxColumn213, Me.DataGridViewTextBoxColumn206, Me.DataGridViewTextBoxColumn281, Me.DataGridViewTextBoxColumn199, Me.DataGridViewTextBoxColumn192, Me.DataGridViewTextBoxColumn185, Me.DataGridViewTextBoxColumn178, Me.DataGridViewTextBoxColumn171, Me.DataGridViewTextBoxColumn164, Me.DataGridViewTextBoxColumn157, Me.DataGridViewTextBoxColumn150, Me.DataGridViewTextBoxColumn143, Me.DataGridViewTextBoxColumn136, Me.DataGridViewTextBoxColumn129, Me.DataGridViewTextBoxColumn122, Me.DataGridViewTextBoxColumn115, Me.DataGridViewTextBoxColumn108, Me.DataGridViewTextBoxColumn101, Me.DataGridViewTextBoxColumn94, Me.DataGridViewTextBoxColumn87, Me.DataGridViewTextBoxColumn80, Me.DataGridViewTextBoxColumn73, Me.DataGridViewTextBoxColumn65, Me.DataGridViewTextBoxColumn57, Me.DataGridViewTextBoxColumn50, Me.DataGridViewTextBoxColumn68, Me.DataGridViewTextBoxColumn61, Me.DataGridViewTextBoxColumn44, Me.DataGridViewTextBoxColumn41, Me.DataGridViewTextBoxColumn38, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn24, Me.DataGridViewTextBoxColumn32, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn40})
        Me.Bp_Item.Define_RowCount = 200
        Me.Bp_Item.EnableHeadersVisualStyles = False
        Me.Bp_Item.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Bp_Item.Location = New System.Drawing.Point(3, 3)
        Me.Bp_Item.Name = "Bp_Item"
        Me.Bp_Item.Purchase_Type = 0
        Me.Bp_Item.Redraw = True
        Me.Bp_Item.Repack_PkdDt_Format = 0
        Me.Bp_Item.RowHeadersVisible = False
        Me.Bp_Item.Set_CurrentCellPosition = Nothing
        Me.Bp_Item.Size = New System.Drawing.Size(45, 77)
        Me.Bp_Item.StandardTab = True
        Me.Bp_Item.SwapRows = False
        Me.Bp_Item.TabIndex = 8
        Me.Bp_Item.Track_Current_Row = False
        Me.Bp_Item.Transaction_type = ClsTransaction.Transaction.Nt_None
        '
        'DataGridViewTextBoxColumn54
        '
        Me.DataGridViewTextBoxColumn54.Name = "DataGridViewTextBoxColumn54"
        '
        'DataGridViewTextBoxColumn52
        '
        Me.DataGridViewTextBoxColumn52.Name = "DataGridViewTextBoxColumn52"
        '
        'DataGridViewTextBoxColumn49
        '
        Me.DataGridViewTextBoxColumn49.Name = "DataGridViewTextBoxColumn49"
        '
        'DataGridViewTextBoxColumn47
        '
        Me.DataGridViewTextBoxColumn47.Name = "DataGridViewTextBoxColumn47"
        '
        'DataGridViewTextBoxColumn43
        '
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        '
        'DataGridViewTextBoxColumn42
        '
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn39
        '
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        '
        'DataGridViewTextBoxColumn37
        '
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        '
        'DataGridViewTextBoxColumn235
        '
        Me.DataGridViewTextBoxColumn235.Name = "DataGridViewTextBoxColumn235"
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        '
        'DataGridViewTextBoxColumn227
        '
        Me.DataGridViewTextBoxColumn227.Name = "DataGridViewTextBoxColumn227"
        '
        'DataGridViewTextBoxColumn220
        '
        Me.DataGridViewTextBoxColumn220.Name = "DataGridViewTextBoxColumn220"
        '
        'DataGridViewTextBoxColumn213
        '
        Me.DataGridViewTextBoxColumn213.Name = "DataGridViewTextBoxColumn213"
        '
        'DataGridViewTextBoxColumn206
        '
        Me.DataGridViewTextBoxColumn206.Name = "DataGridViewTextBoxColumn206"
        '
        'DataGridViewTextBoxColumn281
        '
        Me.DataGridViewTextBoxColumn281.Name = "DataGridViewTextBoxColumn281"
        '
        'DataGridViewTextBoxColumn199
        '
        Me.DataGridViewTextBoxColumn199.Name = "DataGridViewTextBoxColumn199"
        '
        'DataGridViewTextBoxColumn192
        '
        Me.DataGridViewTextBoxColumn192.Name = "DataGridViewTextBoxColumn192"
        '
        'DataGridViewTextBoxColumn185
        '
        Me.DataGridViewTextBoxColumn185.Name = "DataGridViewTextBoxColumn185"
        '
        'DataGridViewTextBoxColumn178
        '
        Me.DataGridViewTextBoxColumn178.Name = "DataGridViewTextBoxColumn178"
        '
        'DataGridViewTextBoxColumn171
        '
        Me.DataGridViewTextBoxColumn171.Name = "DataGridViewTextBoxColumn171"
        '
        'DataGridViewTextBoxColumn164
        '
        Me.DataGridViewTextBoxColumn164.Name = "DataGridViewTextBoxColumn164"
        '
        'DataGridViewTextBoxColumn157
        '
        Me.DataGridViewTextBoxColumn157.Name = "DataGridViewTextBoxColumn157"
        '
        'DataGridViewTextBoxColumn150
        '
        Me.DataGridViewTextBoxColumn150.Name = "DataGridViewTextBoxColumn150"
        '
        'DataGridViewTextBoxColumn143
        '
        Me.DataGridViewTextBoxColumn143.Name = "DataGridViewTextBoxColumn143"
        '
        'DataGridViewTextBoxColumn136
        '
        Me.DataGridViewTextBoxColumn136.Name = "DataGridViewTextBoxColumn136"
        '
        'DataGridViewTextBoxColumn129
        '
        Me.DataGridViewTextBoxColumn129.Name = "DataGridViewTextBoxColumn129"
        '
        'DataGridViewTextBoxColumn122
        '
        Me.DataGridViewTextBoxColumn122.Name = "DataGridViewTextBoxColumn122"
        '
        'DataGridViewTextBoxColumn115
        '
        Me.DataGridViewTextBoxColumn115.Name = "DataGridViewTextBoxColumn115"
        '
        'DataGridViewTextBoxColumn108
        '
        Me.DataGridViewTextBoxColumn108.Name = "DataGridViewTextBoxColumn108"
        '
        'DataGridViewTextBoxColumn101
        '
        Me.DataGridViewTextBoxColumn101.Name = "DataGridViewTextBoxColumn101"
        '
        'DataGridViewTextBoxColumn94
        '
        Me.DataGridViewTextBoxColumn94.Name = "DataGridViewTextBoxColumn94"
        '
        'DataGridViewTextBoxColumn87
        '
        Me.DataGridViewTextBoxColumn87.Name = "DataGridViewTextBoxColumn87"
        '
        'DataGridViewTextBoxColumn80
        '
        Me.DataGridViewTextBoxColumn80.Name = "DataGridViewTextBoxColumn80"
        '
        'DataGridViewTextBoxColumn73
        '
        Me.DataGridViewTextBoxColumn73.Name = "DataGridViewTextBoxColumn73"
        '
        'DataGridViewTextBoxColumn65
        '
        Me.DataGridViewTextBoxColumn65.Name = "DataGridViewTextBoxColumn65"
        '
        'DataGridViewTextBoxColumn57
        '
        Me.DataGridViewTextBoxColumn57.Name = "DataGridViewTextBoxColumn57"
        '
        'DataGridViewTextBoxColumn50
        '
        Me.DataGridViewTextBoxColumn50.Name = "DataGridViewTextBoxColumn50"
        '
        'DataGridViewTextBoxColumn68
        '
        Me.DataGridViewTextBoxColumn68.Name = "DataGridViewTextBoxColumn68"
        '
        'DataGridViewTextBoxColumn61
        '
        Me.DataGridViewTextBoxColumn61.Name = "DataGridViewTextBoxColumn61"
        '
        'DataGridViewTextBoxColumn44
        '
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        '
        'DataGridViewTextBoxColumn41
        '
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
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
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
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
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn30
        '
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        '
        'DataGridViewTextBoxColumn40
        '
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        '
        'Pan_Lov
        '
        Me.Pan_Lov.Controls.Add(Me.Lov_Batch)
        Me.Pan_Lov.Controls.Add(Me.Lov_HoldTran_Dtl)
        Me.Pan_Lov.Controls.Add(Me.Lov_HoldTran)
        Me.Pan_Lov.Controls.Add(Me.Lov_Item)
        Me.Pan_Lov.Location = New System.Drawing.Point(602, 184)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(363, 133)
        Me.Pan_Lov.TabIndex = 76
        Me.Pan_Lov.Visible = False
        '
        'Lov_Batch
        '
        Me.Lov_Batch.Allow_Ctrl_Enter = False
        Me.Lov_Batch.Allow_Delete = False
        Me.Lov_Batch.BackColor = System.Drawing.SystemColors.Control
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
        Me.Lov_Batch.Height = CType(35, Long)
        Me.Lov_Batch.Location = New System.Drawing.Point(3, 3)
        Me.Lov_Batch.Name = "Lov_Batch"
        Me.Lov_Batch.Show_Data_not_Found = False
        Me.Lov_Batch.Show_SortingColumn = True
        Me.Lov_Batch.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Batch.Sql_DataView = Nothing
        Me.Lov_Batch.Sql_Query = Nothing
        Me.Lov_Batch.TabIndex = 5
        Me.Lov_Batch.Visible = False
        Me.Lov_Batch.Width = CType(238, Long)
        '
        'Lov_HoldTran_Dtl
        '
        Me.Lov_HoldTran_Dtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Lov_HoldTran_Dtl.Location = New System.Drawing.Point(247, 3)
        Me.Lov_HoldTran_Dtl.Name = "Lov_HoldTran_Dtl"
        Me.Lov_HoldTran_Dtl.Size = New System.Drawing.Size(85, 78)
        Me.Lov_HoldTran_Dtl.TabIndex = 4
        '
        'Lov_HoldTran
        '
        Me.Lov_HoldTran.Allow_Ctrl_Enter = False
        Me.Lov_HoldTran.Allow_Delete = False
        Me.Lov_HoldTran.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_HoldTran.ChildLOV_AlignLeft = False
        Me.Lov_HoldTran.Column_Caption = Nothing
        Me.Lov_HoldTran.Column_MultiSelect = Nothing
        Me.Lov_HoldTran.Column_Sort = Nothing
        Me.Lov_HoldTran.Column_Sort_Order = Nothing
        Me.Lov_HoldTran.Column_Width = Nothing
        Me.Lov_HoldTran.DataTableName = Nothing
        Me.Lov_HoldTran.Default_Filter = Nothing
        Me.Lov_HoldTran.Display_SearchFilter = False
        Me.Lov_HoldTran.DisplayFormat = True
        Me.Lov_HoldTran.Height = CType(35, Long)
        Me.Lov_HoldTran.Location = New System.Drawing.Point(3, 85)
        Me.Lov_HoldTran.Name = "Lov_HoldTran"
        Me.Lov_HoldTran.Show_Data_not_Found = False
        Me.Lov_HoldTran.Show_SortingColumn = True
        Me.Lov_HoldTran.Size = New System.Drawing.Size(238, 35)
        Me.Lov_HoldTran.Sql_DataView = Nothing
        Me.Lov_HoldTran.Sql_Query = Nothing
        Me.Lov_HoldTran.TabIndex = 3
        Me.Lov_HoldTran.Visible = False
        Me.Lov_HoldTran.Width = CType(238, Long)
        '
        'Lov_Item
        '
        Me.Lov_Item.Allow_Ctrl_Enter = False
        Me.Lov_Item.Allow_Delete = False
        Me.Lov_Item.BackColor = System.Drawing.SystemColors.Control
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
        Me.Lov_Item.Height = CType(35, Long)
        Me.Lov_Item.Location = New System.Drawing.Point(3, 44)
        Me.Lov_Item.Name = "Lov_Item"
        Me.Lov_Item.Show_Data_not_Found = False
        Me.Lov_Item.Show_SortingColumn = True
        Me.Lov_Item.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Item.Sql_DataView = Nothing
        Me.Lov_Item.Sql_Query = Nothing
        Me.Lov_Item.TabIndex = 2
        Me.Lov_Item.Visible = False
        Me.Lov_Item.Width = CType(238, Long)
        '
        'TxtRpkRefNo
        '
        Me.TxtRpkRefNo.After_Date = New Date(CType(0, Long))
        Me.TxtRpkRefNo.After_Days = -1
        Me.TxtRpkRefNo.Allow_Minus = False
        Me.TxtRpkRefNo.Allow_UpperCase = False
        Me.TxtRpkRefNo.AllowDouble_Quote = False
        Me.TxtRpkRefNo.AllowSingle_Quote = False
        Me.TxtRpkRefNo.Before_Date = New Date(CType(0, Long))
        Me.TxtRpkRefNo.Before_Days = -1
        Me.TxtRpkRefNo.Date_Validation_Error_Msg = ""
        Me.TxtRpkRefNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtRpkRefNo.DecimalPlace = 0
        Me.TxtRpkRefNo.DecimalRoundOff = 1
        Me.TxtRpkRefNo.DownKey_Move_NextControl = True
        Me.TxtRpkRefNo.EnterKey_Move_NextControl = True
        Me.TxtRpkRefNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.NoValidation
        Me.TxtRpkRefNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.HH_24
        Me.TxtRpkRefNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.YYYY
        Me.TxtRpkRefNo.Location = New System.Drawing.Point(166, 63)
        Me.TxtRpkRefNo.MaimumValue = 0R
        Me.TxtRpkRefNo.Name = "TxtRpkRefNo"
        Me.TxtRpkRefNo.Regional_Language = ""
        Me.TxtRpkRefNo.Restrict_Background_Color = False
        Me.TxtRpkRefNo.Size = New System.Drawing.Size(100, 20)
        Me.TxtRpkRefNo.TabIndex = 1
        Me.TxtRpkRefNo.UpKey_Move_NextControl = True
        Me.TxtRpkRefNo.Visible = False
        '
        'FrmRepack
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(972, 547)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.Pan_Bot)
        Me.KeyPreview = True
        Me.Name = "FrmRepack"
        Me.Text = "FrmRepack"
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Top.PerformLayout()
        Me.Pan_Bot.ResumeLayout(False)
        CType(Me.Dgv_RepackItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Pan_Fill.ResumeLayout(False)
        CType(Me.Bp_Item, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Lov.ResumeLayout(False)
        CType(Me.Lov_HoldTran_Dtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
