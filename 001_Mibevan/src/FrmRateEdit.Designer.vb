<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRateEdit
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRateEdit))
        Dim cBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Lblformhead = New CButtonLib.CButton()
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
        Me.Panel_General = New System.Windows.Forms.Panel()
        Me.TxtItemType = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtWsPrice3 = New ZendeNo.Bp_TextBox()
        Me.LblWsPrice3 = New System.Windows.Forms.Label()
        Me.TxtWsPrice2 = New ZendeNo.Bp_TextBox()
        Me.LblWsPrice2 = New System.Windows.Forms.Label()
        Me.TxtWsPrice1 = New ZendeNo.Bp_TextBox()
        Me.LblWsPrice1 = New System.Windows.Forms.Label()
        Me.TxtStock = New ZendeNo.Bp_TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxtBatchCode = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtNewMrp = New ZendeNo.Bp_TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtNewSelling = New ZendeNo.Bp_TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtMrp = New ZendeNo.Bp_TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtSelling = New ZendeNo.Bp_TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtItemName = New ZendeNo.Bp_TextBox()
        Me.LblName = New System.Windows.Forms.Label()
        Me.TxtItemId = New ZendeNo.Bp_TextBox()
        Me.TxtItemCode = New System.Windows.Forms.TextBox()
        Me.LblUdId = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblTitle_General = New CButtonLib.CButton()
        Me.Pan_Lov = New System.Windows.Forms.Panel()
        Me.Lov_Batch = New ZendeNo.Bp_Lov()
        Me.Lov_Item = New ZendeNo.Bp_Lov()
        Me.TxtPkdDt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtExpDt = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtBatchNo = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Cmd_SinglePrice = New System.Windows.Forms.Button()
        Me.Dgv_Single = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtNetCost = New ZendeNo.Bp_TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GrpFuncKey.SuspendLayout()
        Me.Panel_General.SuspendLayout()
        Me.Pan_Lov.SuspendLayout()
        CType(Me.Dgv_Single, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lblformhead
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker1
        cBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems4.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1!}
        Me.Lblformhead.ColorFillBlend = cBlendItems4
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
        Me.Lblformhead.Size = New System.Drawing.Size(1029, 20)
        Me.Lblformhead.TabIndex = 63
        Me.Lblformhead.Text = "CButton1"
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(2, 383)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 64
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
        'Panel_General
        '
        Me.Panel_General.BackColor = System.Drawing.Color.Transparent
        Me.Panel_General.Controls.Add(Me.TxtNetCost)
        Me.Panel_General.Controls.Add(Me.Label12)
        Me.Panel_General.Controls.Add(Me.TxtItemType)
        Me.Panel_General.Controls.Add(Me.Label10)
        Me.Panel_General.Controls.Add(Me.TxtWsPrice3)
        Me.Panel_General.Controls.Add(Me.LblWsPrice3)
        Me.Panel_General.Controls.Add(Me.TxtWsPrice2)
        Me.Panel_General.Controls.Add(Me.LblWsPrice2)
        Me.Panel_General.Controls.Add(Me.TxtWsPrice1)
        Me.Panel_General.Controls.Add(Me.LblWsPrice1)
        Me.Panel_General.Controls.Add(Me.TxtStock)
        Me.Panel_General.Controls.Add(Me.Label11)
        Me.Panel_General.Controls.Add(Me.TxtBatchCode)
        Me.Panel_General.Controls.Add(Me.Label6)
        Me.Panel_General.Controls.Add(Me.TxtNewMrp)
        Me.Panel_General.Controls.Add(Me.Label5)
        Me.Panel_General.Controls.Add(Me.TxtNewSelling)
        Me.Panel_General.Controls.Add(Me.Label4)
        Me.Panel_General.Controls.Add(Me.TxtMrp)
        Me.Panel_General.Controls.Add(Me.Label3)
        Me.Panel_General.Controls.Add(Me.TxtSelling)
        Me.Panel_General.Controls.Add(Me.Label2)
        Me.Panel_General.Controls.Add(Me.TxtItemName)
        Me.Panel_General.Controls.Add(Me.LblName)
        Me.Panel_General.Controls.Add(Me.TxtItemId)
        Me.Panel_General.Controls.Add(Me.TxtItemCode)
        Me.Panel_General.Controls.Add(Me.LblUdId)
        Me.Panel_General.Controls.Add(Me.Label1)
        Me.Panel_General.Location = New System.Drawing.Point(269, 117)
        Me.Panel_General.Name = "Panel_General"
        Me.Panel_General.Size = New System.Drawing.Size(490, 207)
        Me.Panel_General.TabIndex = 65
        '
        'TxtItemType
        '
        Me.TxtItemType.Location = New System.Drawing.Point(228, 181)
        Me.TxtItemType.Name = "TxtItemType"
        Me.TxtItemType.Size = New System.Drawing.Size(50, 20)
        Me.TxtItemType.TabIndex = 69
        Me.TxtItemType.Visible = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(144, 185)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 68
        Me.Label10.Text = "Item Type"
        Me.Label10.Visible = False
        '
        'TxtWsPrice3
        '
        Me.TxtWsPrice3.After_Date = New Date(0)
        Me.TxtWsPrice3.After_Days = -1
        Me.TxtWsPrice3.Allow_Minus = False
        Me.TxtWsPrice3.Allow_UpperCase = True
        Me.TxtWsPrice3.AllowDouble_Quote = False
        Me.TxtWsPrice3.AllowSingle_Quote = False
        Me.TxtWsPrice3.Before_Date = New Date(0)
        Me.TxtWsPrice3.Before_Days = -1
        Me.TxtWsPrice3.Date_Validation_Error_Msg = ""
        Me.TxtWsPrice3.Date_Validation_Error_Msg_Title = ""
        Me.TxtWsPrice3.DecimalPlace = 2
        Me.TxtWsPrice3.DecimalRoundOff = 1
        Me.TxtWsPrice3.DownKey_Move_NextControl = True
        Me.TxtWsPrice3.EnterKey_Move_NextControl = True
        Me.TxtWsPrice3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtWsPrice3.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency_Format_2
        Me.TxtWsPrice3.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtWsPrice3.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtWsPrice3.Location = New System.Drawing.Point(365, 183)
        Me.TxtWsPrice3.MaimumValue = 0R
        Me.TxtWsPrice3.Name = "TxtWsPrice3"
        Me.TxtWsPrice3.Regional_Language = ""
        Me.TxtWsPrice3.Restrict_Background_Color = False
        Me.TxtWsPrice3.Size = New System.Drawing.Size(109, 21)
        Me.TxtWsPrice3.TabIndex = 59
        Me.TxtWsPrice3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtWsPrice3.UpKey_Move_NextControl = True
        Me.TxtWsPrice3.Visible = False
        '
        'LblWsPrice3
        '
        Me.LblWsPrice3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWsPrice3.Location = New System.Drawing.Point(284, 183)
        Me.LblWsPrice3.Name = "LblWsPrice3"
        Me.LblWsPrice3.Size = New System.Drawing.Size(75, 21)
        Me.LblWsPrice3.TabIndex = 67
        Me.LblWsPrice3.Text = "W.S Price 3"
        Me.LblWsPrice3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblWsPrice3.Visible = False
        '
        'TxtWsPrice2
        '
        Me.TxtWsPrice2.After_Date = New Date(0)
        Me.TxtWsPrice2.After_Days = -1
        Me.TxtWsPrice2.Allow_Minus = False
        Me.TxtWsPrice2.Allow_UpperCase = True
        Me.TxtWsPrice2.AllowDouble_Quote = False
        Me.TxtWsPrice2.AllowSingle_Quote = False
        Me.TxtWsPrice2.Before_Date = New Date(0)
        Me.TxtWsPrice2.Before_Days = -1
        Me.TxtWsPrice2.Date_Validation_Error_Msg = ""
        Me.TxtWsPrice2.Date_Validation_Error_Msg_Title = ""
        Me.TxtWsPrice2.DecimalPlace = 2
        Me.TxtWsPrice2.DecimalRoundOff = 1
        Me.TxtWsPrice2.DownKey_Move_NextControl = True
        Me.TxtWsPrice2.EnterKey_Move_NextControl = True
        Me.TxtWsPrice2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtWsPrice2.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency_Format_2
        Me.TxtWsPrice2.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtWsPrice2.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtWsPrice2.Location = New System.Drawing.Point(365, 156)
        Me.TxtWsPrice2.MaimumValue = 0R
        Me.TxtWsPrice2.Name = "TxtWsPrice2"
        Me.TxtWsPrice2.Regional_Language = ""
        Me.TxtWsPrice2.Restrict_Background_Color = False
        Me.TxtWsPrice2.Size = New System.Drawing.Size(109, 21)
        Me.TxtWsPrice2.TabIndex = 58
        Me.TxtWsPrice2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtWsPrice2.UpKey_Move_NextControl = True
        Me.TxtWsPrice2.Visible = False
        '
        'LblWsPrice2
        '
        Me.LblWsPrice2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWsPrice2.Location = New System.Drawing.Point(284, 156)
        Me.LblWsPrice2.Name = "LblWsPrice2"
        Me.LblWsPrice2.Size = New System.Drawing.Size(75, 21)
        Me.LblWsPrice2.TabIndex = 65
        Me.LblWsPrice2.Text = "W.S Price 2"
        Me.LblWsPrice2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblWsPrice2.Visible = False
        '
        'TxtWsPrice1
        '
        Me.TxtWsPrice1.After_Date = New Date(0)
        Me.TxtWsPrice1.After_Days = -1
        Me.TxtWsPrice1.Allow_Minus = False
        Me.TxtWsPrice1.Allow_UpperCase = True
        Me.TxtWsPrice1.AllowDouble_Quote = False
        Me.TxtWsPrice1.AllowSingle_Quote = False
        Me.TxtWsPrice1.Before_Date = New Date(0)
        Me.TxtWsPrice1.Before_Days = -1
        Me.TxtWsPrice1.Date_Validation_Error_Msg = ""
        Me.TxtWsPrice1.Date_Validation_Error_Msg_Title = ""
        Me.TxtWsPrice1.DecimalPlace = 2
        Me.TxtWsPrice1.DecimalRoundOff = 1
        Me.TxtWsPrice1.DownKey_Move_NextControl = True
        Me.TxtWsPrice1.EnterKey_Move_NextControl = True
        Me.TxtWsPrice1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtWsPrice1.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency_Format_2
        Me.TxtWsPrice1.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtWsPrice1.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtWsPrice1.Location = New System.Drawing.Point(365, 129)
        Me.TxtWsPrice1.MaimumValue = 0R
        Me.TxtWsPrice1.Name = "TxtWsPrice1"
        Me.TxtWsPrice1.Regional_Language = ""
        Me.TxtWsPrice1.Restrict_Background_Color = False
        Me.TxtWsPrice1.Size = New System.Drawing.Size(109, 21)
        Me.TxtWsPrice1.TabIndex = 57
        Me.TxtWsPrice1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtWsPrice1.UpKey_Move_NextControl = True
        Me.TxtWsPrice1.Visible = False
        '
        'LblWsPrice1
        '
        Me.LblWsPrice1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWsPrice1.Location = New System.Drawing.Point(284, 129)
        Me.LblWsPrice1.Name = "LblWsPrice1"
        Me.LblWsPrice1.Size = New System.Drawing.Size(75, 21)
        Me.LblWsPrice1.TabIndex = 63
        Me.LblWsPrice1.Text = "W.S Price 1"
        Me.LblWsPrice1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblWsPrice1.Visible = False
        '
        'TxtStock
        '
        Me.TxtStock.After_Date = New Date(0)
        Me.TxtStock.After_Days = -1
        Me.TxtStock.Allow_Minus = False
        Me.TxtStock.Allow_UpperCase = True
        Me.TxtStock.AllowDouble_Quote = False
        Me.TxtStock.AllowSingle_Quote = False
        Me.TxtStock.Before_Date = New Date(0)
        Me.TxtStock.Before_Days = -1
        Me.TxtStock.Date_Validation_Error_Msg = ""
        Me.TxtStock.Date_Validation_Error_Msg_Title = ""
        Me.TxtStock.DecimalPlace = 2
        Me.TxtStock.DecimalRoundOff = 1
        Me.TxtStock.DownKey_Move_NextControl = True
        Me.TxtStock.EnterKey_Move_NextControl = True
        Me.TxtStock.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtStock.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency_Format_2
        Me.TxtStock.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtStock.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtStock.Location = New System.Drawing.Point(94, 156)
        Me.TxtStock.MaimumValue = 0R
        Me.TxtStock.Name = "TxtStock"
        Me.TxtStock.Regional_Language = ""
        Me.TxtStock.Restrict_Background_Color = False
        Me.TxtStock.ShortcutsEnabled = False
        Me.TxtStock.Size = New System.Drawing.Size(140, 21)
        Me.TxtStock.TabIndex = 60
        Me.TxtStock.TabStop = False
        Me.TxtStock.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtStock.UpKey_Move_NextControl = True
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(5, 156)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(83, 21)
        Me.Label11.TabIndex = 61
        Me.Label11.Text = "Stock"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtBatchCode
        '
        Me.TxtBatchCode.Location = New System.Drawing.Point(313, 25)
        Me.TxtBatchCode.Name = "TxtBatchCode"
        Me.TxtBatchCode.Size = New System.Drawing.Size(50, 20)
        Me.TxtBatchCode.TabIndex = 59
        Me.TxtBatchCode.Visible = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(260, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 58
        Me.Label6.Text = "Batch Code"
        Me.Label6.Visible = False
        '
        'TxtNewMrp
        '
        Me.TxtNewMrp.After_Date = New Date(0)
        Me.TxtNewMrp.After_Days = -1
        Me.TxtNewMrp.Allow_Minus = False
        Me.TxtNewMrp.Allow_UpperCase = True
        Me.TxtNewMrp.AllowDouble_Quote = False
        Me.TxtNewMrp.AllowSingle_Quote = False
        Me.TxtNewMrp.Before_Date = New Date(0)
        Me.TxtNewMrp.Before_Days = -1
        Me.TxtNewMrp.Date_Validation_Error_Msg = ""
        Me.TxtNewMrp.Date_Validation_Error_Msg_Title = ""
        Me.TxtNewMrp.DecimalPlace = 2
        Me.TxtNewMrp.DecimalRoundOff = 1
        Me.TxtNewMrp.DownKey_Move_NextControl = True
        Me.TxtNewMrp.EnterKey_Move_NextControl = True
        Me.TxtNewMrp.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNewMrp.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency_Format_2
        Me.TxtNewMrp.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtNewMrp.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtNewMrp.Location = New System.Drawing.Point(365, 102)
        Me.TxtNewMrp.MaimumValue = 0R
        Me.TxtNewMrp.Name = "TxtNewMrp"
        Me.TxtNewMrp.Regional_Language = ""
        Me.TxtNewMrp.Restrict_Background_Color = False
        Me.TxtNewMrp.Size = New System.Drawing.Size(109, 21)
        Me.TxtNewMrp.TabIndex = 56
        Me.TxtNewMrp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtNewMrp.UpKey_Move_NextControl = True
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(284, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 21)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "New Mrp"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtNewSelling
        '
        Me.TxtNewSelling.After_Date = New Date(0)
        Me.TxtNewSelling.After_Days = -1
        Me.TxtNewSelling.Allow_Minus = False
        Me.TxtNewSelling.Allow_UpperCase = True
        Me.TxtNewSelling.AllowDouble_Quote = False
        Me.TxtNewSelling.AllowSingle_Quote = False
        Me.TxtNewSelling.Before_Date = New Date(0)
        Me.TxtNewSelling.Before_Days = -1
        Me.TxtNewSelling.Date_Validation_Error_Msg = ""
        Me.TxtNewSelling.Date_Validation_Error_Msg_Title = ""
        Me.TxtNewSelling.DecimalPlace = 2
        Me.TxtNewSelling.DecimalRoundOff = 1
        Me.TxtNewSelling.DownKey_Move_NextControl = True
        Me.TxtNewSelling.EnterKey_Move_NextControl = True
        Me.TxtNewSelling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNewSelling.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency_Format_2
        Me.TxtNewSelling.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtNewSelling.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtNewSelling.Location = New System.Drawing.Point(365, 75)
        Me.TxtNewSelling.MaimumValue = 0R
        Me.TxtNewSelling.Name = "TxtNewSelling"
        Me.TxtNewSelling.Regional_Language = ""
        Me.TxtNewSelling.Restrict_Background_Color = False
        Me.TxtNewSelling.Size = New System.Drawing.Size(109, 21)
        Me.TxtNewSelling.TabIndex = 54
        Me.TxtNewSelling.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtNewSelling.UpKey_Move_NextControl = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(284, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 21)
        Me.Label4.TabIndex = 55
        Me.Label4.Text = "New Selling"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMrp
        '
        Me.TxtMrp.After_Date = New Date(0)
        Me.TxtMrp.After_Days = -1
        Me.TxtMrp.Allow_Minus = False
        Me.TxtMrp.Allow_UpperCase = True
        Me.TxtMrp.AllowDouble_Quote = False
        Me.TxtMrp.AllowSingle_Quote = False
        Me.TxtMrp.Before_Date = New Date(0)
        Me.TxtMrp.Before_Days = -1
        Me.TxtMrp.Date_Validation_Error_Msg = ""
        Me.TxtMrp.Date_Validation_Error_Msg_Title = ""
        Me.TxtMrp.DecimalPlace = 2
        Me.TxtMrp.DecimalRoundOff = 1
        Me.TxtMrp.DownKey_Move_NextControl = True
        Me.TxtMrp.EnterKey_Move_NextControl = True
        Me.TxtMrp.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMrp.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency_Format_2
        Me.TxtMrp.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtMrp.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtMrp.Location = New System.Drawing.Point(94, 102)
        Me.TxtMrp.MaimumValue = 0R
        Me.TxtMrp.Name = "TxtMrp"
        Me.TxtMrp.Regional_Language = ""
        Me.TxtMrp.Restrict_Background_Color = False
        Me.TxtMrp.ShortcutsEnabled = False
        Me.TxtMrp.Size = New System.Drawing.Size(140, 21)
        Me.TxtMrp.TabIndex = 52
        Me.TxtMrp.TabStop = False
        Me.TxtMrp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMrp.UpKey_Move_NextControl = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 21)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "Mrp"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtSelling
        '
        Me.TxtSelling.After_Date = New Date(0)
        Me.TxtSelling.After_Days = -1
        Me.TxtSelling.Allow_Minus = False
        Me.TxtSelling.Allow_UpperCase = True
        Me.TxtSelling.AllowDouble_Quote = False
        Me.TxtSelling.AllowSingle_Quote = False
        Me.TxtSelling.Before_Date = New Date(0)
        Me.TxtSelling.Before_Days = -1
        Me.TxtSelling.Date_Validation_Error_Msg = ""
        Me.TxtSelling.Date_Validation_Error_Msg_Title = ""
        Me.TxtSelling.DecimalPlace = 2
        Me.TxtSelling.DecimalRoundOff = 1
        Me.TxtSelling.DownKey_Move_NextControl = True
        Me.TxtSelling.EnterKey_Move_NextControl = True
        Me.TxtSelling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSelling.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency_Format_2
        Me.TxtSelling.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtSelling.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtSelling.Location = New System.Drawing.Point(94, 75)
        Me.TxtSelling.MaimumValue = 0R
        Me.TxtSelling.Name = "TxtSelling"
        Me.TxtSelling.Regional_Language = ""
        Me.TxtSelling.Restrict_Background_Color = False
        Me.TxtSelling.ShortcutsEnabled = False
        Me.TxtSelling.Size = New System.Drawing.Size(140, 21)
        Me.TxtSelling.TabIndex = 50
        Me.TxtSelling.TabStop = False
        Me.TxtSelling.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtSelling.UpKey_Move_NextControl = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 21)
        Me.Label2.TabIndex = 51
        Me.Label2.Text = "Selling"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemName
        '
        Me.TxtItemName.After_Date = New Date(0)
        Me.TxtItemName.After_Days = -1
        Me.TxtItemName.Allow_Minus = False
        Me.TxtItemName.Allow_UpperCase = True
        Me.TxtItemName.AllowDouble_Quote = False
        Me.TxtItemName.AllowSingle_Quote = False
        Me.TxtItemName.Before_Date = New Date(0)
        Me.TxtItemName.Before_Days = -1
        Me.TxtItemName.Date_Validation_Error_Msg = ""
        Me.TxtItemName.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemName.DecimalPlace = 0
        Me.TxtItemName.DecimalRoundOff = 1
        Me.TxtItemName.DownKey_Move_NextControl = True
        Me.TxtItemName.EnterKey_Move_NextControl = True
        Me.TxtItemName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.String_Format
        Me.TxtItemName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtItemName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtItemName.Location = New System.Drawing.Point(94, 48)
        Me.TxtItemName.MaimumValue = 0R
        Me.TxtItemName.Name = "TxtItemName"
        Me.TxtItemName.Regional_Language = ""
        Me.TxtItemName.Restrict_Background_Color = False
        Me.TxtItemName.Size = New System.Drawing.Size(380, 21)
        Me.TxtItemName.TabIndex = 1
        Me.TxtItemName.TabStop = False
        Me.TxtItemName.UpKey_Move_NextControl = True
        '
        'LblName
        '
        Me.LblName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.Location = New System.Drawing.Point(5, 48)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(83, 21)
        Me.LblName.TabIndex = 49
        Me.LblName.Text = "Name"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemId
        '
        Me.TxtItemId.After_Date = New Date(0)
        Me.TxtItemId.After_Days = -1
        Me.TxtItemId.Allow_Minus = False
        Me.TxtItemId.Allow_UpperCase = True
        Me.TxtItemId.AllowDouble_Quote = False
        Me.TxtItemId.AllowSingle_Quote = False
        Me.TxtItemId.Before_Date = New Date(0)
        Me.TxtItemId.Before_Days = -1
        Me.TxtItemId.Date_Validation_Error_Msg = ""
        Me.TxtItemId.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemId.DecimalPlace = 0
        Me.TxtItemId.DecimalRoundOff = 1
        Me.TxtItemId.DownKey_Move_NextControl = True
        Me.TxtItemId.EnterKey_Move_NextControl = True
        Me.TxtItemId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemId.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.String_Format
        Me.TxtItemId.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtItemId.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtItemId.Location = New System.Drawing.Point(94, 22)
        Me.TxtItemId.MaimumValue = 0R
        Me.TxtItemId.Name = "TxtItemId"
        Me.TxtItemId.Regional_Language = ""
        Me.TxtItemId.Restrict_Background_Color = False
        Me.TxtItemId.Size = New System.Drawing.Size(140, 21)
        Me.TxtItemId.TabIndex = 0
        Me.TxtItemId.UpKey_Move_NextControl = True
        '
        'TxtItemCode
        '
        Me.TxtItemCode.Location = New System.Drawing.Point(415, 22)
        Me.TxtItemCode.Name = "TxtItemCode"
        Me.TxtItemCode.Size = New System.Drawing.Size(50, 20)
        Me.TxtItemCode.TabIndex = 3
        Me.TxtItemCode.Visible = False
        '
        'LblUdId
        '
        Me.LblUdId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUdId.Location = New System.Drawing.Point(5, 22)
        Me.LblUdId.Name = "LblUdId"
        Me.LblUdId.Size = New System.Drawing.Size(83, 21)
        Me.LblUdId.TabIndex = 1
        Me.LblUdId.Text = "Id"
        Me.LblUdId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(362, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Code"
        Me.Label1.Visible = False
        '
        'LblTitle_General
        '
        DesignerRectTracker3.IsActive = True
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.CenterPtTracker = DesignerRectTracker3
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1!}
        Me.LblTitle_General.ColorFillBlend = cBlendItems1
        Me.LblTitle_General.Corners.All = CType(-1, Short)
        Me.LblTitle_General.Corners.LowerLeft = CType(0US, Short)
        Me.LblTitle_General.Corners.LowerRight = CType(0US, Short)
        Me.LblTitle_General.Corners.UpperLeft = CType(6US, Short)
        Me.LblTitle_General.Corners.UpperRight = CType(6US, Short)
        Me.LblTitle_General.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.FocusPtTracker = DesignerRectTracker4
        Me.LblTitle_General.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle_General.ImageIndex = 0
        Me.LblTitle_General.LabelType = True
        Me.LblTitle_General.Location = New System.Drawing.Point(269, 98)
        Me.LblTitle_General.Name = "LblTitle_General"
        Me.LblTitle_General.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_General.TabIndex = 66
        Me.LblTitle_General.Text = ""
        '
        'Pan_Lov
        '
        Me.Pan_Lov.Controls.Add(Me.Lov_Batch)
        Me.Pan_Lov.Controls.Add(Me.Lov_Item)
        Me.Pan_Lov.Location = New System.Drawing.Point(12, 29)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(251, 130)
        Me.Pan_Lov.TabIndex = 67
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
        Me.Lov_Batch.Selected_Rows = ""
        Me.Lov_Batch.Show_Data_not_Found = False
        Me.Lov_Batch.Show_SortingColumn = True
        Me.Lov_Batch.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Batch.Sql_DataView = Nothing
        Me.Lov_Batch.Sql_Query = Nothing
        Me.Lov_Batch.TabIndex = 3
        Me.Lov_Batch.Visible = False
        Me.Lov_Batch.Width = CType(238, Long)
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
        Me.Lov_Item.Selected_Rows = ""
        Me.Lov_Item.Show_Data_not_Found = False
        Me.Lov_Item.Show_SortingColumn = True
        Me.Lov_Item.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Item.Sql_DataView = Nothing
        Me.Lov_Item.Sql_Query = Nothing
        Me.Lov_Item.TabIndex = 2
        Me.Lov_Item.Visible = False
        Me.Lov_Item.Width = CType(238, Long)
        '
        'TxtPkdDt
        '
        Me.TxtPkdDt.Location = New System.Drawing.Point(394, 32)
        Me.TxtPkdDt.Name = "TxtPkdDt"
        Me.TxtPkdDt.Size = New System.Drawing.Size(50, 20)
        Me.TxtPkdDt.TabIndex = 69
        Me.TxtPkdDt.Visible = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(341, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 13)
        Me.Label7.TabIndex = 68
        Me.Label7.Text = "PkdDt"
        Me.Label7.Visible = False
        '
        'TxtExpDt
        '
        Me.TxtExpDt.Location = New System.Drawing.Point(394, 54)
        Me.TxtExpDt.Name = "TxtExpDt"
        Me.TxtExpDt.Size = New System.Drawing.Size(50, 20)
        Me.TxtExpDt.TabIndex = 71
        Me.TxtExpDt.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(341, 54)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "ExpDt"
        Me.Label8.Visible = False
        '
        'TxtBatchNo
        '
        Me.TxtBatchNo.Location = New System.Drawing.Point(394, 73)
        Me.TxtBatchNo.Name = "TxtBatchNo"
        Me.TxtBatchNo.Size = New System.Drawing.Size(50, 20)
        Me.TxtBatchNo.TabIndex = 73
        Me.TxtBatchNo.Visible = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(341, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 13)
        Me.Label9.TabIndex = 72
        Me.Label9.Text = "Batch"
        Me.Label9.Visible = False
        '
        'Cmd_SinglePrice
        '
        Me.Cmd_SinglePrice.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Cmd_SinglePrice.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_SinglePrice.Location = New System.Drawing.Point(269, 330)
        Me.Cmd_SinglePrice.Name = "Cmd_SinglePrice"
        Me.Cmd_SinglePrice.Size = New System.Drawing.Size(490, 30)
        Me.Cmd_SinglePrice.TabIndex = 74
        Me.Cmd_SinglePrice.TabStop = False
        Me.Cmd_SinglePrice.Tag = "Show"
        Me.Cmd_SinglePrice.Text = "&1. Show single price products"
        Me.Cmd_SinglePrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_SinglePrice.UseVisualStyleBackColor = False
        '
        'Dgv_Single
        '
        Me.Dgv_Single.Allow_AlternateColour = False
        Me.Dgv_Single.AllowUserToAddRows = False
        Me.Dgv_Single.AllowUserToDeleteRows = False
        Me.Dgv_Single.AllowUserToResizeRows = False
        Me.Dgv_Single.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_Single.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Single.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn1})
        Me.Dgv_Single.EnableHeadersVisualStyles = False
        Me.Dgv_Single.First_Column = Nothing
        Me.Dgv_Single.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_Single.Location = New System.Drawing.Point(12, 165)
        Me.Dgv_Single.Name = "Dgv_Single"
        Me.Dgv_Single.Redraw = True
        Me.Dgv_Single.Restrict_New_Rows = False
        Me.Dgv_Single.RowHeadersVisible = False
        Me.Dgv_Single.Size = New System.Drawing.Size(251, 90)
        Me.Dgv_Single.Sno_Name = Nothing
        Me.Dgv_Single.StandardTab = True
        Me.Dgv_Single.TabIndex = 75
        Me.Dgv_Single.Track_Current_Row = False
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
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'TxtNetCost
        '
        Me.TxtNetCost.After_Date = New Date(0)
        Me.TxtNetCost.After_Days = -1
        Me.TxtNetCost.Allow_Minus = False
        Me.TxtNetCost.Allow_UpperCase = True
        Me.TxtNetCost.AllowDouble_Quote = False
        Me.TxtNetCost.AllowSingle_Quote = False
        Me.TxtNetCost.Before_Date = New Date(0)
        Me.TxtNetCost.Before_Days = -1
        Me.TxtNetCost.Date_Validation_Error_Msg = ""
        Me.TxtNetCost.Date_Validation_Error_Msg_Title = ""
        Me.TxtNetCost.DecimalPlace = 2
        Me.TxtNetCost.DecimalRoundOff = 1
        Me.TxtNetCost.DownKey_Move_NextControl = True
        Me.TxtNetCost.EnterKey_Move_NextControl = True
        Me.TxtNetCost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNetCost.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency_Format_2
        Me.TxtNetCost.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentFour_Fornat
        Me.TxtNetCost.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2_Digit_Format
        Me.TxtNetCost.Location = New System.Drawing.Point(94, 129)
        Me.TxtNetCost.MaimumValue = 0R
        Me.TxtNetCost.Name = "TxtNetCost"
        Me.TxtNetCost.Regional_Language = ""
        Me.TxtNetCost.Restrict_Background_Color = False
        Me.TxtNetCost.ShortcutsEnabled = False
        Me.TxtNetCost.Size = New System.Drawing.Size(140, 21)
        Me.TxtNetCost.TabIndex = 70
        Me.TxtNetCost.TabStop = False
        Me.TxtNetCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtNetCost.UpKey_Move_NextControl = True
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(5, 129)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 21)
        Me.Label12.TabIndex = 71
        Me.Label12.Text = "Net Cost"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmRateEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1029, 422)
        Me.ControlBox = False
        Me.Controls.Add(Me.Dgv_Single)
        Me.Controls.Add(Me.Cmd_SinglePrice)
        Me.Controls.Add(Me.TxtBatchNo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtExpDt)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TxtPkdDt)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.Panel_General)
        Me.Controls.Add(Me.LblTitle_General)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.KeyPreview = True
        Me.Name = "FrmRateEdit"
        Me.Text = "FrmRateEdit"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Panel_General.ResumeLayout(False)
        Me.Panel_General.PerformLayout()
        Me.Pan_Lov.ResumeLayout(False)
        CType(Me.Dgv_Single, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Lblformhead As CButtonLib.CButton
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
    Friend WithEvents Panel_General As System.Windows.Forms.Panel
    Friend WithEvents TxtItemType As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtWsPrice3 As ZendeNo.Bp_TextBox
    Friend WithEvents LblWsPrice3 As System.Windows.Forms.Label
    Friend WithEvents TxtWsPrice2 As ZendeNo.Bp_TextBox
    Friend WithEvents LblWsPrice2 As System.Windows.Forms.Label
    Friend WithEvents TxtWsPrice1 As ZendeNo.Bp_TextBox
    Friend WithEvents LblWsPrice1 As System.Windows.Forms.Label
    Friend WithEvents TxtStock As ZendeNo.Bp_TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TxtBatchCode As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtNewMrp As ZendeNo.Bp_TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtNewSelling As ZendeNo.Bp_TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtMrp As ZendeNo.Bp_TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtSelling As ZendeNo.Bp_TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtItemName As ZendeNo.Bp_TextBox
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents TxtItemId As ZendeNo.Bp_TextBox
    Friend WithEvents TxtItemCode As System.Windows.Forms.TextBox
    Friend WithEvents LblUdId As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblTitle_General As CButtonLib.CButton
    Friend WithEvents Pan_Lov As System.Windows.Forms.Panel
    Friend WithEvents Lov_Batch As ZendeNo.Bp_Lov
    Friend WithEvents Lov_Item As ZendeNo.Bp_Lov
    Friend WithEvents TxtPkdDt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtExpDt As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtBatchNo As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Cmd_SinglePrice As System.Windows.Forms.Button
    Friend WithEvents Dgv_Single As Bp_Dgv
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TxtNetCost As ZendeNo.Bp_TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property FromMaster As Boolean
#End Region
End Class
