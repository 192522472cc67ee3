Partial Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmItemEancode))
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Pan_Bot = New Bp_Panel.Bp_Panel()
        Me.CmdSelect = New System.Windows.Forms.Button()
        Me.CmdDelete = New System.Windows.Forms.Button()
        Me.CmdUpdate = New System.Windows.Forms.Button()
        Me.Pan_Fill = New Bp_Panel.Bp_Panel()
        Me.Pan_Eancode = New System.Windows.Forms.Panel()
        Me.Txt_Eancode = New ZendeNo.Bp_TextBox()
        Me.LblEancode = New System.Windows.Forms.Label()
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
        Me.Pan_Lov = New System.Windows.Forms.Panel()
        Me.Lov_Bp = New ZendeNo.Bp_Lov()
        Me.Pan_Top = New Bp_Panel.Bp_Panel()
        Me.TxtSellingType = New System.Windows.Forms.TextBox()
        Me.TxtItemName = New ZendeNo.Bp_TextBox()
        Me.TxtItemCode = New System.Windows.Forms.TextBox()
        Me.LblSearch = New System.Windows.Forms.Label()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.Pan_Price = New System.Windows.Forms.Panel()
        Me.Txt_Cost = New ZendeNo.Bp_TextBox()
        Me.Lbl_Cost = New System.Windows.Forms.Label()
        Me.Txt_MRP = New ZendeNo.Bp_TextBox()
        Me.Lbl_Mrp = New System.Windows.Forms.Label()
        Me.Txt_Selling = New ZendeNo.Bp_TextBox()
        Me.Lbl_Selling = New System.Windows.Forms.Label()
        Me.Dgv_ProdEancode = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pan_Bot.SuspendLayout()
        Me.Pan_Fill.SuspendLayout()
        Me.Pan_Eancode.SuspendLayout()
        Me.GrpFuncKey.SuspendLayout()
        Me.Pan_Lov.SuspendLayout()
        Me.Pan_Top.SuspendLayout()
        Me.Pan_Price.SuspendLayout()
        CType(Me.Dgv_ProdEancode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Bot.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Bot.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Bot.Controls.Add(Me.CmdSelect)
        Me.Pan_Bot.Controls.Add(Me.CmdDelete)
        Me.Pan_Bot.Controls.Add(Me.CmdUpdate)
        Me.Pan_Bot.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Bot.Location = New System.Drawing.Point(3, 324)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(519, 61)
        Me.Pan_Bot.TabIndex = 84
        '
        'CmdSelect
        '
        Me.CmdSelect.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdSelect.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdSelect.Location = New System.Drawing.Point(294, 3)
        Me.CmdSelect.Name = "CmdSelect"
        Me.CmdSelect.Size = New System.Drawing.Size(108, 28)
        Me.CmdSelect.TabIndex = 5
        Me.CmdSelect.Text = "&Select"
        Me.CmdSelect.UseVisualStyleBackColor = False
        Me.CmdSelect.Visible = False
        '
        'CmdDelete
        '
        Me.CmdDelete.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdDelete.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdDelete.Location = New System.Drawing.Point(408, 30)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(108, 28)
        Me.CmdDelete.TabIndex = 4
        Me.CmdDelete.Text = "Set &InActive"
        Me.CmdDelete.UseVisualStyleBackColor = False
        Me.CmdDelete.Visible = False
        '
        'CmdUpdate
        '
        Me.CmdUpdate.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdUpdate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdUpdate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdUpdate.Location = New System.Drawing.Point(408, 3)
        Me.CmdUpdate.Name = "CmdUpdate"
        Me.CmdUpdate.Size = New System.Drawing.Size(108, 28)
        Me.CmdUpdate.TabIndex = 3
        Me.CmdUpdate.Text = "&Update"
        Me.CmdUpdate.UseVisualStyleBackColor = False
        Me.CmdUpdate.Visible = False
        '
        'Pan_Fill
        '
        Me.Pan_Fill.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Fill.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Fill.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Fill.Controls.Add(Me.Pan_Eancode)
        Me.Pan_Fill.Controls.Add(Me.Dgv_ProdEancode)
        Me.Pan_Fill.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Fill.Location = New System.Drawing.Point(3, 59)
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.Size = New System.Drawing.Size(519, 259)
        Me.Pan_Fill.TabIndex = 81
        '
        'Pan_Eancode
        '
        Me.Pan_Eancode.Controls.Add(Me.Txt_Eancode)
        Me.Pan_Eancode.Controls.Add(Me.LblEancode)
        Me.Pan_Eancode.Location = New System.Drawing.Point(0, 2)
        Me.Pan_Eancode.Name = "Pan_Eancode"
        Me.Pan_Eancode.Size = New System.Drawing.Size(519, 27)
        Me.Pan_Eancode.TabIndex = 0
        '
        'Txt_Eancode
        '
        Me.Txt_Eancode.After_Date = New Date(CType(0, Long))
        Me.Txt_Eancode.After_Days = -1
        Me.Txt_Eancode.Allow_Minus = False
        Me.Txt_Eancode.Allow_UpperCase = False
        Me.Txt_Eancode.AllowDouble_Quote = False
        Me.Txt_Eancode.AllowSingle_Quote = False
        Me.Txt_Eancode.Before_Date = New Date(CType(0, Long))
        Me.Txt_Eancode.Before_Days = -1
        Me.Txt_Eancode.Date_Validation_Error_Msg = ""
        Me.Txt_Eancode.Date_Validation_Error_Msg_Title = ""
        Me.Txt_Eancode.DecimalPlace = 0
        Me.Txt_Eancode.DecimalRoundOff = 1
        Me.Txt_Eancode.DownKey_Move_NextControl = True
        Me.Txt_Eancode.EnterKey_Move_NextControl = True
        Me.Txt_Eancode.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Eancode.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.NumberFormat
        Me.Txt_Eancode.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.HH
        Me.Txt_Eancode.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.YYYY
        Me.Txt_Eancode.Help_Message_Text = ""
        Me.Txt_Eancode.Location = New System.Drawing.Point(75, 3)
        Me.Txt_Eancode.MaimumValue = 0R
        Me.Txt_Eancode.MaxLength = 13
        Me.Txt_Eancode.Name = "Txt_Eancode"
        Me.Txt_Eancode.Regional_Language = ""
        Me.Txt_Eancode.Restrict_Background_Color = False
        Me.Txt_Eancode.Size = New System.Drawing.Size(168, 21)
        Me.Txt_Eancode.TabIndex = 0
        Me.Txt_Eancode.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Txt_Eancode.TextBackColor = System.Drawing.Color.White
        Me.Txt_Eancode.TextFocusbackColor = System.Drawing.Color.White
        Me.Txt_Eancode.TextFocusForeColor = System.Drawing.Color.Black
        Me.Txt_Eancode.TextForeColor = System.Drawing.Color.Black
        Me.Txt_Eancode.UpKey_Move_NextControl = True
        Me.Txt_Eancode.WaterMark_Text = ""
        '
        'LblEancode
        '
        Me.LblEancode.BackColor = System.Drawing.Color.Transparent
        Me.LblEancode.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEancode.Location = New System.Drawing.Point(5, 3)
        Me.LblEancode.Name = "LblEancode"
        Me.LblEancode.Size = New System.Drawing.Size(68, 21)
        Me.LblEancode.TabIndex = 8
        Me.LblEancode.Text = "EanCode"
        Me.LblEancode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.GrpFuncKey.TabIndex = 82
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
        'Pan_Lov
        '
        Me.Pan_Lov.Controls.Add(Me.Lov_Bp)
        Me.Pan_Lov.Location = New System.Drawing.Point(226, 402)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(251, 130)
        Me.Pan_Lov.TabIndex = 85
        Me.Pan_Lov.Visible = False
        '
        'Lov_Bp
        '
        Me.Lov_Bp.Allow_Ctrl_Enter = False
        Me.Lov_Bp.Allow_Delete = False
        Me.Lov_Bp.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Bp.ChildLOV_AlignLeft = False
        Me.Lov_Bp.Column_Caption = Nothing
        Me.Lov_Bp.Column_MultiSelect = Nothing
        Me.Lov_Bp.Column_Sort = Nothing
        Me.Lov_Bp.Column_Sort_Order = Nothing
        Me.Lov_Bp.Column_Width = Nothing
        Me.Lov_Bp.DataTableName = Nothing
        Me.Lov_Bp.Default_Filter = Nothing
        Me.Lov_Bp.Display_SearchFilter = False
        Me.Lov_Bp.DisplayFormat = True
        Me.Lov_Bp.Height = CType(35, Long)
        Me.Lov_Bp.Location = New System.Drawing.Point(3, 3)
        Me.Lov_Bp.Name = "Lov_Bp"
        Me.Lov_Bp.Regional_FieldName = Nothing
        Me.Lov_Bp.Regional_Language = Nothing
        Me.Lov_Bp.Regional_Language_FontSize = 0
        Me.Lov_Bp.Return_By_Rows = False
        Me.Lov_Bp.Selected_Rows = ""
        Me.Lov_Bp.Show_Data_not_Found = False
        Me.Lov_Bp.Show_Search = True
        Me.Lov_Bp.Show_SortingColumn = True
        Me.Lov_Bp.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Bp.Sql_DataView = Nothing
        Me.Lov_Bp.Sql_Query = Nothing
        Me.Lov_Bp.TabIndex = 2
        Me.Lov_Bp.Touch_Screen = False
        Me.Lov_Bp.Visible = False
        Me.Lov_Bp.Width = CType(238, Long)
        '
        'Pan_Top
        '
        Me.Pan_Top.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Top.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Top.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Top.Controls.Add(Me.TxtSellingType)
        Me.Pan_Top.Controls.Add(Me.TxtItemName)
        Me.Pan_Top.Controls.Add(Me.TxtItemCode)
        Me.Pan_Top.Controls.Add(Me.LblSearch)
        Me.Pan_Top.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Top.Location = New System.Drawing.Point(3, 22)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(1297, 31)
        Me.Pan_Top.TabIndex = 80
        '
        'TxtSellingType
        '
        Me.TxtSellingType.Location = New System.Drawing.Point(598, 5)
        Me.TxtSellingType.Name = "TxtSellingType"
        Me.TxtSellingType.Size = New System.Drawing.Size(100, 20)
        Me.TxtSellingType.TabIndex = 85
        Me.TxtSellingType.Visible = False
        '
        'TxtItemName
        '
        Me.TxtItemName.After_Date = New Date(CType(0, Long))
        Me.TxtItemName.After_Days = -1
        Me.TxtItemName.Allow_Minus = False
        Me.TxtItemName.Allow_UpperCase = False
        Me.TxtItemName.AllowDouble_Quote = False
        Me.TxtItemName.AllowSingle_Quote = False
        Me.TxtItemName.Before_Date = New Date(CType(0, Long))
        Me.TxtItemName.Before_Days = -1
        Me.TxtItemName.Date_Validation_Error_Msg = ""
        Me.TxtItemName.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemName.DecimalPlace = 0
        Me.TxtItemName.DecimalRoundOff = 1
        Me.TxtItemName.DownKey_Move_NextControl = True
        Me.TxtItemName.EnterKey_Move_NextControl = True
        Me.TxtItemName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alphanumeric_Forced
        Me.TxtItemName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.HH
        Me.TxtItemName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.YYYY
        Me.TxtItemName.Help_Message_Text = ""
        Me.TxtItemName.Location = New System.Drawing.Point(75, 6)
        Me.TxtItemName.MaimumValue = 0R
        Me.TxtItemName.Name = "TxtItemName"
        Me.TxtItemName.Regional_Language = ""
        Me.TxtItemName.Restrict_Background_Color = False
        Me.TxtItemName.Size = New System.Drawing.Size(395, 21)
        Me.TxtItemName.TabIndex = 5
        Me.TxtItemName.TextBackColor = System.Drawing.Color.White
        Me.TxtItemName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemName.TextForeColor = System.Drawing.Color.Black
        Me.TxtItemName.UpKey_Move_NextControl = True
        Me.TxtItemName.WaterMark_Text = ""
        '
        'TxtItemCode
        '
        Me.TxtItemCode.Location = New System.Drawing.Point(416, 6)
        Me.TxtItemCode.Name = "TxtItemCode"
        Me.TxtItemCode.Size = New System.Drawing.Size(100, 20)
        Me.TxtItemCode.TabIndex = 84
        Me.TxtItemCode.Visible = False
        '
        'LblSearch
        '
        Me.LblSearch.BackColor = System.Drawing.Color.Transparent
        Me.LblSearch.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSearch.Location = New System.Drawing.Point(5, 6)
        Me.LblSearch.Name = "LblSearch"
        Me.LblSearch.Size = New System.Drawing.Size(68, 21)
        Me.LblSearch.TabIndex = 0
        Me.LblSearch.Text = "&1. Search"
        Me.LblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lblformhead
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker3
        CBlendItems2.iColor = New System.Drawing.Color() {Global.System.Drawing.SystemColors.ActiveCaption, Global.System.Drawing.Color.White, Global.System.Drawing.Color.LightSteelBlue, Global.System.Drawing.Color.White}
        CBlendItems2.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = CBlendItems2
        Me.Lblformhead.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lblformhead.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker4
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(1150, 20)
        Me.Lblformhead.TabIndex = 83
        Me.Lblformhead.Text = "CButton1"
        '
        'Pan_Price
        '
        Me.Pan_Price.Controls.Add(Me.Txt_Cost)
        Me.Pan_Price.Controls.Add(Me.Lbl_Cost)
        Me.Pan_Price.Controls.Add(Me.Txt_MRP)
        Me.Pan_Price.Controls.Add(Me.Lbl_Mrp)
        Me.Pan_Price.Controls.Add(Me.Txt_Selling)
        Me.Pan_Price.Controls.Add(Me.Lbl_Selling)
        Me.Pan_Price.Location = New System.Drawing.Point(3, 88)
        Me.Pan_Price.Name = "Pan_Price"
        Me.Pan_Price.Size = New System.Drawing.Size(519, 77)
        Me.Pan_Price.TabIndex = 1
        '
        'Txt_Cost
        '
        Me.Txt_Cost.After_Date = New Date(CType(0, Long))
        Me.Txt_Cost.After_Days = -1
        Me.Txt_Cost.Allow_Minus = False
        Me.Txt_Cost.Allow_UpperCase = False
        Me.Txt_Cost.AllowDouble_Quote = False
        Me.Txt_Cost.AllowSingle_Quote = False
        Me.Txt_Cost.Before_Date = New Date(CType(0, Long))
        Me.Txt_Cost.Before_Days = -1
        Me.Txt_Cost.Date_Validation_Error_Msg = ""
        Me.Txt_Cost.Date_Validation_Error_Msg_Title = ""
        Me.Txt_Cost.DecimalPlace = 2
        Me.Txt_Cost.DecimalRoundOff = 1
        Me.Txt_Cost.DownKey_Move_NextControl = True
        Me.Txt_Cost.EnterKey_Move_NextControl = True
        Me.Txt_Cost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Cost.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.ValidationFormat
        Me.Txt_Cost.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.HH
        Me.Txt_Cost.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.YYYY
        Me.Txt_Cost.Help_Message_Text = ""
        Me.Txt_Cost.Location = New System.Drawing.Point(75, 52)
        Me.Txt_Cost.MaimumValue = 0R
        Me.Txt_Cost.MaxLength = 13
        Me.Txt_Cost.Name = "Txt_Cost"
        Me.Txt_Cost.Regional_Language = ""
        Me.Txt_Cost.Restrict_Background_Color = False
        Me.Txt_Cost.Size = New System.Drawing.Size(168, 21)
        Me.Txt_Cost.TabIndex = 13
        Me.Txt_Cost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Txt_Cost.TextBackColor = System.Drawing.Color.White
        Me.Txt_Cost.TextFocusbackColor = System.Drawing.Color.White
        Me.Txt_Cost.TextFocusForeColor = System.Drawing.Color.Black
        Me.Txt_Cost.TextForeColor = System.Drawing.Color.Black
        Me.Txt_Cost.UpKey_Move_NextControl = True
        Me.Txt_Cost.WaterMark_Text = ""
        '
        'Lbl_Cost
        '
        Me.Lbl_Cost.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_Cost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Cost.Location = New System.Drawing.Point(5, 52)
        Me.Lbl_Cost.Name = "Lbl_Cost"
        Me.Lbl_Cost.Size = New System.Drawing.Size(68, 21)
        Me.Lbl_Cost.TabIndex = 16
        Me.Lbl_Cost.Text = "Cost"
        Me.Lbl_Cost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_MRP
        '
        Me.Txt_MRP.After_Date = New Date(CType(0, Long))
        Me.Txt_MRP.After_Days = -1
        Me.Txt_MRP.Allow_Minus = False
        Me.Txt_MRP.Allow_UpperCase = False
        Me.Txt_MRP.AllowDouble_Quote = False
        Me.Txt_MRP.AllowSingle_Quote = False
        Me.Txt_MRP.Before_Date = New Date(CType(0, Long))
        Me.Txt_MRP.Before_Days = -1
        Me.Txt_MRP.Date_Validation_Error_Msg = ""
        Me.Txt_MRP.Date_Validation_Error_Msg_Title = ""
        Me.Txt_MRP.DecimalPlace = 2
        Me.Txt_MRP.DecimalRoundOff = 1
        Me.Txt_MRP.DownKey_Move_NextControl = True
        Me.Txt_MRP.EnterKey_Move_NextControl = True
        Me.Txt_MRP.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_MRP.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.ValidationFormat
        Me.Txt_MRP.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.HH
        Me.Txt_MRP.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.YYYY
        Me.Txt_MRP.Help_Message_Text = ""
        Me.Txt_MRP.Location = New System.Drawing.Point(75, 28)
        Me.Txt_MRP.MaimumValue = 0R
        Me.Txt_MRP.MaxLength = 13
        Me.Txt_MRP.Name = "Txt_MRP"
        Me.Txt_MRP.Regional_Language = ""
        Me.Txt_MRP.Restrict_Background_Color = False
        Me.Txt_MRP.Size = New System.Drawing.Size(168, 21)
        Me.Txt_MRP.TabIndex = 2
        Me.Txt_MRP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Txt_MRP.TextBackColor = System.Drawing.Color.White
        Me.Txt_MRP.TextFocusbackColor = System.Drawing.Color.White
        Me.Txt_MRP.TextFocusForeColor = System.Drawing.Color.Black
        Me.Txt_MRP.TextForeColor = System.Drawing.Color.Black
        Me.Txt_MRP.UpKey_Move_NextControl = True
        Me.Txt_MRP.WaterMark_Text = ""
        '
        'Lbl_Mrp
        '
        Me.Lbl_Mrp.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_Mrp.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Mrp.Location = New System.Drawing.Point(5, 28)
        Me.Lbl_Mrp.Name = "Lbl_Mrp"
        Me.Lbl_Mrp.Size = New System.Drawing.Size(68, 21)
        Me.Lbl_Mrp.TabIndex = 15
        Me.Lbl_Mrp.Text = "M.R.P"
        Me.Lbl_Mrp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Selling
        '
        Me.Txt_Selling.After_Date = New Date(CType(0, Long))
        Me.Txt_Selling.After_Days = -1
        Me.Txt_Selling.Allow_Minus = False
        Me.Txt_Selling.Allow_UpperCase = False
        Me.Txt_Selling.AllowDouble_Quote = False
        Me.Txt_Selling.AllowSingle_Quote = False
        Me.Txt_Selling.Before_Date = New Date(CType(0, Long))
        Me.Txt_Selling.Before_Days = -1
        Me.Txt_Selling.Date_Validation_Error_Msg = ""
        Me.Txt_Selling.Date_Validation_Error_Msg_Title = ""
        Me.Txt_Selling.DecimalPlace = 2
        Me.Txt_Selling.DecimalRoundOff = 1
        Me.Txt_Selling.DownKey_Move_NextControl = True
        Me.Txt_Selling.EnterKey_Move_NextControl = True
        Me.Txt_Selling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Selling.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.ValidationFormat
        Me.Txt_Selling.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.HH
        Me.Txt_Selling.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.YYYY
        Me.Txt_Selling.Help_Message_Text = ""
        Me.Txt_Selling.Location = New System.Drawing.Point(75, 3)
        Me.Txt_Selling.MaimumValue = 0R
        Me.Txt_Selling.MaxLength = 13
        Me.Txt_Selling.Name = "Txt_Selling"
        Me.Txt_Selling.Regional_Language = ""
        Me.Txt_Selling.Restrict_Background_Color = False
        Me.Txt_Selling.Size = New System.Drawing.Size(168, 21)
        Me.Txt_Selling.TabIndex = 0
        Me.Txt_Selling.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Txt_Selling.TextBackColor = System.Drawing.Color.White
        Me.Txt_Selling.TextFocusbackColor = System.Drawing.Color.White
        Me.Txt_Selling.TextFocusForeColor = System.Drawing.Color.Black
        Me.Txt_Selling.TextForeColor = System.Drawing.Color.Black
        Me.Txt_Selling.UpKey_Move_NextControl = True
        Me.Txt_Selling.WaterMark_Text = ""
        '
        'Lbl_Selling
        '
        Me.Lbl_Selling.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_Selling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Selling.Location = New System.Drawing.Point(5, 3)
        Me.Lbl_Selling.Name = "Lbl_Selling"
        Me.Lbl_Selling.Size = New System.Drawing.Size(68, 21)
        Me.Lbl_Selling.TabIndex = 14
        Me.Lbl_Selling.Text = "Selling"
        Me.Lbl_Selling.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Dgv_ProdEancode
        '
        Me.Dgv_ProdEancode.Allow_AlternateColour = False
        Me.Dgv_ProdEancode.AllowUserToAddRows = False
        Me.Dgv_ProdEancode.AllowUserToDeleteRows = False
        Me.Dgv_ProdEancode.AllowUserToResizeRows = False
        Me.Dgv_ProdEancode.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_ProdEancode.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_ProdEancode.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn7})
        Me.Dgv_ProdEancode.Enable_Cell_Formating = True
        Me.Dgv_ProdEancode.EnableHeadersVisualStyles = False
        Me.Dgv_ProdEancode.First_Column = Nothing
        Me.Dgv_ProdEancode.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_ProdEancode.Location = New System.Drawing.Point(3, 114)
        Me.Dgv_ProdEancode.Name = "Dgv_ProdEancode"
        Me.Dgv_ProdEancode.Redraw = True
        Me.Dgv_ProdEancode.Restrict_New_Rows = False
        Me.Dgv_ProdEancode.RowHeadersVisible = False
        Me.Dgv_ProdEancode.Size = New System.Drawing.Size(240, 133)
        Me.Dgv_ProdEancode.Sno_Name = Nothing
        Me.Dgv_ProdEancode.StandardTab = True
        Me.Dgv_ProdEancode.TabIndex = 3
        Me.Dgv_ProdEancode.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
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
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'FrmItemEancode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1150, 710)
        Me.Controls.Add(Me.Pan_Price)
        Me.Controls.Add(Me.Pan_Bot)
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.Lblformhead)
        Me.KeyPreview = True
        Me.Name = "FrmItemEancode"
        Me.Text = "FrmItemEancode"
        Me.Pan_Bot.ResumeLayout(False)
        Me.Pan_Fill.ResumeLayout(False)
        Me.Pan_Eancode.ResumeLayout(False)
        Me.Pan_Eancode.PerformLayout()
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Pan_Lov.ResumeLayout(False)
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Top.PerformLayout()
        Me.Pan_Price.ResumeLayout(False)
        Me.Pan_Price.PerformLayout()
        CType(Me.Dgv_ProdEancode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
