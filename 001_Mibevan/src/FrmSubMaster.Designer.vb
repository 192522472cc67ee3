<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSubMaster
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSubMaster))
        Dim CBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.LblMajStatus = New System.Windows.Forms.Label()
        Me.FuncKey_11 = New System.Windows.Forms.Button()
        Me.FuncKey_4 = New System.Windows.Forms.Button()
        Me.ChkMajStatus = New System.Windows.Forms.CheckBox()
        Me.FuncKey_3 = New System.Windows.Forms.Button()
        Me.FuncKey_5 = New System.Windows.Forms.Button()
        Me.FuncKey_6 = New System.Windows.Forms.Button()
        Me.FuncKey_9 = New System.Windows.Forms.Button()
        Me.FuncKey_7 = New System.Windows.Forms.Button()
        Me.LblMajName = New System.Windows.Forms.Label()
        Me.LblMajId = New System.Windows.Forms.Label()
        Me.GrpFuncKey = New System.Windows.Forms.Panel()
        Me.FuncKey_Type = New System.Windows.Forms.Button()
        Me.FuncKey_8 = New System.Windows.Forms.Button()
        Me.FuncKey_10 = New System.Windows.Forms.Button()
        Me.FuncKey_12 = New System.Windows.Forms.Button()
        Me.FuncKey_1 = New System.Windows.Forms.Button()
        Me.FuncKey_2 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtMajPrintName = New ZendeNo.Bp_TextBox()
        Me.LblMajPrintName = New System.Windows.Forms.Label()
        Me.CmbMajPriceLevel = New System.Windows.Forms.ComboBox()
        Me.LblMajPriceLevel = New System.Windows.Forms.Label()
        Me.TxtMajDiscount = New ZendeNo.Bp_TextBox()
        Me.LblMajDiscount = New System.Windows.Forms.Label()
        Me.TxtMajMobile = New ZendeNo.Bp_TextBox()
        Me.LblMajMobile = New System.Windows.Forms.Label()
        Me.TxtMajOrder = New ZendeNo.Bp_TextBox()
        Me.LblMajOrder = New System.Windows.Forms.Label()
        Me.CatMajor_Lov = New ZendeNo.Bp_Lov()
        Me.TxtMajCode = New ZendeNo.Bp_TextBox()
        Me.TxtMajName = New ZendeNo.Bp_TextBox()
        Me.TxtMajId = New ZendeNo.Bp_TextBox()
        Me.LblMajCode = New System.Windows.Forms.Label()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.LblTitle_General = New CButtonLib.CButton()
        Me.GrpFuncKey.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblMajStatus
        '
        Me.LblMajStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMajStatus.Location = New System.Drawing.Point(184, 88)
        Me.LblMajStatus.Name = "LblMajStatus"
        Me.LblMajStatus.Size = New System.Drawing.Size(114, 18)
        Me.LblMajStatus.TabIndex = 20
        Me.LblMajStatus.Text = "Active"
        Me.LblMajStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'ChkMajStatus
        '
        Me.ChkMajStatus.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkMajStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkMajStatus.Location = New System.Drawing.Point(304, 88)
        Me.ChkMajStatus.Name = "ChkMajStatus"
        Me.ChkMajStatus.Size = New System.Drawing.Size(20, 20)
        Me.ChkMajStatus.TabIndex = 6
        Me.ChkMajStatus.UseVisualStyleBackColor = True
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
        'LblMajName
        '
        Me.LblMajName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMajName.Location = New System.Drawing.Point(184, 54)
        Me.LblMajName.Name = "LblMajName"
        Me.LblMajName.Size = New System.Drawing.Size(114, 18)
        Me.LblMajName.TabIndex = 19
        Me.LblMajName.Text = "* Major Cat Name"
        Me.LblMajName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblMajId
        '
        Me.LblMajId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMajId.Location = New System.Drawing.Point(184, 22)
        Me.LblMajId.Name = "LblMajId"
        Me.LblMajId.Size = New System.Drawing.Size(114, 18)
        Me.LblMajId.TabIndex = 16
        Me.LblMajId.Text = "Major Cat Id"
        Me.LblMajId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(12, 607)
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
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.TxtMajPrintName)
        Me.Panel1.Controls.Add(Me.LblMajPrintName)
        Me.Panel1.Controls.Add(Me.CmbMajPriceLevel)
        Me.Panel1.Controls.Add(Me.LblMajPriceLevel)
        Me.Panel1.Controls.Add(Me.TxtMajDiscount)
        Me.Panel1.Controls.Add(Me.LblMajDiscount)
        Me.Panel1.Controls.Add(Me.TxtMajMobile)
        Me.Panel1.Controls.Add(Me.LblMajMobile)
        Me.Panel1.Controls.Add(Me.TxtMajOrder)
        Me.Panel1.Controls.Add(Me.LblMajOrder)
        Me.Panel1.Controls.Add(Me.CatMajor_Lov)
        Me.Panel1.Controls.Add(Me.TxtMajCode)
        Me.Panel1.Controls.Add(Me.TxtMajName)
        Me.Panel1.Controls.Add(Me.TxtMajId)
        Me.Panel1.Controls.Add(Me.ChkMajStatus)
        Me.Panel1.Controls.Add(Me.LblMajStatus)
        Me.Panel1.Controls.Add(Me.LblMajName)
        Me.Panel1.Controls.Add(Me.LblMajId)
        Me.Panel1.Controls.Add(Me.LblMajCode)
        Me.Panel1.Location = New System.Drawing.Point(269, 79)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(738, 525)
        Me.Panel1.TabIndex = 34
        '
        'TxtMajPrintName
        '
        Me.TxtMajPrintName.After_Date = New Date(0)
        Me.TxtMajPrintName.After_Days = -1
        Me.TxtMajPrintName.Allow_Minus = False
        Me.TxtMajPrintName.Allow_UpperCase = True
        Me.TxtMajPrintName.AllowDouble_Quote = False
        Me.TxtMajPrintName.AllowSingle_Quote = False
        Me.TxtMajPrintName.Before_Date = New Date(0)
        Me.TxtMajPrintName.Before_Days = -1
        Me.TxtMajPrintName.Date_Validation_Error_Msg = ""
        Me.TxtMajPrintName.Date_Validation_Error_Msg_Title = ""
        Me.TxtMajPrintName.DecimalPlace = 0
        Me.TxtMajPrintName.DecimalRoundOff = 1
        Me.TxtMajPrintName.DownKey_Move_NextControl = True
        Me.TxtMajPrintName.EnterKey_Move_NextControl = True
        Me.TxtMajPrintName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMajPrintName.ForeColor = System.Drawing.Color.Gray
        Me.TxtMajPrintName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Characters_Only
        Me.TxtMajPrintName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour12
        Me.TxtMajPrintName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtMajPrintName.Help_Message_Text = ""
        Me.TxtMajPrintName.Location = New System.Drawing.Point(638, 16)
        Me.TxtMajPrintName.MaimumValue = 0.0R
        Me.TxtMajPrintName.MaxLength = 10
        Me.TxtMajPrintName.Name = "TxtMajPrintName"
        Me.TxtMajPrintName.Regional_Language = ""
        Me.TxtMajPrintName.Restrict_Background_Color = False
        Me.TxtMajPrintName.ShortcutsEnabled = False
        Me.TxtMajPrintName.Size = New System.Drawing.Size(97, 21)
        Me.TxtMajPrintName.TabIndex = 49
        Me.TxtMajPrintName.TextBackColor = System.Drawing.Color.White
        Me.TxtMajPrintName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtMajPrintName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtMajPrintName.TextForeColor = System.Drawing.Color.Black
        Me.TxtMajPrintName.UpKey_Move_NextControl = True
        Me.TxtMajPrintName.Visible = False
        Me.TxtMajPrintName.WaterMark_Text = ""
        '
        'LblMajPrintName
        '
        Me.LblMajPrintName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMajPrintName.Location = New System.Drawing.Point(542, 16)
        Me.LblMajPrintName.Name = "LblMajPrintName"
        Me.LblMajPrintName.Size = New System.Drawing.Size(90, 18)
        Me.LblMajPrintName.TabIndex = 50
        Me.LblMajPrintName.Text = "Printer Name"
        Me.LblMajPrintName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblMajPrintName.Visible = False
        '
        'CmbMajPriceLevel
        '
        Me.CmbMajPriceLevel.FormattingEnabled = True
        Me.CmbMajPriceLevel.Location = New System.Drawing.Point(642, 96)
        Me.CmbMajPriceLevel.Name = "CmbMajPriceLevel"
        Me.CmbMajPriceLevel.Size = New System.Drawing.Size(86, 21)
        Me.CmbMajPriceLevel.TabIndex = 2
        Me.CmbMajPriceLevel.Visible = False
        '
        'LblMajPriceLevel
        '
        Me.LblMajPriceLevel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMajPriceLevel.Location = New System.Drawing.Point(542, 97)
        Me.LblMajPriceLevel.Name = "LblMajPriceLevel"
        Me.LblMajPriceLevel.Size = New System.Drawing.Size(90, 18)
        Me.LblMajPriceLevel.TabIndex = 48
        Me.LblMajPriceLevel.Text = "Price Level"
        Me.LblMajPriceLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblMajPriceLevel.Visible = False
        '
        'TxtMajDiscount
        '
        Me.TxtMajDiscount.After_Date = New Date(0)
        Me.TxtMajDiscount.After_Days = -1
        Me.TxtMajDiscount.Allow_Minus = False
        Me.TxtMajDiscount.Allow_UpperCase = True
        Me.TxtMajDiscount.AllowDouble_Quote = False
        Me.TxtMajDiscount.AllowSingle_Quote = False
        Me.TxtMajDiscount.Before_Date = New Date(0)
        Me.TxtMajDiscount.Before_Days = -1
        Me.TxtMajDiscount.Date_Validation_Error_Msg = ""
        Me.TxtMajDiscount.Date_Validation_Error_Msg_Title = ""
        Me.TxtMajDiscount.DecimalPlace = 2
        Me.TxtMajDiscount.DecimalRoundOff = 1
        Me.TxtMajDiscount.DownKey_Move_NextControl = True
        Me.TxtMajDiscount.EnterKey_Move_NextControl = True
        Me.TxtMajDiscount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMajDiscount.ForeColor = System.Drawing.Color.Gray
        Me.TxtMajDiscount.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Decimal_Only
        Me.TxtMajDiscount.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour12
        Me.TxtMajDiscount.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtMajDiscount.Help_Message_Text = ""
        Me.TxtMajDiscount.Location = New System.Drawing.Point(638, 43)
        Me.TxtMajDiscount.MaimumValue = 100.0R
        Me.TxtMajDiscount.MaxLength = 10
        Me.TxtMajDiscount.Name = "TxtMajDiscount"
        Me.TxtMajDiscount.Regional_Language = ""
        Me.TxtMajDiscount.Restrict_Background_Color = False
        Me.TxtMajDiscount.ShortcutsEnabled = False
        Me.TxtMajDiscount.Size = New System.Drawing.Size(97, 21)
        Me.TxtMajDiscount.TabIndex = 4
        Me.TxtMajDiscount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMajDiscount.TextBackColor = System.Drawing.Color.White
        Me.TxtMajDiscount.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtMajDiscount.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtMajDiscount.TextForeColor = System.Drawing.Color.Black
        Me.TxtMajDiscount.UpKey_Move_NextControl = True
        Me.TxtMajDiscount.Visible = False
        Me.TxtMajDiscount.WaterMark_Text = ""
        '
        'LblMajDiscount
        '
        Me.LblMajDiscount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMajDiscount.Location = New System.Drawing.Point(542, 43)
        Me.LblMajDiscount.Name = "LblMajDiscount"
        Me.LblMajDiscount.Size = New System.Drawing.Size(90, 18)
        Me.LblMajDiscount.TabIndex = 46
        Me.LblMajDiscount.Text = "Discount %"
        Me.LblMajDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblMajDiscount.Visible = False
        '
        'TxtMajMobile
        '
        Me.TxtMajMobile.After_Date = New Date(0)
        Me.TxtMajMobile.After_Days = -1
        Me.TxtMajMobile.Allow_Minus = False
        Me.TxtMajMobile.Allow_UpperCase = True
        Me.TxtMajMobile.AllowDouble_Quote = False
        Me.TxtMajMobile.AllowSingle_Quote = False
        Me.TxtMajMobile.Before_Date = New Date(0)
        Me.TxtMajMobile.Before_Days = -1
        Me.TxtMajMobile.Date_Validation_Error_Msg = ""
        Me.TxtMajMobile.Date_Validation_Error_Msg_Title = ""
        Me.TxtMajMobile.DecimalPlace = 0
        Me.TxtMajMobile.DecimalRoundOff = 1
        Me.TxtMajMobile.DownKey_Move_NextControl = True
        Me.TxtMajMobile.EnterKey_Move_NextControl = True
        Me.TxtMajMobile.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMajMobile.ForeColor = System.Drawing.Color.Gray
        Me.TxtMajMobile.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Only
        Me.TxtMajMobile.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour12
        Me.TxtMajMobile.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtMajMobile.Help_Message_Text = ""
        Me.TxtMajMobile.Location = New System.Drawing.Point(638, 70)
        Me.TxtMajMobile.MaimumValue = 0.0R
        Me.TxtMajMobile.MaxLength = 10
        Me.TxtMajMobile.Name = "TxtMajMobile"
        Me.TxtMajMobile.Regional_Language = ""
        Me.TxtMajMobile.Restrict_Background_Color = False
        Me.TxtMajMobile.ShortcutsEnabled = False
        Me.TxtMajMobile.Size = New System.Drawing.Size(97, 21)
        Me.TxtMajMobile.TabIndex = 3
        Me.TxtMajMobile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMajMobile.TextBackColor = System.Drawing.Color.White
        Me.TxtMajMobile.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtMajMobile.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtMajMobile.TextForeColor = System.Drawing.Color.Black
        Me.TxtMajMobile.UpKey_Move_NextControl = True
        Me.TxtMajMobile.Visible = False
        Me.TxtMajMobile.WaterMark_Text = ""
        '
        'LblMajMobile
        '
        Me.LblMajMobile.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMajMobile.Location = New System.Drawing.Point(542, 70)
        Me.LblMajMobile.Name = "LblMajMobile"
        Me.LblMajMobile.Size = New System.Drawing.Size(90, 18)
        Me.LblMajMobile.TabIndex = 44
        Me.LblMajMobile.Text = "Mobile"
        Me.LblMajMobile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblMajMobile.Visible = False
        '
        'TxtMajOrder
        '
        Me.TxtMajOrder.After_Date = New Date(0)
        Me.TxtMajOrder.After_Days = -1
        Me.TxtMajOrder.Allow_Minus = False
        Me.TxtMajOrder.Allow_UpperCase = True
        Me.TxtMajOrder.AllowDouble_Quote = False
        Me.TxtMajOrder.AllowSingle_Quote = False
        Me.TxtMajOrder.Before_Date = New Date(0)
        Me.TxtMajOrder.Before_Days = -1
        Me.TxtMajOrder.Date_Validation_Error_Msg = ""
        Me.TxtMajOrder.Date_Validation_Error_Msg_Title = ""
        Me.TxtMajOrder.DecimalPlace = 0
        Me.TxtMajOrder.DecimalRoundOff = 1
        Me.TxtMajOrder.DownKey_Move_NextControl = True
        Me.TxtMajOrder.EnterKey_Move_NextControl = True
        Me.TxtMajOrder.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMajOrder.ForeColor = System.Drawing.Color.Gray
        Me.TxtMajOrder.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Only
        Me.TxtMajOrder.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour12
        Me.TxtMajOrder.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtMajOrder.Help_Message_Text = ""
        Me.TxtMajOrder.Location = New System.Drawing.Point(471, 88)
        Me.TxtMajOrder.MaimumValue = 0.0R
        Me.TxtMajOrder.MaxLength = 10
        Me.TxtMajOrder.Name = "TxtMajOrder"
        Me.TxtMajOrder.Regional_Language = ""
        Me.TxtMajOrder.Restrict_Background_Color = False
        Me.TxtMajOrder.ShortcutsEnabled = False
        Me.TxtMajOrder.Size = New System.Drawing.Size(97, 21)
        Me.TxtMajOrder.TabIndex = 5
        Me.TxtMajOrder.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMajOrder.TextBackColor = System.Drawing.Color.White
        Me.TxtMajOrder.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtMajOrder.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtMajOrder.TextForeColor = System.Drawing.Color.Black
        Me.TxtMajOrder.UpKey_Move_NextControl = True
        Me.TxtMajOrder.Visible = False
        Me.TxtMajOrder.WaterMark_Text = ""
        '
        'LblMajOrder
        '
        Me.LblMajOrder.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMajOrder.Location = New System.Drawing.Point(375, 88)
        Me.LblMajOrder.Name = "LblMajOrder"
        Me.LblMajOrder.Size = New System.Drawing.Size(90, 18)
        Me.LblMajOrder.TabIndex = 42
        Me.LblMajOrder.Text = "Order Position"
        Me.LblMajOrder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblMajOrder.Visible = False
        '
        'CatMajor_Lov
        '
        Me.CatMajor_Lov.Allow_Ctrl_Enter = False
        Me.CatMajor_Lov.Allow_Delete = False
        Me.CatMajor_Lov.BackColor = System.Drawing.SystemColors.Control
        Me.CatMajor_Lov.ChildLOV_AlignLeft = False
        Me.CatMajor_Lov.Column_Caption = Nothing
        Me.CatMajor_Lov.Column_MultiSelect = Nothing
        Me.CatMajor_Lov.Column_Sort = Nothing
        Me.CatMajor_Lov.Column_Sort_Order = Nothing
        Me.CatMajor_Lov.Column_Width = Nothing
        Me.CatMajor_Lov.DataTableName = Nothing
        Me.CatMajor_Lov.Default_Filter = Nothing
        Me.CatMajor_Lov.Display_SearchFilter = False
        Me.CatMajor_Lov.DisplayFormat = True
        Me.CatMajor_Lov.Height = CType(399, Long)
        Me.CatMajor_Lov.Location = New System.Drawing.Point(2, 122)
        Me.CatMajor_Lov.Name = "CatMajor_Lov"
        Me.CatMajor_Lov.Regional_FieldName = Nothing
        Me.CatMajor_Lov.Regional_Language = Nothing
        Me.CatMajor_Lov.Regional_Language_FontSize = 0
        Me.CatMajor_Lov.Return_By_Rows = False
        Me.CatMajor_Lov.Selected_Rows = ""
        Me.CatMajor_Lov.Show_Data_not_Found = False
        Me.CatMajor_Lov.Show_Search = True
        Me.CatMajor_Lov.Show_SortingColumn = False
        Me.CatMajor_Lov.Size = New System.Drawing.Size(733, 399)
        Me.CatMajor_Lov.Sql_DataView = Nothing
        Me.CatMajor_Lov.Sql_Query = Nothing
        Me.CatMajor_Lov.TabIndex = 7
        Me.CatMajor_Lov.Touch_Screen = False
        Me.CatMajor_Lov.Width = CType(733, Long)
        '
        'TxtMajCode
        '
        Me.TxtMajCode.After_Date = New Date(0)
        Me.TxtMajCode.After_Days = -1
        Me.TxtMajCode.Allow_Minus = False
        Me.TxtMajCode.Allow_UpperCase = False
        Me.TxtMajCode.AllowDouble_Quote = False
        Me.TxtMajCode.AllowSingle_Quote = False
        Me.TxtMajCode.Before_Date = New Date(0)
        Me.TxtMajCode.Before_Days = -1
        Me.TxtMajCode.Date_Validation_Error_Msg = ""
        Me.TxtMajCode.Date_Validation_Error_Msg_Title = ""
        Me.TxtMajCode.DecimalPlace = 0
        Me.TxtMajCode.DecimalRoundOff = 1
        Me.TxtMajCode.DownKey_Move_NextControl = True
        Me.TxtMajCode.EnterKey_Move_NextControl = True
        Me.TxtMajCode.ForeColor = System.Drawing.Color.Gray
        Me.TxtMajCode.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Characters_Only
        Me.TxtMajCode.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour12
        Me.TxtMajCode.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtMajCode.Help_Message_Text = ""
        Me.TxtMajCode.Location = New System.Drawing.Point(120, 100)
        Me.TxtMajCode.MaimumValue = 0.0R
        Me.TxtMajCode.Name = "TxtMajCode"
        Me.TxtMajCode.Regional_Language = ""
        Me.TxtMajCode.Restrict_Background_Color = False
        Me.TxtMajCode.Size = New System.Drawing.Size(264, 20)
        Me.TxtMajCode.TabIndex = 40
        Me.TxtMajCode.TextBackColor = System.Drawing.Color.White
        Me.TxtMajCode.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtMajCode.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtMajCode.TextForeColor = System.Drawing.Color.Black
        Me.TxtMajCode.UpKey_Move_NextControl = True
        Me.TxtMajCode.Visible = False
        Me.TxtMajCode.WaterMark_Text = ""
        '
        'TxtMajName
        '
        Me.TxtMajName.After_Date = New Date(0)
        Me.TxtMajName.After_Days = -1
        Me.TxtMajName.Allow_Minus = False
        Me.TxtMajName.Allow_UpperCase = True
        Me.TxtMajName.AllowDouble_Quote = False
        Me.TxtMajName.AllowSingle_Quote = False
        Me.TxtMajName.Before_Date = New Date(0)
        Me.TxtMajName.Before_Days = -1
        Me.TxtMajName.Date_Validation_Error_Msg = ""
        Me.TxtMajName.Date_Validation_Error_Msg_Title = ""
        Me.TxtMajName.DecimalPlace = 0
        Me.TxtMajName.DecimalRoundOff = 1
        Me.TxtMajName.DownKey_Move_NextControl = True
        Me.TxtMajName.EnterKey_Move_NextControl = True
        Me.TxtMajName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMajName.ForeColor = System.Drawing.Color.Gray
        Me.TxtMajName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Characters_Only
        Me.TxtMajName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour12
        Me.TxtMajName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtMajName.Help_Message_Text = ""
        Me.TxtMajName.Location = New System.Drawing.Point(304, 54)
        Me.TxtMajName.MaimumValue = 0.0R
        Me.TxtMajName.Name = "TxtMajName"
        Me.TxtMajName.Regional_Language = ""
        Me.TxtMajName.Restrict_Background_Color = False
        Me.TxtMajName.Size = New System.Drawing.Size(264, 21)
        Me.TxtMajName.TabIndex = 1
        Me.TxtMajName.TextBackColor = System.Drawing.Color.White
        Me.TxtMajName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtMajName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtMajName.TextForeColor = System.Drawing.Color.Black
        Me.TxtMajName.UpKey_Move_NextControl = True
        Me.TxtMajName.WaterMark_Text = ""
        '
        'TxtMajId
        '
        Me.TxtMajId.After_Date = New Date(0)
        Me.TxtMajId.After_Days = -1
        Me.TxtMajId.Allow_Minus = False
        Me.TxtMajId.Allow_UpperCase = True
        Me.TxtMajId.AllowDouble_Quote = False
        Me.TxtMajId.AllowSingle_Quote = False
        Me.TxtMajId.Before_Date = New Date(0)
        Me.TxtMajId.Before_Days = -1
        Me.TxtMajId.Date_Validation_Error_Msg = ""
        Me.TxtMajId.Date_Validation_Error_Msg_Title = ""
        Me.TxtMajId.DecimalPlace = 0
        Me.TxtMajId.DecimalRoundOff = 1
        Me.TxtMajId.DownKey_Move_NextControl = True
        Me.TxtMajId.EnterKey_Move_NextControl = True
        Me.TxtMajId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMajId.ForeColor = System.Drawing.Color.Gray
        Me.TxtMajId.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Characters_Only
        Me.TxtMajId.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour12
        Me.TxtMajId.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtMajId.Help_Message_Text = ""
        Me.TxtMajId.Location = New System.Drawing.Point(304, 22)
        Me.TxtMajId.MaimumValue = 0.0R
        Me.TxtMajId.MaxLength = 10
        Me.TxtMajId.Name = "TxtMajId"
        Me.TxtMajId.Regional_Language = ""
        Me.TxtMajId.Restrict_Background_Color = False
        Me.TxtMajId.Size = New System.Drawing.Size(264, 21)
        Me.TxtMajId.TabIndex = 0
        Me.TxtMajId.TextBackColor = System.Drawing.Color.White
        Me.TxtMajId.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtMajId.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtMajId.TextForeColor = System.Drawing.Color.Black
        Me.TxtMajId.UpKey_Move_NextControl = True
        Me.TxtMajId.WaterMark_Text = ""
        '
        'LblMajCode
        '
        Me.LblMajCode.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMajCode.Location = New System.Drawing.Point(14, 102)
        Me.LblMajCode.Name = "LblMajCode"
        Me.LblMajCode.Size = New System.Drawing.Size(114, 18)
        Me.LblMajCode.TabIndex = 22
        Me.LblMajCode.Text = "Maj Cat Code"
        Me.LblMajCode.Visible = False
        '
        'Lblformhead
        '
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker5
        CBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems3.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1!}
        Me.Lblformhead.ColorFillBlend = CBlendItems3
        Me.Lblformhead.Enabled = False
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker6
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(1, 1)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(90, 25)
        Me.Lblformhead.TabIndex = 43
        Me.Lblformhead.Text = "CButton1"
        '
        'LblTitle_General
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.CenterPtTracker = DesignerRectTracker1
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems2.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1!}
        Me.LblTitle_General.ColorFillBlend = CBlendItems2
        Me.LblTitle_General.Corners.All = CType(-1, Short)
        Me.LblTitle_General.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_General.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_General.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_General.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_General.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.FocusPtTracker = DesignerRectTracker2
        Me.LblTitle_General.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle_General.ImageIndex = 0
        Me.LblTitle_General.LabelType = True
        Me.LblTitle_General.Location = New System.Drawing.Point(269, 53)
        Me.LblTitle_General.Name = "LblTitle_General"
        Me.LblTitle_General.Size = New System.Drawing.Size(738, 20)
        Me.LblTitle_General.TabIndex = 51
        Me.LblTitle_General.Text = ""
        '
        'FrmSubMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1201, 742)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LblTitle_General)
        Me.KeyPreview = True
        Me.Name = "FrmSubMaster"
        Me.Text = "FrmCatMajor"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents LblMajStatus As System.Windows.Forms.Label
    Friend WithEvents FuncKey_11 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_3 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_5 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents LblMajName As System.Windows.Forms.Label
    Friend WithEvents LblMajId As System.Windows.Forms.Label
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_10 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_1 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_2 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtMajPrintName As ZendeNo.Bp_TextBox
    Friend WithEvents LblMajPrintName As System.Windows.Forms.Label
    Friend WithEvents LblMajPriceLevel As System.Windows.Forms.Label
    Friend WithEvents LblMajDiscount As System.Windows.Forms.Label
    Friend WithEvents LblMajMobile As System.Windows.Forms.Label
    Friend WithEvents LblMajOrder As System.Windows.Forms.Label
    Friend WithEvents LblMajCode As System.Windows.Forms.Label
    Friend WithEvents LblTitle_General As CButtonLib.CButton
End Class
