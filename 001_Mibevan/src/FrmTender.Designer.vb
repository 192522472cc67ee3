Partial Class FrmTender
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTender))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.PanTender = New System.Windows.Forms.Panel()
        Me.PanGiftVoucher = New System.Windows.Forms.Panel()
        Me.TxtGiftVoucherValue = New System.Windows.Forms.ComboBox()
        Me.DgvGiftVoucher_Denom = New System.Windows.Forms.DataGridView()
        Me.TxtGiftVoucherSerial = New ZendeNo.Bp_TextBox()
        Me.LblGiftVoucherSerial = New System.Windows.Forms.Label()
        Me.TxtGiftVoucherAc = New System.Windows.Forms.ComboBox()
        Me.CmdNo_07 = New System.Windows.Forms.Button()
        Me.CmdYes_07 = New System.Windows.Forms.Button()
        Me.TxtGiftVoucherAmount = New ZendeNo.Bp_TextBox()
        Me.LblGiftVoucherAmount = New System.Windows.Forms.Label()
        Me.LblGiftVoucherAc = New System.Windows.Forms.Label()
        Me.PanNeft = New System.Windows.Forms.Panel()
        Me.TxtNeftRefNo = New ZendeNo.Bp_TextBox()
        Me.LblNeftRefNo = New System.Windows.Forms.Label()
        Me.TxtNeftAc = New System.Windows.Forms.ComboBox()
        Me.CmdNo_12 = New System.Windows.Forms.Button()
        Me.CmdYes_12 = New System.Windows.Forms.Button()
        Me.TxtNeftAmount = New ZendeNo.Bp_TextBox()
        Me.LblNeftAmount = New System.Windows.Forms.Label()
        Me.LblNeftAc = New System.Windows.Forms.Label()
        Me.PanWallet = New System.Windows.Forms.Panel()
        Me.PicWalletQRCode = New System.Windows.Forms.PictureBox()
        Me.lblUPIInteg = New System.Windows.Forms.Label()
        Me.ChkUPIInteg = New System.Windows.Forms.CheckBox()
        Me.TxtWalletMobileNo = New ZendeNo.Bp_TextBox()
        Me.LblWalletMobileNo = New System.Windows.Forms.Label()
        Me.TxtWalletAc = New System.Windows.Forms.ComboBox()
        Me.CmdNo_14 = New System.Windows.Forms.Button()
        Me.CmdYes_14 = New System.Windows.Forms.Button()
        Me.TxtWalletAmount = New ZendeNo.Bp_TextBox()
        Me.LblWalletAmount = New System.Windows.Forms.Label()
        Me.LblWalletAc = New System.Windows.Forms.Label()
        Me.DgvDetail = New System.Windows.Forms.DataGridView()
        Me.PanDue = New System.Windows.Forms.Panel()
        Me.CmdNo_06 = New System.Windows.Forms.Button()
        Me.CmdYes_06 = New System.Windows.Forms.Button()
        Me.TxtDueAmount = New ZendeNo.Bp_TextBox()
        Me.LblDueAmount = New System.Windows.Forms.Label()
        Me.PanCredit = New System.Windows.Forms.Panel()
        Me.DgvCredit_Detail = New System.Windows.Forms.DataGridView()
        Me.CmdNo_03 = New System.Windows.Forms.Button()
        Me.CmdYes_03 = New System.Windows.Forms.Button()
        Me.TxtCreditAmount = New ZendeNo.Bp_TextBox()
        Me.LblCreditAmount = New System.Windows.Forms.Label()
        Me.PanCard = New System.Windows.Forms.Panel()
        Me.lblCrcardInteg = New System.Windows.Forms.Label()
        Me.ChkCrCardInteg = New System.Windows.Forms.CheckBox()
        Me.TxtCardAc = New System.Windows.Forms.ComboBox()
        Me.LblCardSwipe = New System.Windows.Forms.Label()
        Me.DgvCard_Denom = New System.Windows.Forms.DataGridView()
        Me.TxtCardSrChrgAmt = New ZendeNo.Bp_TextBox()
        Me.TxtCardTotal = New ZendeNo.Bp_TextBox()
        Me.LblCardTotal = New System.Windows.Forms.Label()
        Me.TxtCardSrChrgPerc = New ZendeNo.Bp_TextBox()
        Me.LblCardSrChrg = New System.Windows.Forms.Label()
        Me.CmdNo_04 = New System.Windows.Forms.Button()
        Me.CmdYes_04 = New System.Windows.Forms.Button()
        Me.TxtCardAmount = New ZendeNo.Bp_TextBox()
        Me.LblCardAmount = New System.Windows.Forms.Label()
        Me.LblCardAc = New System.Windows.Forms.Label()
        Me.PanCoupon = New System.Windows.Forms.Panel()
        Me.TxtCouponAc = New System.Windows.Forms.ComboBox()
        Me.TxtCouponTotal = New ZendeNo.Bp_TextBox()
        Me.DgvCoupon_Denom = New System.Windows.Forms.DataGridView()
        Me.TxtCouponSerial = New ZendeNo.Bp_TextBox()
        Me.TxtCouponCount = New ZendeNo.Bp_TextBox()
        Me.LblCouponSerial = New System.Windows.Forms.Label()
        Me.LblCouponCount = New System.Windows.Forms.Label()
        Me.TxtCouponValue = New ZendeNo.Bp_TextBox()
        Me.LblCouponValue = New System.Windows.Forms.Label()
        Me.TxtCouponSrChrgAmt = New ZendeNo.Bp_TextBox()
        Me.TxtCouponTobeRecd = New ZendeNo.Bp_TextBox()
        Me.LblCouponTobeRecd = New System.Windows.Forms.Label()
        Me.TxtCouponSrChrgPerc = New ZendeNo.Bp_TextBox()
        Me.LblCouponSrChrg = New System.Windows.Forms.Label()
        Me.CmdNo_05 = New System.Windows.Forms.Button()
        Me.CmdYes_05 = New System.Windows.Forms.Button()
        Me.TxtCouponAmount = New ZendeNo.Bp_TextBox()
        Me.LblCouponAmount = New System.Windows.Forms.Label()
        Me.LblCouponAc = New System.Windows.Forms.Label()
        Me.PanChq = New System.Windows.Forms.Panel()
        Me.TxtChqDate = New System.Windows.Forms.DateTimePicker()
        Me.TxtChqNo = New ZendeNo.Bp_TextBox()
        Me.LblChqNo = New System.Windows.Forms.Label()
        Me.LblChqDate = New System.Windows.Forms.Label()
        Me.CmdNo_02 = New System.Windows.Forms.Button()
        Me.CmdYes_02 = New System.Windows.Forms.Button()
        Me.TxtChqBankName = New ZendeNo.Bp_TextBox()
        Me.TxtChqAmount = New ZendeNo.Bp_TextBox()
        Me.LblChqBankName = New System.Windows.Forms.Label()
        Me.LblChqAmount = New System.Windows.Forms.Label()
        Me.PanCash = New System.Windows.Forms.Panel()
        Me.CmdNo_01 = New System.Windows.Forms.Button()
        Me.CmdYes_01 = New System.Windows.Forms.Button()
        Me.TxtCashBal = New ZendeNo.Bp_TextBox()
        Me.TxtCashRecd = New ZendeNo.Bp_TextBox()
        Me.LblCashBal = New System.Windows.Forms.Label()
        Me.LblCashRecd = New System.Windows.Forms.Label()
        Me.DgvTender = New System.Windows.Forms.DataGridView()
        Me.LblHead_Tender = New System.Windows.Forms.Label()
        Me.LblFormHead = New CButtonLib.CButton()
        Me.PanTender.SuspendLayout()
        Me.PanGiftVoucher.SuspendLayout()
        CType(Me.DgvGiftVoucher_Denom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanNeft.SuspendLayout()
        Me.PanWallet.SuspendLayout()
        CType(Me.PicWalletQRCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanDue.SuspendLayout()
        Me.PanCredit.SuspendLayout()
        CType(Me.DgvCredit_Detail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanCard.SuspendLayout()
        CType(Me.DgvCard_Denom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanCoupon.SuspendLayout()
        CType(Me.DgvCoupon_Denom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanChq.SuspendLayout()
        Me.PanCash.SuspendLayout()
        CType(Me.DgvTender, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanTender
        '
        Me.PanTender.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanTender.Controls.Add(Me.PanGiftVoucher)
        Me.PanTender.Controls.Add(Me.PanNeft)
        Me.PanTender.Controls.Add(Me.PanWallet)
        Me.PanTender.Controls.Add(Me.DgvDetail)
        Me.PanTender.Controls.Add(Me.PanDue)
        Me.PanTender.Controls.Add(Me.PanCredit)
        Me.PanTender.Controls.Add(Me.PanCard)
        Me.PanTender.Controls.Add(Me.PanCoupon)
        Me.PanTender.Controls.Add(Me.PanChq)
        Me.PanTender.Controls.Add(Me.PanCash)
        Me.PanTender.Controls.Add(Me.DgvTender)
        Me.PanTender.Controls.Add(Me.LblHead_Tender)
        Me.PanTender.Location = New System.Drawing.Point(0, 31)
        Me.PanTender.Margin = New System.Windows.Forms.Padding(4)
        Me.PanTender.Name = "PanTender"
        Me.PanTender.Size = New System.Drawing.Size(1826, 931)
        Me.PanTender.TabIndex = 0
        '
        'PanGiftVoucher
        '
        Me.PanGiftVoucher.Controls.Add(Me.TxtGiftVoucherValue)
        Me.PanGiftVoucher.Controls.Add(Me.DgvGiftVoucher_Denom)
        Me.PanGiftVoucher.Controls.Add(Me.TxtGiftVoucherSerial)
        Me.PanGiftVoucher.Controls.Add(Me.LblGiftVoucherSerial)
        Me.PanGiftVoucher.Controls.Add(Me.TxtGiftVoucherAc)
        Me.PanGiftVoucher.Controls.Add(Me.CmdNo_07)
        Me.PanGiftVoucher.Controls.Add(Me.CmdYes_07)
        Me.PanGiftVoucher.Controls.Add(Me.TxtGiftVoucherAmount)
        Me.PanGiftVoucher.Controls.Add(Me.LblGiftVoucherAmount)
        Me.PanGiftVoucher.Controls.Add(Me.LblGiftVoucherAc)
        Me.PanGiftVoucher.Location = New System.Drawing.Point(880, 505)
        Me.PanGiftVoucher.Margin = New System.Windows.Forms.Padding(4)
        Me.PanGiftVoucher.Name = "PanGiftVoucher"
        Me.PanGiftVoucher.Size = New System.Drawing.Size(532, 314)
        Me.PanGiftVoucher.TabIndex = 82
        '
        'TxtGiftVoucherValue
        '
        Me.TxtGiftVoucherValue.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TxtGiftVoucherValue.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TxtGiftVoucherValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtGiftVoucherValue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtGiftVoucherValue.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGiftVoucherValue.FormattingEnabled = True
        Me.TxtGiftVoucherValue.Location = New System.Drawing.Point(385, 137)
        Me.TxtGiftVoucherValue.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtGiftVoucherValue.Name = "TxtGiftVoucherValue"
        Me.TxtGiftVoucherValue.Size = New System.Drawing.Size(141, 25)
        Me.TxtGiftVoucherValue.TabIndex = 92
        '
        'DgvGiftVoucher_Denom
        '
        Me.DgvGiftVoucher_Denom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvGiftVoucher_Denom.Location = New System.Drawing.Point(0, 166)
        Me.DgvGiftVoucher_Denom.Margin = New System.Windows.Forms.Padding(4)
        Me.DgvGiftVoucher_Denom.Name = "DgvGiftVoucher_Denom"
        Me.DgvGiftVoucher_Denom.RowHeadersWidth = 51
        Me.DgvGiftVoucher_Denom.Size = New System.Drawing.Size(532, 86)
        Me.DgvGiftVoucher_Denom.StandardTab = True
        Me.DgvGiftVoucher_Denom.TabIndex = 91
        '
        'TxtGiftVoucherSerial
        '
        Me.TxtGiftVoucherSerial.After_Date = New Date(CType(0, Long))
        Me.TxtGiftVoucherSerial.After_Days = -1
        Me.TxtGiftVoucherSerial.Allow_Minus = False
        Me.TxtGiftVoucherSerial.Allow_UpperCase = False
        Me.TxtGiftVoucherSerial.AllowDouble_Quote = False
        Me.TxtGiftVoucherSerial.AllowSingle_Quote = False
        Me.TxtGiftVoucherSerial.Before_Date = New Date(CType(0, Long))
        Me.TxtGiftVoucherSerial.Before_Days = -1
        Me.TxtGiftVoucherSerial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtGiftVoucherSerial.Date_Validation_Error_Msg = ""
        Me.TxtGiftVoucherSerial.Date_Validation_Error_Msg_Title = ""
        Me.TxtGiftVoucherSerial.DecimalPlace = 0
        Me.TxtGiftVoucherSerial.DecimalRoundOff = 1
        Me.TxtGiftVoucherSerial.DownKey_Move_NextControl = True
        Me.TxtGiftVoucherSerial.EnterKey_Move_NextControl = False
        Me.TxtGiftVoucherSerial.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGiftVoucherSerial.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency
        Me.TxtGiftVoucherSerial.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtGiftVoucherSerial.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtGiftVoucherSerial.Help_Message_Text = ""
        Me.TxtGiftVoucherSerial.Location = New System.Drawing.Point(65, 137)
        Me.TxtGiftVoucherSerial.MaimumValue = 0.0R
        Me.TxtGiftVoucherSerial.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtGiftVoucherSerial.Name = "TxtGiftVoucherSerial"
        Me.TxtGiftVoucherSerial.Regional_Language = ""
        Me.TxtGiftVoucherSerial.Restrict_Background_Color = False
        Me.TxtGiftVoucherSerial.Size = New System.Drawing.Size(274, 24)
        Me.TxtGiftVoucherSerial.TabIndex = 89
        Me.TxtGiftVoucherSerial.TextBackColor = System.Drawing.Color.White
        Me.TxtGiftVoucherSerial.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtGiftVoucherSerial.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtGiftVoucherSerial.TextForeColor = System.Drawing.Color.Black
        Me.TxtGiftVoucherSerial.UpKey_Move_NextControl = True
        Me.TxtGiftVoucherSerial.WaterMark_Text = ""
        '
        'LblGiftVoucherSerial
        '
        Me.LblGiftVoucherSerial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblGiftVoucherSerial.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGiftVoucherSerial.Location = New System.Drawing.Point(4, 137)
        Me.LblGiftVoucherSerial.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblGiftVoucherSerial.Name = "LblGiftVoucherSerial"
        Me.LblGiftVoucherSerial.Size = New System.Drawing.Size(62, 25)
        Me.LblGiftVoucherSerial.TabIndex = 90
        Me.LblGiftVoucherSerial.Text = "Value"
        Me.LblGiftVoucherSerial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtGiftVoucherAc
        '
        Me.TxtGiftVoucherAc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TxtGiftVoucherAc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TxtGiftVoucherAc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtGiftVoucherAc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtGiftVoucherAc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGiftVoucherAc.FormattingEnabled = True
        Me.TxtGiftVoucherAc.Location = New System.Drawing.Point(224, 47)
        Me.TxtGiftVoucherAc.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtGiftVoucherAc.Name = "TxtGiftVoucherAc"
        Me.TxtGiftVoucherAc.Size = New System.Drawing.Size(228, 26)
        Me.TxtGiftVoucherAc.TabIndex = 88
        '
        'CmdNo_07
        '
        Me.CmdNo_07.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdNo_07.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNo_07.Location = New System.Drawing.Point(145, 6)
        Me.CmdNo_07.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdNo_07.Name = "CmdNo_07"
        Me.CmdNo_07.Size = New System.Drawing.Size(133, 37)
        Me.CmdNo_07.TabIndex = 70
        Me.CmdNo_07.Text = "&Exit"
        Me.CmdNo_07.UseVisualStyleBackColor = False
        '
        'CmdYes_07
        '
        Me.CmdYes_07.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdYes_07.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdYes_07.Location = New System.Drawing.Point(4, 6)
        Me.CmdYes_07.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdYes_07.Name = "CmdYes_07"
        Me.CmdYes_07.Size = New System.Drawing.Size(133, 37)
        Me.CmdYes_07.TabIndex = 69
        Me.CmdYes_07.Text = "&Done"
        Me.CmdYes_07.UseVisualStyleBackColor = False
        '
        'TxtGiftVoucherAmount
        '
        Me.TxtGiftVoucherAmount.After_Date = New Date(CType(0, Long))
        Me.TxtGiftVoucherAmount.After_Days = -1
        Me.TxtGiftVoucherAmount.Allow_Minus = False
        Me.TxtGiftVoucherAmount.Allow_UpperCase = False
        Me.TxtGiftVoucherAmount.AllowDouble_Quote = False
        Me.TxtGiftVoucherAmount.AllowSingle_Quote = False
        Me.TxtGiftVoucherAmount.Before_Date = New Date(CType(0, Long))
        Me.TxtGiftVoucherAmount.Before_Days = -1
        Me.TxtGiftVoucherAmount.Date_Validation_Error_Msg = ""
        Me.TxtGiftVoucherAmount.Date_Validation_Error_Msg_Title = ""
        Me.TxtGiftVoucherAmount.DecimalPlace = 2
        Me.TxtGiftVoucherAmount.DecimalRoundOff = 1
        Me.TxtGiftVoucherAmount.DownKey_Move_NextControl = True
        Me.TxtGiftVoucherAmount.EnterKey_Move_NextControl = True
        Me.TxtGiftVoucherAmount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGiftVoucherAmount.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtGiftVoucherAmount.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtGiftVoucherAmount.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtGiftVoucherAmount.Help_Message_Text = ""
        Me.TxtGiftVoucherAmount.Location = New System.Drawing.Point(224, 90)
        Me.TxtGiftVoucherAmount.MaimumValue = 99999999.0R
        Me.TxtGiftVoucherAmount.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtGiftVoucherAmount.Name = "TxtGiftVoucherAmount"
        Me.TxtGiftVoucherAmount.Regional_Language = ""
        Me.TxtGiftVoucherAmount.Restrict_Background_Color = False
        Me.TxtGiftVoucherAmount.Size = New System.Drawing.Size(231, 24)
        Me.TxtGiftVoucherAmount.TabIndex = 7
        Me.TxtGiftVoucherAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtGiftVoucherAmount.TextBackColor = System.Drawing.Color.White
        Me.TxtGiftVoucherAmount.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtGiftVoucherAmount.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtGiftVoucherAmount.TextForeColor = System.Drawing.Color.Black
        Me.TxtGiftVoucherAmount.UpKey_Move_NextControl = True
        Me.TxtGiftVoucherAmount.WaterMark_Text = ""
        '
        'LblGiftVoucherAmount
        '
        Me.LblGiftVoucherAmount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGiftVoucherAmount.Location = New System.Drawing.Point(61, 90)
        Me.LblGiftVoucherAmount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblGiftVoucherAmount.Name = "LblGiftVoucherAmount"
        Me.LblGiftVoucherAmount.Size = New System.Drawing.Size(155, 26)
        Me.LblGiftVoucherAmount.TabIndex = 9
        Me.LblGiftVoucherAmount.Text = "Amount"
        Me.LblGiftVoucherAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblGiftVoucherAc
        '
        Me.LblGiftVoucherAc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGiftVoucherAc.Location = New System.Drawing.Point(61, 47)
        Me.LblGiftVoucherAc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblGiftVoucherAc.Name = "LblGiftVoucherAc"
        Me.LblGiftVoucherAc.Size = New System.Drawing.Size(155, 28)
        Me.LblGiftVoucherAc.TabIndex = 8
        Me.LblGiftVoucherAc.Text = "Voucher"
        Me.LblGiftVoucherAc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanNeft
        '
        Me.PanNeft.Controls.Add(Me.TxtNeftRefNo)
        Me.PanNeft.Controls.Add(Me.LblNeftRefNo)
        Me.PanNeft.Controls.Add(Me.TxtNeftAc)
        Me.PanNeft.Controls.Add(Me.CmdNo_12)
        Me.PanNeft.Controls.Add(Me.CmdYes_12)
        Me.PanNeft.Controls.Add(Me.TxtNeftAmount)
        Me.PanNeft.Controls.Add(Me.LblNeftAmount)
        Me.PanNeft.Controls.Add(Me.LblNeftAc)
        Me.PanNeft.Location = New System.Drawing.Point(876, 292)
        Me.PanNeft.Margin = New System.Windows.Forms.Padding(4)
        Me.PanNeft.Name = "PanNeft"
        Me.PanNeft.Size = New System.Drawing.Size(532, 206)
        Me.PanNeft.TabIndex = 81
        '
        'TxtNeftRefNo
        '
        Me.TxtNeftRefNo.After_Date = New Date(CType(0, Long))
        Me.TxtNeftRefNo.After_Days = -1
        Me.TxtNeftRefNo.Allow_Minus = False
        Me.TxtNeftRefNo.Allow_UpperCase = False
        Me.TxtNeftRefNo.AllowDouble_Quote = False
        Me.TxtNeftRefNo.AllowSingle_Quote = False
        Me.TxtNeftRefNo.Before_Date = New Date(CType(0, Long))
        Me.TxtNeftRefNo.Before_Days = -1
        Me.TxtNeftRefNo.Date_Validation_Error_Msg = ""
        Me.TxtNeftRefNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtNeftRefNo.DecimalPlace = 0
        Me.TxtNeftRefNo.DecimalRoundOff = 1
        Me.TxtNeftRefNo.DownKey_Move_NextControl = True
        Me.TxtNeftRefNo.EnterKey_Move_NextControl = True
        Me.TxtNeftRefNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNeftRefNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Integer_Number
        Me.TxtNeftRefNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtNeftRefNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtNeftRefNo.Help_Message_Text = ""
        Me.TxtNeftRefNo.Location = New System.Drawing.Point(224, 133)
        Me.TxtNeftRefNo.MaimumValue = 0.0R
        Me.TxtNeftRefNo.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtNeftRefNo.MaxLength = 15
        Me.TxtNeftRefNo.Name = "TxtNeftRefNo"
        Me.TxtNeftRefNo.Regional_Language = ""
        Me.TxtNeftRefNo.Restrict_Background_Color = False
        Me.TxtNeftRefNo.Size = New System.Drawing.Size(231, 24)
        Me.TxtNeftRefNo.TabIndex = 89
        Me.TxtNeftRefNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtNeftRefNo.TextBackColor = System.Drawing.Color.White
        Me.TxtNeftRefNo.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtNeftRefNo.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtNeftRefNo.TextForeColor = System.Drawing.Color.Black
        Me.TxtNeftRefNo.UpKey_Move_NextControl = True
        Me.TxtNeftRefNo.WaterMark_Text = ""
        '
        'LblNeftRefNo
        '
        Me.LblNeftRefNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNeftRefNo.Location = New System.Drawing.Point(61, 133)
        Me.LblNeftRefNo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblNeftRefNo.Name = "LblNeftRefNo"
        Me.LblNeftRefNo.Size = New System.Drawing.Size(155, 26)
        Me.LblNeftRefNo.TabIndex = 90
        Me.LblNeftRefNo.Text = "Reference #"
        Me.LblNeftRefNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtNeftAc
        '
        Me.TxtNeftAc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TxtNeftAc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TxtNeftAc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtNeftAc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtNeftAc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNeftAc.FormattingEnabled = True
        Me.TxtNeftAc.Location = New System.Drawing.Point(224, 47)
        Me.TxtNeftAc.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtNeftAc.Name = "TxtNeftAc"
        Me.TxtNeftAc.Size = New System.Drawing.Size(228, 26)
        Me.TxtNeftAc.TabIndex = 88
        '
        'CmdNo_12
        '
        Me.CmdNo_12.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdNo_12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNo_12.Location = New System.Drawing.Point(145, 6)
        Me.CmdNo_12.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdNo_12.Name = "CmdNo_12"
        Me.CmdNo_12.Size = New System.Drawing.Size(133, 37)
        Me.CmdNo_12.TabIndex = 70
        Me.CmdNo_12.Text = "&Exit"
        Me.CmdNo_12.UseVisualStyleBackColor = False
        '
        'CmdYes_12
        '
        Me.CmdYes_12.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdYes_12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdYes_12.Location = New System.Drawing.Point(4, 6)
        Me.CmdYes_12.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdYes_12.Name = "CmdYes_12"
        Me.CmdYes_12.Size = New System.Drawing.Size(133, 37)
        Me.CmdYes_12.TabIndex = 69
        Me.CmdYes_12.Text = "&Done"
        Me.CmdYes_12.UseVisualStyleBackColor = False
        '
        'TxtNeftAmount
        '
        Me.TxtNeftAmount.After_Date = New Date(CType(0, Long))
        Me.TxtNeftAmount.After_Days = -1
        Me.TxtNeftAmount.Allow_Minus = False
        Me.TxtNeftAmount.Allow_UpperCase = False
        Me.TxtNeftAmount.AllowDouble_Quote = False
        Me.TxtNeftAmount.AllowSingle_Quote = False
        Me.TxtNeftAmount.Before_Date = New Date(CType(0, Long))
        Me.TxtNeftAmount.Before_Days = -1
        Me.TxtNeftAmount.Date_Validation_Error_Msg = ""
        Me.TxtNeftAmount.Date_Validation_Error_Msg_Title = ""
        Me.TxtNeftAmount.DecimalPlace = 2
        Me.TxtNeftAmount.DecimalRoundOff = 1
        Me.TxtNeftAmount.DownKey_Move_NextControl = True
        Me.TxtNeftAmount.EnterKey_Move_NextControl = True
        Me.TxtNeftAmount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNeftAmount.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtNeftAmount.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtNeftAmount.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtNeftAmount.Help_Message_Text = ""
        Me.TxtNeftAmount.Location = New System.Drawing.Point(224, 90)
        Me.TxtNeftAmount.MaimumValue = 99999999.0R
        Me.TxtNeftAmount.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtNeftAmount.Name = "TxtNeftAmount"
        Me.TxtNeftAmount.Regional_Language = ""
        Me.TxtNeftAmount.Restrict_Background_Color = False
        Me.TxtNeftAmount.Size = New System.Drawing.Size(231, 24)
        Me.TxtNeftAmount.TabIndex = 7
        Me.TxtNeftAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtNeftAmount.TextBackColor = System.Drawing.Color.White
        Me.TxtNeftAmount.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtNeftAmount.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtNeftAmount.TextForeColor = System.Drawing.Color.Black
        Me.TxtNeftAmount.UpKey_Move_NextControl = True
        Me.TxtNeftAmount.WaterMark_Text = ""
        '
        'LblNeftAmount
        '
        Me.LblNeftAmount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNeftAmount.Location = New System.Drawing.Point(61, 90)
        Me.LblNeftAmount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblNeftAmount.Name = "LblNeftAmount"
        Me.LblNeftAmount.Size = New System.Drawing.Size(155, 26)
        Me.LblNeftAmount.TabIndex = 9
        Me.LblNeftAmount.Text = "Amount"
        Me.LblNeftAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblNeftAc
        '
        Me.LblNeftAc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNeftAc.Location = New System.Drawing.Point(61, 47)
        Me.LblNeftAc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblNeftAc.Name = "LblNeftAc"
        Me.LblNeftAc.Size = New System.Drawing.Size(155, 28)
        Me.LblNeftAc.TabIndex = 8
        Me.LblNeftAc.Text = "Bank"
        Me.LblNeftAc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanWallet
        '
        Me.PanWallet.Controls.Add(Me.PicWalletQRCode)
        Me.PanWallet.Controls.Add(Me.lblUPIInteg)
        Me.PanWallet.Controls.Add(Me.ChkUPIInteg)
        Me.PanWallet.Controls.Add(Me.TxtWalletMobileNo)
        Me.PanWallet.Controls.Add(Me.LblWalletMobileNo)
        Me.PanWallet.Controls.Add(Me.TxtWalletAc)
        Me.PanWallet.Controls.Add(Me.CmdNo_14)
        Me.PanWallet.Controls.Add(Me.CmdYes_14)
        Me.PanWallet.Controls.Add(Me.TxtWalletAmount)
        Me.PanWallet.Controls.Add(Me.LblWalletAmount)
        Me.PanWallet.Controls.Add(Me.LblWalletAc)
        Me.PanWallet.Location = New System.Drawing.Point(533, 713)
        Me.PanWallet.Margin = New System.Windows.Forms.Padding(4)
        Me.PanWallet.Name = "PanWallet"
        Me.PanWallet.Size = New System.Drawing.Size(532, 206)
        Me.PanWallet.TabIndex = 80
        '
        'PicWalletQRCode
        '
        Me.PicWalletQRCode.Location = New System.Drawing.Point(117, 156)
        Me.PicWalletQRCode.Name = "PicWalletQRCode"
        Me.PicWalletQRCode.Size = New System.Drawing.Size(100, 50)
        Me.PicWalletQRCode.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicWalletQRCode.TabIndex = 93
        Me.PicWalletQRCode.TabStop = False
        '
        'lblUPIInteg
        '
        Me.lblUPIInteg.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUPIInteg.Location = New System.Drawing.Point(257, 181)
        Me.lblUPIInteg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUPIInteg.Name = "lblUPIInteg"
        Me.lblUPIInteg.Size = New System.Drawing.Size(252, 16)
        Me.lblUPIInteg.TabIndex = 92
        Me.lblUPIInteg.Text = "Disable UPI Integration"
        Me.lblUPIInteg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUPIInteg.Visible = False
        '
        'ChkUPIInteg
        '
        Me.ChkUPIInteg.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkUPIInteg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkUPIInteg.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkUPIInteg.Location = New System.Drawing.Point(509, 182)
        Me.ChkUPIInteg.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkUPIInteg.Name = "ChkUPIInteg"
        Me.ChkUPIInteg.Size = New System.Drawing.Size(17, 16)
        Me.ChkUPIInteg.TabIndex = 91
        Me.ChkUPIInteg.TabStop = False
        Me.ChkUPIInteg.UseVisualStyleBackColor = True
        Me.ChkUPIInteg.Visible = False
        '
        'TxtWalletMobileNo
        '
        Me.TxtWalletMobileNo.After_Date = New Date(CType(0, Long))
        Me.TxtWalletMobileNo.After_Days = -1
        Me.TxtWalletMobileNo.Allow_Minus = False
        Me.TxtWalletMobileNo.Allow_UpperCase = False
        Me.TxtWalletMobileNo.AllowDouble_Quote = False
        Me.TxtWalletMobileNo.AllowSingle_Quote = False
        Me.TxtWalletMobileNo.Before_Date = New Date(CType(0, Long))
        Me.TxtWalletMobileNo.Before_Days = -1
        Me.TxtWalletMobileNo.Date_Validation_Error_Msg = ""
        Me.TxtWalletMobileNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtWalletMobileNo.DecimalPlace = 0
        Me.TxtWalletMobileNo.DecimalRoundOff = 1
        Me.TxtWalletMobileNo.DownKey_Move_NextControl = True
        Me.TxtWalletMobileNo.EnterKey_Move_NextControl = True
        Me.TxtWalletMobileNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtWalletMobileNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Integer_Number
        Me.TxtWalletMobileNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtWalletMobileNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtWalletMobileNo.Help_Message_Text = ""
        Me.TxtWalletMobileNo.Location = New System.Drawing.Point(224, 133)
        Me.TxtWalletMobileNo.MaimumValue = 0.0R
        Me.TxtWalletMobileNo.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtWalletMobileNo.MaxLength = 10
        Me.TxtWalletMobileNo.Name = "TxtWalletMobileNo"
        Me.TxtWalletMobileNo.Regional_Language = ""
        Me.TxtWalletMobileNo.Restrict_Background_Color = False
        Me.TxtWalletMobileNo.Size = New System.Drawing.Size(231, 24)
        Me.TxtWalletMobileNo.TabIndex = 89
        Me.TxtWalletMobileNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtWalletMobileNo.TextBackColor = System.Drawing.Color.White
        Me.TxtWalletMobileNo.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtWalletMobileNo.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtWalletMobileNo.TextForeColor = System.Drawing.Color.Black
        Me.TxtWalletMobileNo.UpKey_Move_NextControl = True
        Me.TxtWalletMobileNo.WaterMark_Text = ""
        '
        'LblWalletMobileNo
        '
        Me.LblWalletMobileNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWalletMobileNo.Location = New System.Drawing.Point(61, 133)
        Me.LblWalletMobileNo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblWalletMobileNo.Name = "LblWalletMobileNo"
        Me.LblWalletMobileNo.Size = New System.Drawing.Size(155, 26)
        Me.LblWalletMobileNo.TabIndex = 90
        Me.LblWalletMobileNo.Text = "Mobile Number"
        Me.LblWalletMobileNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtWalletAc
        '
        Me.TxtWalletAc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TxtWalletAc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TxtWalletAc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtWalletAc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtWalletAc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtWalletAc.FormattingEnabled = True
        Me.TxtWalletAc.Location = New System.Drawing.Point(224, 47)
        Me.TxtWalletAc.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtWalletAc.Name = "TxtWalletAc"
        Me.TxtWalletAc.Size = New System.Drawing.Size(228, 26)
        Me.TxtWalletAc.TabIndex = 88
        '
        'CmdNo_14
        '
        Me.CmdNo_14.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdNo_14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNo_14.Location = New System.Drawing.Point(145, 6)
        Me.CmdNo_14.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdNo_14.Name = "CmdNo_14"
        Me.CmdNo_14.Size = New System.Drawing.Size(133, 37)
        Me.CmdNo_14.TabIndex = 70
        Me.CmdNo_14.Text = "&Exit"
        Me.CmdNo_14.UseVisualStyleBackColor = False
        '
        'CmdYes_14
        '
        Me.CmdYes_14.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdYes_14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdYes_14.Location = New System.Drawing.Point(4, 6)
        Me.CmdYes_14.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdYes_14.Name = "CmdYes_14"
        Me.CmdYes_14.Size = New System.Drawing.Size(133, 37)
        Me.CmdYes_14.TabIndex = 69
        Me.CmdYes_14.Text = "&Done"
        Me.CmdYes_14.UseVisualStyleBackColor = False
        '
        'TxtWalletAmount
        '
        Me.TxtWalletAmount.After_Date = New Date(CType(0, Long))
        Me.TxtWalletAmount.After_Days = -1
        Me.TxtWalletAmount.Allow_Minus = False
        Me.TxtWalletAmount.Allow_UpperCase = False
        Me.TxtWalletAmount.AllowDouble_Quote = False
        Me.TxtWalletAmount.AllowSingle_Quote = False
        Me.TxtWalletAmount.Before_Date = New Date(CType(0, Long))
        Me.TxtWalletAmount.Before_Days = -1
        Me.TxtWalletAmount.Date_Validation_Error_Msg = ""
        Me.TxtWalletAmount.Date_Validation_Error_Msg_Title = ""
        Me.TxtWalletAmount.DecimalPlace = 2
        Me.TxtWalletAmount.DecimalRoundOff = 1
        Me.TxtWalletAmount.DownKey_Move_NextControl = True
        Me.TxtWalletAmount.EnterKey_Move_NextControl = True
        Me.TxtWalletAmount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtWalletAmount.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtWalletAmount.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtWalletAmount.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtWalletAmount.Help_Message_Text = ""
        Me.TxtWalletAmount.Location = New System.Drawing.Point(224, 90)
        Me.TxtWalletAmount.MaimumValue = 99999999.0R
        Me.TxtWalletAmount.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtWalletAmount.Name = "TxtWalletAmount"
        Me.TxtWalletAmount.Regional_Language = ""
        Me.TxtWalletAmount.Restrict_Background_Color = False
        Me.TxtWalletAmount.Size = New System.Drawing.Size(231, 24)
        Me.TxtWalletAmount.TabIndex = 7
        Me.TxtWalletAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtWalletAmount.TextBackColor = System.Drawing.Color.White
        Me.TxtWalletAmount.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtWalletAmount.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtWalletAmount.TextForeColor = System.Drawing.Color.Black
        Me.TxtWalletAmount.UpKey_Move_NextControl = True
        Me.TxtWalletAmount.WaterMark_Text = ""
        '
        'LblWalletAmount
        '
        Me.LblWalletAmount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWalletAmount.Location = New System.Drawing.Point(61, 90)
        Me.LblWalletAmount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblWalletAmount.Name = "LblWalletAmount"
        Me.LblWalletAmount.Size = New System.Drawing.Size(155, 26)
        Me.LblWalletAmount.TabIndex = 9
        Me.LblWalletAmount.Text = "Amount"
        Me.LblWalletAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblWalletAc
        '
        Me.LblWalletAc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWalletAc.Location = New System.Drawing.Point(61, 47)
        Me.LblWalletAc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblWalletAc.Name = "LblWalletAc"
        Me.LblWalletAc.Size = New System.Drawing.Size(155, 28)
        Me.LblWalletAc.TabIndex = 8
        Me.LblWalletAc.Text = "Wallet"
        Me.LblWalletAc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DgvDetail
        '
        Me.DgvDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvDetail.Location = New System.Drawing.Point(533, 334)
        Me.DgvDetail.Margin = New System.Windows.Forms.Padding(4)
        Me.DgvDetail.Name = "DgvDetail"
        Me.DgvDetail.RowHeadersWidth = 51
        Me.DgvDetail.Size = New System.Drawing.Size(488, 175)
        Me.DgvDetail.TabIndex = 69
        '
        'PanDue
        '
        Me.PanDue.Controls.Add(Me.CmdNo_06)
        Me.PanDue.Controls.Add(Me.CmdYes_06)
        Me.PanDue.Controls.Add(Me.TxtDueAmount)
        Me.PanDue.Controls.Add(Me.LblDueAmount)
        Me.PanDue.Location = New System.Drawing.Point(533, 608)
        Me.PanDue.Margin = New System.Windows.Forms.Padding(4)
        Me.PanDue.Name = "PanDue"
        Me.PanDue.Size = New System.Drawing.Size(532, 178)
        Me.PanDue.TabIndex = 78
        '
        'CmdNo_06
        '
        Me.CmdNo_06.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdNo_06.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNo_06.Location = New System.Drawing.Point(148, 11)
        Me.CmdNo_06.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdNo_06.Name = "CmdNo_06"
        Me.CmdNo_06.Size = New System.Drawing.Size(133, 37)
        Me.CmdNo_06.TabIndex = 72
        Me.CmdNo_06.Text = "&Exit"
        Me.CmdNo_06.UseVisualStyleBackColor = False
        '
        'CmdYes_06
        '
        Me.CmdYes_06.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdYes_06.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdYes_06.Location = New System.Drawing.Point(7, 11)
        Me.CmdYes_06.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdYes_06.Name = "CmdYes_06"
        Me.CmdYes_06.Size = New System.Drawing.Size(133, 37)
        Me.CmdYes_06.TabIndex = 71
        Me.CmdYes_06.Text = "&Done"
        Me.CmdYes_06.UseVisualStyleBackColor = False
        '
        'TxtDueAmount
        '
        Me.TxtDueAmount.After_Date = New Date(CType(0, Long))
        Me.TxtDueAmount.After_Days = -1
        Me.TxtDueAmount.Allow_Minus = False
        Me.TxtDueAmount.Allow_UpperCase = False
        Me.TxtDueAmount.AllowDouble_Quote = False
        Me.TxtDueAmount.AllowSingle_Quote = False
        Me.TxtDueAmount.Before_Date = New Date(CType(0, Long))
        Me.TxtDueAmount.Before_Days = -1
        Me.TxtDueAmount.Date_Validation_Error_Msg = ""
        Me.TxtDueAmount.Date_Validation_Error_Msg_Title = ""
        Me.TxtDueAmount.DecimalPlace = 2
        Me.TxtDueAmount.DecimalRoundOff = 1
        Me.TxtDueAmount.DownKey_Move_NextControl = True
        Me.TxtDueAmount.EnterKey_Move_NextControl = True
        Me.TxtDueAmount.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDueAmount.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtDueAmount.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtDueAmount.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtDueAmount.Help_Message_Text = ""
        Me.TxtDueAmount.Location = New System.Drawing.Point(224, 47)
        Me.TxtDueAmount.MaimumValue = 99999999.0R
        Me.TxtDueAmount.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtDueAmount.Name = "TxtDueAmount"
        Me.TxtDueAmount.Regional_Language = ""
        Me.TxtDueAmount.Restrict_Background_Color = False
        Me.TxtDueAmount.Size = New System.Drawing.Size(231, 27)
        Me.TxtDueAmount.TabIndex = 6
        Me.TxtDueAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDueAmount.TextBackColor = System.Drawing.Color.White
        Me.TxtDueAmount.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDueAmount.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDueAmount.TextForeColor = System.Drawing.Color.Black
        Me.TxtDueAmount.UpKey_Move_NextControl = True
        Me.TxtDueAmount.WaterMark_Text = ""
        '
        'LblDueAmount
        '
        Me.LblDueAmount.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDueAmount.Location = New System.Drawing.Point(61, 47)
        Me.LblDueAmount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblDueAmount.Name = "LblDueAmount"
        Me.LblDueAmount.Size = New System.Drawing.Size(155, 28)
        Me.LblDueAmount.TabIndex = 8
        Me.LblDueAmount.Text = "Due Amount"
        Me.LblDueAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanCredit
        '
        Me.PanCredit.Controls.Add(Me.DgvCredit_Detail)
        Me.PanCredit.Controls.Add(Me.CmdNo_03)
        Me.PanCredit.Controls.Add(Me.CmdYes_03)
        Me.PanCredit.Controls.Add(Me.TxtCreditAmount)
        Me.PanCredit.Controls.Add(Me.LblCreditAmount)
        Me.PanCredit.Location = New System.Drawing.Point(533, 513)
        Me.PanCredit.Margin = New System.Windows.Forms.Padding(4)
        Me.PanCredit.Name = "PanCredit"
        Me.PanCredit.Size = New System.Drawing.Size(532, 178)
        Me.PanCredit.TabIndex = 77
        '
        'DgvCredit_Detail
        '
        Me.DgvCredit_Detail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvCredit_Detail.Location = New System.Drawing.Point(0, 90)
        Me.DgvCredit_Detail.Margin = New System.Windows.Forms.Padding(4)
        Me.DgvCredit_Detail.Name = "DgvCredit_Detail"
        Me.DgvCredit_Detail.RowHeadersWidth = 51
        Me.DgvCredit_Detail.Size = New System.Drawing.Size(532, 86)
        Me.DgvCredit_Detail.StandardTab = True
        Me.DgvCredit_Detail.TabIndex = 84
        '
        'CmdNo_03
        '
        Me.CmdNo_03.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdNo_03.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNo_03.Location = New System.Drawing.Point(148, 11)
        Me.CmdNo_03.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdNo_03.Name = "CmdNo_03"
        Me.CmdNo_03.Size = New System.Drawing.Size(133, 37)
        Me.CmdNo_03.TabIndex = 72
        Me.CmdNo_03.Text = "&Exit"
        Me.CmdNo_03.UseVisualStyleBackColor = False
        '
        'CmdYes_03
        '
        Me.CmdYes_03.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdYes_03.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdYes_03.Location = New System.Drawing.Point(7, 11)
        Me.CmdYes_03.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdYes_03.Name = "CmdYes_03"
        Me.CmdYes_03.Size = New System.Drawing.Size(133, 37)
        Me.CmdYes_03.TabIndex = 71
        Me.CmdYes_03.Text = "&Done"
        Me.CmdYes_03.UseVisualStyleBackColor = False
        '
        'TxtCreditAmount
        '
        Me.TxtCreditAmount.After_Date = New Date(CType(0, Long))
        Me.TxtCreditAmount.After_Days = -1
        Me.TxtCreditAmount.Allow_Minus = False
        Me.TxtCreditAmount.Allow_UpperCase = False
        Me.TxtCreditAmount.AllowDouble_Quote = False
        Me.TxtCreditAmount.AllowSingle_Quote = False
        Me.TxtCreditAmount.Before_Date = New Date(CType(0, Long))
        Me.TxtCreditAmount.Before_Days = -1
        Me.TxtCreditAmount.Date_Validation_Error_Msg = ""
        Me.TxtCreditAmount.Date_Validation_Error_Msg_Title = ""
        Me.TxtCreditAmount.DecimalPlace = 2
        Me.TxtCreditAmount.DecimalRoundOff = 1
        Me.TxtCreditAmount.DownKey_Move_NextControl = True
        Me.TxtCreditAmount.EnterKey_Move_NextControl = True
        Me.TxtCreditAmount.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCreditAmount.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCreditAmount.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCreditAmount.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCreditAmount.Help_Message_Text = ""
        Me.TxtCreditAmount.Location = New System.Drawing.Point(224, 47)
        Me.TxtCreditAmount.MaimumValue = 99999999.0R
        Me.TxtCreditAmount.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCreditAmount.Name = "TxtCreditAmount"
        Me.TxtCreditAmount.Regional_Language = ""
        Me.TxtCreditAmount.Restrict_Background_Color = False
        Me.TxtCreditAmount.Size = New System.Drawing.Size(231, 27)
        Me.TxtCreditAmount.TabIndex = 6
        Me.TxtCreditAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCreditAmount.TextBackColor = System.Drawing.Color.White
        Me.TxtCreditAmount.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCreditAmount.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCreditAmount.TextForeColor = System.Drawing.Color.Black
        Me.TxtCreditAmount.UpKey_Move_NextControl = True
        Me.TxtCreditAmount.WaterMark_Text = ""
        '
        'LblCreditAmount
        '
        Me.LblCreditAmount.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCreditAmount.Location = New System.Drawing.Point(61, 47)
        Me.LblCreditAmount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCreditAmount.Name = "LblCreditAmount"
        Me.LblCreditAmount.Size = New System.Drawing.Size(155, 28)
        Me.LblCreditAmount.TabIndex = 8
        Me.LblCreditAmount.Text = "Credit Amount"
        Me.LblCreditAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanCard
        '
        Me.PanCard.Controls.Add(Me.lblCrcardInteg)
        Me.PanCard.Controls.Add(Me.ChkCrCardInteg)
        Me.PanCard.Controls.Add(Me.TxtCardAc)
        Me.PanCard.Controls.Add(Me.LblCardSwipe)
        Me.PanCard.Controls.Add(Me.DgvCard_Denom)
        Me.PanCard.Controls.Add(Me.TxtCardSrChrgAmt)
        Me.PanCard.Controls.Add(Me.TxtCardTotal)
        Me.PanCard.Controls.Add(Me.LblCardTotal)
        Me.PanCard.Controls.Add(Me.TxtCardSrChrgPerc)
        Me.PanCard.Controls.Add(Me.LblCardSrChrg)
        Me.PanCard.Controls.Add(Me.CmdNo_04)
        Me.PanCard.Controls.Add(Me.CmdYes_04)
        Me.PanCard.Controls.Add(Me.TxtCardAmount)
        Me.PanCard.Controls.Add(Me.LblCardAmount)
        Me.PanCard.Controls.Add(Me.LblCardAc)
        Me.PanCard.Location = New System.Drawing.Point(-1, 655)
        Me.PanCard.Margin = New System.Windows.Forms.Padding(4)
        Me.PanCard.Name = "PanCard"
        Me.PanCard.Size = New System.Drawing.Size(532, 314)
        Me.PanCard.TabIndex = 76
        '
        'lblCrcardInteg
        '
        Me.lblCrcardInteg.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCrcardInteg.Location = New System.Drawing.Point(257, 196)
        Me.lblCrcardInteg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCrcardInteg.Name = "lblCrcardInteg"
        Me.lblCrcardInteg.Size = New System.Drawing.Size(252, 16)
        Me.lblCrcardInteg.TabIndex = 90
        Me.lblCrcardInteg.Text = "Disable Credit Card Integration"
        Me.lblCrcardInteg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCrcardInteg.Visible = False
        '
        'ChkCrCardInteg
        '
        Me.ChkCrCardInteg.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkCrCardInteg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkCrCardInteg.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkCrCardInteg.Location = New System.Drawing.Point(509, 197)
        Me.ChkCrCardInteg.Margin = New System.Windows.Forms.Padding(4)
        Me.ChkCrCardInteg.Name = "ChkCrCardInteg"
        Me.ChkCrCardInteg.Size = New System.Drawing.Size(17, 16)
        Me.ChkCrCardInteg.TabIndex = 89
        Me.ChkCrCardInteg.TabStop = False
        Me.ChkCrCardInteg.UseVisualStyleBackColor = True
        Me.ChkCrCardInteg.Visible = False
        '
        'TxtCardAc
        '
        Me.TxtCardAc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TxtCardAc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TxtCardAc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtCardAc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtCardAc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCardAc.FormattingEnabled = True
        Me.TxtCardAc.Location = New System.Drawing.Point(224, 47)
        Me.TxtCardAc.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCardAc.Name = "TxtCardAc"
        Me.TxtCardAc.Size = New System.Drawing.Size(228, 26)
        Me.TxtCardAc.TabIndex = 88
        '
        'LblCardSwipe
        '
        Me.LblCardSwipe.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCardSwipe.Location = New System.Drawing.Point(4, 196)
        Me.LblCardSwipe.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCardSwipe.Name = "LblCardSwipe"
        Me.LblCardSwipe.Size = New System.Drawing.Size(224, 16)
        Me.LblCardSwipe.TabIndex = 84
        Me.LblCardSwipe.Text = "F2 - Swipe Credit/Debit Card"
        Me.LblCardSwipe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DgvCard_Denom
        '
        Me.DgvCard_Denom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvCard_Denom.Location = New System.Drawing.Point(0, 215)
        Me.DgvCard_Denom.Margin = New System.Windows.Forms.Padding(4)
        Me.DgvCard_Denom.Name = "DgvCard_Denom"
        Me.DgvCard_Denom.RowHeadersWidth = 51
        Me.DgvCard_Denom.Size = New System.Drawing.Size(532, 86)
        Me.DgvCard_Denom.StandardTab = True
        Me.DgvCard_Denom.TabIndex = 83
        '
        'TxtCardSrChrgAmt
        '
        Me.TxtCardSrChrgAmt.After_Date = New Date(CType(0, Long))
        Me.TxtCardSrChrgAmt.After_Days = -1
        Me.TxtCardSrChrgAmt.Allow_Minus = False
        Me.TxtCardSrChrgAmt.Allow_UpperCase = False
        Me.TxtCardSrChrgAmt.AllowDouble_Quote = False
        Me.TxtCardSrChrgAmt.AllowSingle_Quote = False
        Me.TxtCardSrChrgAmt.Before_Date = New Date(CType(0, Long))
        Me.TxtCardSrChrgAmt.Before_Days = -1
        Me.TxtCardSrChrgAmt.Date_Validation_Error_Msg = ""
        Me.TxtCardSrChrgAmt.Date_Validation_Error_Msg_Title = ""
        Me.TxtCardSrChrgAmt.DecimalPlace = 2
        Me.TxtCardSrChrgAmt.DecimalRoundOff = 1
        Me.TxtCardSrChrgAmt.DownKey_Move_NextControl = True
        Me.TxtCardSrChrgAmt.EnterKey_Move_NextControl = True
        Me.TxtCardSrChrgAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCardSrChrgAmt.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCardSrChrgAmt.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCardSrChrgAmt.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCardSrChrgAmt.Help_Message_Text = ""
        Me.TxtCardSrChrgAmt.Location = New System.Drawing.Point(287, 118)
        Me.TxtCardSrChrgAmt.MaimumValue = 0.0R
        Me.TxtCardSrChrgAmt.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCardSrChrgAmt.Name = "TxtCardSrChrgAmt"
        Me.TxtCardSrChrgAmt.ReadOnly = True
        Me.TxtCardSrChrgAmt.Regional_Language = ""
        Me.TxtCardSrChrgAmt.Restrict_Background_Color = False
        Me.TxtCardSrChrgAmt.Size = New System.Drawing.Size(168, 24)
        Me.TxtCardSrChrgAmt.TabIndex = 75
        Me.TxtCardSrChrgAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCardSrChrgAmt.TextBackColor = System.Drawing.Color.White
        Me.TxtCardSrChrgAmt.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCardSrChrgAmt.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCardSrChrgAmt.TextForeColor = System.Drawing.Color.Black
        Me.TxtCardSrChrgAmt.UpKey_Move_NextControl = True
        Me.TxtCardSrChrgAmt.WaterMark_Text = ""
        '
        'TxtCardTotal
        '
        Me.TxtCardTotal.After_Date = New Date(CType(0, Long))
        Me.TxtCardTotal.After_Days = -1
        Me.TxtCardTotal.Allow_Minus = False
        Me.TxtCardTotal.Allow_UpperCase = False
        Me.TxtCardTotal.AllowDouble_Quote = False
        Me.TxtCardTotal.AllowSingle_Quote = False
        Me.TxtCardTotal.Before_Date = New Date(CType(0, Long))
        Me.TxtCardTotal.Before_Days = -1
        Me.TxtCardTotal.Date_Validation_Error_Msg = ""
        Me.TxtCardTotal.Date_Validation_Error_Msg_Title = ""
        Me.TxtCardTotal.DecimalPlace = 0
        Me.TxtCardTotal.DecimalRoundOff = 1
        Me.TxtCardTotal.DownKey_Move_NextControl = True
        Me.TxtCardTotal.EnterKey_Move_NextControl = True
        Me.TxtCardTotal.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCardTotal.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Integer_Number
        Me.TxtCardTotal.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCardTotal.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCardTotal.Help_Message_Text = ""
        Me.TxtCardTotal.Location = New System.Drawing.Point(224, 146)
        Me.TxtCardTotal.MaimumValue = 999999.0R
        Me.TxtCardTotal.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCardTotal.Name = "TxtCardTotal"
        Me.TxtCardTotal.ReadOnly = True
        Me.TxtCardTotal.Regional_Language = ""
        Me.TxtCardTotal.Restrict_Background_Color = False
        Me.TxtCardTotal.Size = New System.Drawing.Size(231, 27)
        Me.TxtCardTotal.TabIndex = 73
        Me.TxtCardTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCardTotal.TextBackColor = System.Drawing.Color.White
        Me.TxtCardTotal.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCardTotal.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCardTotal.TextForeColor = System.Drawing.Color.Black
        Me.TxtCardTotal.UpKey_Move_NextControl = True
        Me.TxtCardTotal.WaterMark_Text = ""
        '
        'LblCardTotal
        '
        Me.LblCardTotal.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCardTotal.Location = New System.Drawing.Point(61, 146)
        Me.LblCardTotal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCardTotal.Name = "LblCardTotal"
        Me.LblCardTotal.Size = New System.Drawing.Size(155, 26)
        Me.LblCardTotal.TabIndex = 74
        Me.LblCardTotal.Text = "Total Amount"
        Me.LblCardTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtCardSrChrgPerc
        '
        Me.TxtCardSrChrgPerc.After_Date = New Date(CType(0, Long))
        Me.TxtCardSrChrgPerc.After_Days = -1
        Me.TxtCardSrChrgPerc.Allow_Minus = False
        Me.TxtCardSrChrgPerc.Allow_UpperCase = False
        Me.TxtCardSrChrgPerc.AllowDouble_Quote = False
        Me.TxtCardSrChrgPerc.AllowSingle_Quote = False
        Me.TxtCardSrChrgPerc.Before_Date = New Date(CType(0, Long))
        Me.TxtCardSrChrgPerc.Before_Days = -1
        Me.TxtCardSrChrgPerc.Date_Validation_Error_Msg = ""
        Me.TxtCardSrChrgPerc.Date_Validation_Error_Msg_Title = ""
        Me.TxtCardSrChrgPerc.DecimalPlace = 2
        Me.TxtCardSrChrgPerc.DecimalRoundOff = 1
        Me.TxtCardSrChrgPerc.DownKey_Move_NextControl = True
        Me.TxtCardSrChrgPerc.EnterKey_Move_NextControl = True
        Me.TxtCardSrChrgPerc.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCardSrChrgPerc.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCardSrChrgPerc.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCardSrChrgPerc.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCardSrChrgPerc.Help_Message_Text = ""
        Me.TxtCardSrChrgPerc.Location = New System.Drawing.Point(224, 118)
        Me.TxtCardSrChrgPerc.MaimumValue = 100.0R
        Me.TxtCardSrChrgPerc.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCardSrChrgPerc.Name = "TxtCardSrChrgPerc"
        Me.TxtCardSrChrgPerc.ReadOnly = True
        Me.TxtCardSrChrgPerc.Regional_Language = ""
        Me.TxtCardSrChrgPerc.Restrict_Background_Color = False
        Me.TxtCardSrChrgPerc.Size = New System.Drawing.Size(53, 24)
        Me.TxtCardSrChrgPerc.TabIndex = 71
        Me.TxtCardSrChrgPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCardSrChrgPerc.TextBackColor = System.Drawing.Color.White
        Me.TxtCardSrChrgPerc.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCardSrChrgPerc.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCardSrChrgPerc.TextForeColor = System.Drawing.Color.Black
        Me.TxtCardSrChrgPerc.UpKey_Move_NextControl = True
        Me.TxtCardSrChrgPerc.WaterMark_Text = ""
        '
        'LblCardSrChrg
        '
        Me.LblCardSrChrg.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCardSrChrg.Location = New System.Drawing.Point(61, 118)
        Me.LblCardSrChrg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCardSrChrg.Name = "LblCardSrChrg"
        Me.LblCardSrChrg.Size = New System.Drawing.Size(155, 26)
        Me.LblCardSrChrg.TabIndex = 72
        Me.LblCardSrChrg.Text = "Service %"
        Me.LblCardSrChrg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmdNo_04
        '
        Me.CmdNo_04.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdNo_04.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNo_04.Location = New System.Drawing.Point(145, 6)
        Me.CmdNo_04.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdNo_04.Name = "CmdNo_04"
        Me.CmdNo_04.Size = New System.Drawing.Size(133, 37)
        Me.CmdNo_04.TabIndex = 70
        Me.CmdNo_04.Text = "&Exit"
        Me.CmdNo_04.UseVisualStyleBackColor = False
        '
        'CmdYes_04
        '
        Me.CmdYes_04.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdYes_04.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdYes_04.Location = New System.Drawing.Point(4, 6)
        Me.CmdYes_04.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdYes_04.Name = "CmdYes_04"
        Me.CmdYes_04.Size = New System.Drawing.Size(133, 37)
        Me.CmdYes_04.TabIndex = 69
        Me.CmdYes_04.Text = "&Done"
        Me.CmdYes_04.UseVisualStyleBackColor = False
        '
        'TxtCardAmount
        '
        Me.TxtCardAmount.After_Date = New Date(CType(0, Long))
        Me.TxtCardAmount.After_Days = -1
        Me.TxtCardAmount.Allow_Minus = False
        Me.TxtCardAmount.Allow_UpperCase = False
        Me.TxtCardAmount.AllowDouble_Quote = False
        Me.TxtCardAmount.AllowSingle_Quote = False
        Me.TxtCardAmount.Before_Date = New Date(CType(0, Long))
        Me.TxtCardAmount.Before_Days = -1
        Me.TxtCardAmount.Date_Validation_Error_Msg = ""
        Me.TxtCardAmount.Date_Validation_Error_Msg_Title = ""
        Me.TxtCardAmount.DecimalPlace = 2
        Me.TxtCardAmount.DecimalRoundOff = 1
        Me.TxtCardAmount.DownKey_Move_NextControl = True
        Me.TxtCardAmount.EnterKey_Move_NextControl = True
        Me.TxtCardAmount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCardAmount.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCardAmount.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCardAmount.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCardAmount.Help_Message_Text = ""
        Me.TxtCardAmount.Location = New System.Drawing.Point(224, 90)
        Me.TxtCardAmount.MaimumValue = 99999999.0R
        Me.TxtCardAmount.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCardAmount.Name = "TxtCardAmount"
        Me.TxtCardAmount.Regional_Language = ""
        Me.TxtCardAmount.Restrict_Background_Color = False
        Me.TxtCardAmount.Size = New System.Drawing.Size(231, 24)
        Me.TxtCardAmount.TabIndex = 7
        Me.TxtCardAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCardAmount.TextBackColor = System.Drawing.Color.White
        Me.TxtCardAmount.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCardAmount.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCardAmount.TextForeColor = System.Drawing.Color.Black
        Me.TxtCardAmount.UpKey_Move_NextControl = True
        Me.TxtCardAmount.WaterMark_Text = ""
        '
        'LblCardAmount
        '
        Me.LblCardAmount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCardAmount.Location = New System.Drawing.Point(61, 90)
        Me.LblCardAmount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCardAmount.Name = "LblCardAmount"
        Me.LblCardAmount.Size = New System.Drawing.Size(155, 26)
        Me.LblCardAmount.TabIndex = 9
        Me.LblCardAmount.Text = "Amount"
        Me.LblCardAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblCardAc
        '
        Me.LblCardAc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCardAc.Location = New System.Drawing.Point(61, 47)
        Me.LblCardAc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCardAc.Name = "LblCardAc"
        Me.LblCardAc.Size = New System.Drawing.Size(155, 28)
        Me.LblCardAc.TabIndex = 8
        Me.LblCardAc.Text = "Cr.Card A/c"
        Me.LblCardAc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanCoupon
        '
        Me.PanCoupon.Controls.Add(Me.TxtCouponAc)
        Me.PanCoupon.Controls.Add(Me.TxtCouponTotal)
        Me.PanCoupon.Controls.Add(Me.DgvCoupon_Denom)
        Me.PanCoupon.Controls.Add(Me.TxtCouponSerial)
        Me.PanCoupon.Controls.Add(Me.TxtCouponCount)
        Me.PanCoupon.Controls.Add(Me.LblCouponSerial)
        Me.PanCoupon.Controls.Add(Me.LblCouponCount)
        Me.PanCoupon.Controls.Add(Me.TxtCouponValue)
        Me.PanCoupon.Controls.Add(Me.LblCouponValue)
        Me.PanCoupon.Controls.Add(Me.TxtCouponSrChrgAmt)
        Me.PanCoupon.Controls.Add(Me.TxtCouponTobeRecd)
        Me.PanCoupon.Controls.Add(Me.LblCouponTobeRecd)
        Me.PanCoupon.Controls.Add(Me.TxtCouponSrChrgPerc)
        Me.PanCoupon.Controls.Add(Me.LblCouponSrChrg)
        Me.PanCoupon.Controls.Add(Me.CmdNo_05)
        Me.PanCoupon.Controls.Add(Me.CmdYes_05)
        Me.PanCoupon.Controls.Add(Me.TxtCouponAmount)
        Me.PanCoupon.Controls.Add(Me.LblCouponAmount)
        Me.PanCoupon.Controls.Add(Me.LblCouponAc)
        Me.PanCoupon.Location = New System.Drawing.Point(-1, 334)
        Me.PanCoupon.Margin = New System.Windows.Forms.Padding(4)
        Me.PanCoupon.Name = "PanCoupon"
        Me.PanCoupon.Size = New System.Drawing.Size(532, 314)
        Me.PanCoupon.TabIndex = 75
        '
        'TxtCouponAc
        '
        Me.TxtCouponAc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TxtCouponAc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TxtCouponAc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtCouponAc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtCouponAc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponAc.FormattingEnabled = True
        Me.TxtCouponAc.Location = New System.Drawing.Point(227, 47)
        Me.TxtCouponAc.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCouponAc.Name = "TxtCouponAc"
        Me.TxtCouponAc.Size = New System.Drawing.Size(228, 26)
        Me.TxtCouponAc.TabIndex = 86
        '
        'TxtCouponTotal
        '
        Me.TxtCouponTotal.After_Date = New Date(CType(0, Long))
        Me.TxtCouponTotal.After_Days = -1
        Me.TxtCouponTotal.Allow_Minus = False
        Me.TxtCouponTotal.Allow_UpperCase = False
        Me.TxtCouponTotal.AllowDouble_Quote = False
        Me.TxtCouponTotal.AllowSingle_Quote = False
        Me.TxtCouponTotal.Before_Date = New Date(CType(0, Long))
        Me.TxtCouponTotal.Before_Days = -1
        Me.TxtCouponTotal.Date_Validation_Error_Msg = ""
        Me.TxtCouponTotal.Date_Validation_Error_Msg_Title = ""
        Me.TxtCouponTotal.DecimalPlace = 0
        Me.TxtCouponTotal.DecimalRoundOff = 1
        Me.TxtCouponTotal.DownKey_Move_NextControl = True
        Me.TxtCouponTotal.EnterKey_Move_NextControl = True
        Me.TxtCouponTotal.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponTotal.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Integer_Number
        Me.TxtCouponTotal.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCouponTotal.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCouponTotal.Help_Message_Text = ""
        Me.TxtCouponTotal.Location = New System.Drawing.Point(224, 244)
        Me.TxtCouponTotal.MaimumValue = 999999.0R
        Me.TxtCouponTotal.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCouponTotal.Name = "TxtCouponTotal"
        Me.TxtCouponTotal.Regional_Language = ""
        Me.TxtCouponTotal.Restrict_Background_Color = False
        Me.TxtCouponTotal.Size = New System.Drawing.Size(231, 27)
        Me.TxtCouponTotal.TabIndex = 85
        Me.TxtCouponTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCouponTotal.TextBackColor = System.Drawing.Color.White
        Me.TxtCouponTotal.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCouponTotal.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCouponTotal.TextForeColor = System.Drawing.Color.Black
        Me.TxtCouponTotal.UpKey_Move_NextControl = True
        Me.TxtCouponTotal.Visible = False
        Me.TxtCouponTotal.WaterMark_Text = ""
        '
        'DgvCoupon_Denom
        '
        Me.DgvCoupon_Denom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvCoupon_Denom.Location = New System.Drawing.Point(0, 215)
        Me.DgvCoupon_Denom.Margin = New System.Windows.Forms.Padding(4)
        Me.DgvCoupon_Denom.Name = "DgvCoupon_Denom"
        Me.DgvCoupon_Denom.RowHeadersWidth = 51
        Me.DgvCoupon_Denom.Size = New System.Drawing.Size(532, 86)
        Me.DgvCoupon_Denom.StandardTab = True
        Me.DgvCoupon_Denom.TabIndex = 83
        '
        'TxtCouponSerial
        '
        Me.TxtCouponSerial.After_Date = New Date(CType(0, Long))
        Me.TxtCouponSerial.After_Days = -1
        Me.TxtCouponSerial.Allow_Minus = False
        Me.TxtCouponSerial.Allow_UpperCase = False
        Me.TxtCouponSerial.AllowDouble_Quote = False
        Me.TxtCouponSerial.AllowSingle_Quote = False
        Me.TxtCouponSerial.Before_Date = New Date(CType(0, Long))
        Me.TxtCouponSerial.Before_Days = -1
        Me.TxtCouponSerial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCouponSerial.Date_Validation_Error_Msg = ""
        Me.TxtCouponSerial.Date_Validation_Error_Msg_Title = ""
        Me.TxtCouponSerial.DecimalPlace = 0
        Me.TxtCouponSerial.DecimalRoundOff = 1
        Me.TxtCouponSerial.DownKey_Move_NextControl = True
        Me.TxtCouponSerial.EnterKey_Move_NextControl = True
        Me.TxtCouponSerial.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponSerial.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency
        Me.TxtCouponSerial.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCouponSerial.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCouponSerial.Help_Message_Text = ""
        Me.TxtCouponSerial.Location = New System.Drawing.Point(429, 186)
        Me.TxtCouponSerial.MaimumValue = 0.0R
        Me.TxtCouponSerial.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCouponSerial.MaxLength = 20
        Me.TxtCouponSerial.Name = "TxtCouponSerial"
        Me.TxtCouponSerial.Regional_Language = ""
        Me.TxtCouponSerial.Restrict_Background_Color = False
        Me.TxtCouponSerial.Size = New System.Drawing.Size(98, 24)
        Me.TxtCouponSerial.TabIndex = 82
        Me.TxtCouponSerial.TextBackColor = System.Drawing.Color.White
        Me.TxtCouponSerial.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCouponSerial.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCouponSerial.TextForeColor = System.Drawing.Color.Black
        Me.TxtCouponSerial.UpKey_Move_NextControl = True
        Me.TxtCouponSerial.Visible = False
        Me.TxtCouponSerial.WaterMark_Text = ""
        '
        'TxtCouponCount
        '
        Me.TxtCouponCount.After_Date = New Date(CType(0, Long))
        Me.TxtCouponCount.After_Days = -1
        Me.TxtCouponCount.Allow_Minus = False
        Me.TxtCouponCount.Allow_UpperCase = False
        Me.TxtCouponCount.AllowDouble_Quote = False
        Me.TxtCouponCount.AllowSingle_Quote = False
        Me.TxtCouponCount.Before_Date = New Date(CType(0, Long))
        Me.TxtCouponCount.Before_Days = -1
        Me.TxtCouponCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCouponCount.Date_Validation_Error_Msg = ""
        Me.TxtCouponCount.Date_Validation_Error_Msg_Title = ""
        Me.TxtCouponCount.DecimalPlace = 0
        Me.TxtCouponCount.DecimalRoundOff = 1
        Me.TxtCouponCount.DownKey_Move_NextControl = True
        Me.TxtCouponCount.EnterKey_Move_NextControl = True
        Me.TxtCouponCount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponCount.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Integer_Number
        Me.TxtCouponCount.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCouponCount.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCouponCount.Help_Message_Text = ""
        Me.TxtCouponCount.Location = New System.Drawing.Point(352, 186)
        Me.TxtCouponCount.MaimumValue = 999.0R
        Me.TxtCouponCount.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCouponCount.Name = "TxtCouponCount"
        Me.TxtCouponCount.Regional_Language = ""
        Me.TxtCouponCount.Restrict_Background_Color = False
        Me.TxtCouponCount.Size = New System.Drawing.Size(58, 24)
        Me.TxtCouponCount.TabIndex = 80
        Me.TxtCouponCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCouponCount.TextBackColor = System.Drawing.Color.White
        Me.TxtCouponCount.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCouponCount.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCouponCount.TextForeColor = System.Drawing.Color.Black
        Me.TxtCouponCount.UpKey_Move_NextControl = True
        Me.TxtCouponCount.WaterMark_Text = ""
        '
        'LblCouponSerial
        '
        Me.LblCouponSerial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblCouponSerial.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCouponSerial.Location = New System.Drawing.Point(367, 186)
        Me.LblCouponSerial.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCouponSerial.Name = "LblCouponSerial"
        Me.LblCouponSerial.Size = New System.Drawing.Size(67, 25)
        Me.LblCouponSerial.TabIndex = 79
        Me.LblCouponSerial.Text = " Serial"
        Me.LblCouponSerial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblCouponSerial.Visible = False
        '
        'LblCouponCount
        '
        Me.LblCouponCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblCouponCount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCouponCount.Location = New System.Drawing.Point(287, 186)
        Me.LblCouponCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCouponCount.Name = "LblCouponCount"
        Me.LblCouponCount.Size = New System.Drawing.Size(67, 25)
        Me.LblCouponCount.TabIndex = 78
        Me.LblCouponCount.Text = " Count"
        Me.LblCouponCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtCouponValue
        '
        Me.TxtCouponValue.After_Date = New Date(CType(0, Long))
        Me.TxtCouponValue.After_Days = -1
        Me.TxtCouponValue.Allow_Minus = False
        Me.TxtCouponValue.Allow_UpperCase = False
        Me.TxtCouponValue.AllowDouble_Quote = False
        Me.TxtCouponValue.AllowSingle_Quote = False
        Me.TxtCouponValue.Before_Date = New Date(CType(0, Long))
        Me.TxtCouponValue.Before_Days = -1
        Me.TxtCouponValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCouponValue.Date_Validation_Error_Msg = ""
        Me.TxtCouponValue.Date_Validation_Error_Msg_Title = ""
        Me.TxtCouponValue.DecimalPlace = 2
        Me.TxtCouponValue.DecimalRoundOff = 1
        Me.TxtCouponValue.DownKey_Move_NextControl = True
        Me.TxtCouponValue.EnterKey_Move_NextControl = False
        Me.TxtCouponValue.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponValue.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCouponValue.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCouponValue.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCouponValue.Help_Message_Text = ""
        Me.TxtCouponValue.Location = New System.Drawing.Point(65, 186)
        Me.TxtCouponValue.MaimumValue = 99999.0R
        Me.TxtCouponValue.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCouponValue.Name = "TxtCouponValue"
        Me.TxtCouponValue.Regional_Language = ""
        Me.TxtCouponValue.Restrict_Background_Color = False
        Me.TxtCouponValue.Size = New System.Drawing.Size(223, 24)
        Me.TxtCouponValue.TabIndex = 76
        Me.TxtCouponValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCouponValue.TextBackColor = System.Drawing.Color.White
        Me.TxtCouponValue.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCouponValue.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCouponValue.TextForeColor = System.Drawing.Color.Black
        Me.TxtCouponValue.UpKey_Move_NextControl = True
        Me.TxtCouponValue.WaterMark_Text = ""
        '
        'LblCouponValue
        '
        Me.LblCouponValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblCouponValue.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCouponValue.Location = New System.Drawing.Point(4, 186)
        Me.LblCouponValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCouponValue.Name = "LblCouponValue"
        Me.LblCouponValue.Size = New System.Drawing.Size(62, 25)
        Me.LblCouponValue.TabIndex = 77
        Me.LblCouponValue.Text = "Value"
        Me.LblCouponValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtCouponSrChrgAmt
        '
        Me.TxtCouponSrChrgAmt.After_Date = New Date(CType(0, Long))
        Me.TxtCouponSrChrgAmt.After_Days = -1
        Me.TxtCouponSrChrgAmt.Allow_Minus = False
        Me.TxtCouponSrChrgAmt.Allow_UpperCase = False
        Me.TxtCouponSrChrgAmt.AllowDouble_Quote = False
        Me.TxtCouponSrChrgAmt.AllowSingle_Quote = False
        Me.TxtCouponSrChrgAmt.Before_Date = New Date(CType(0, Long))
        Me.TxtCouponSrChrgAmt.Before_Days = -1
        Me.TxtCouponSrChrgAmt.Date_Validation_Error_Msg = ""
        Me.TxtCouponSrChrgAmt.Date_Validation_Error_Msg_Title = ""
        Me.TxtCouponSrChrgAmt.DecimalPlace = 2
        Me.TxtCouponSrChrgAmt.DecimalRoundOff = 1
        Me.TxtCouponSrChrgAmt.DownKey_Move_NextControl = True
        Me.TxtCouponSrChrgAmt.EnterKey_Move_NextControl = True
        Me.TxtCouponSrChrgAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponSrChrgAmt.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCouponSrChrgAmt.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCouponSrChrgAmt.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCouponSrChrgAmt.Help_Message_Text = ""
        Me.TxtCouponSrChrgAmt.Location = New System.Drawing.Point(287, 118)
        Me.TxtCouponSrChrgAmt.MaimumValue = 0.0R
        Me.TxtCouponSrChrgAmt.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCouponSrChrgAmt.Name = "TxtCouponSrChrgAmt"
        Me.TxtCouponSrChrgAmt.ReadOnly = True
        Me.TxtCouponSrChrgAmt.Regional_Language = ""
        Me.TxtCouponSrChrgAmt.Restrict_Background_Color = False
        Me.TxtCouponSrChrgAmt.Size = New System.Drawing.Size(168, 24)
        Me.TxtCouponSrChrgAmt.TabIndex = 75
        Me.TxtCouponSrChrgAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCouponSrChrgAmt.TextBackColor = System.Drawing.Color.White
        Me.TxtCouponSrChrgAmt.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCouponSrChrgAmt.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCouponSrChrgAmt.TextForeColor = System.Drawing.Color.Black
        Me.TxtCouponSrChrgAmt.UpKey_Move_NextControl = True
        Me.TxtCouponSrChrgAmt.WaterMark_Text = ""
        '
        'TxtCouponTobeRecd
        '
        Me.TxtCouponTobeRecd.After_Date = New Date(CType(0, Long))
        Me.TxtCouponTobeRecd.After_Days = -1
        Me.TxtCouponTobeRecd.Allow_Minus = False
        Me.TxtCouponTobeRecd.Allow_UpperCase = False
        Me.TxtCouponTobeRecd.AllowDouble_Quote = False
        Me.TxtCouponTobeRecd.AllowSingle_Quote = False
        Me.TxtCouponTobeRecd.Before_Date = New Date(CType(0, Long))
        Me.TxtCouponTobeRecd.Before_Days = -1
        Me.TxtCouponTobeRecd.Date_Validation_Error_Msg = ""
        Me.TxtCouponTobeRecd.Date_Validation_Error_Msg_Title = ""
        Me.TxtCouponTobeRecd.DecimalPlace = 0
        Me.TxtCouponTobeRecd.DecimalRoundOff = 1
        Me.TxtCouponTobeRecd.DownKey_Move_NextControl = True
        Me.TxtCouponTobeRecd.EnterKey_Move_NextControl = True
        Me.TxtCouponTobeRecd.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponTobeRecd.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Integer_Number
        Me.TxtCouponTobeRecd.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCouponTobeRecd.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCouponTobeRecd.Help_Message_Text = ""
        Me.TxtCouponTobeRecd.Location = New System.Drawing.Point(224, 146)
        Me.TxtCouponTobeRecd.MaimumValue = 999999.0R
        Me.TxtCouponTobeRecd.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCouponTobeRecd.Name = "TxtCouponTobeRecd"
        Me.TxtCouponTobeRecd.ReadOnly = True
        Me.TxtCouponTobeRecd.Regional_Language = ""
        Me.TxtCouponTobeRecd.Restrict_Background_Color = False
        Me.TxtCouponTobeRecd.Size = New System.Drawing.Size(231, 27)
        Me.TxtCouponTobeRecd.TabIndex = 73
        Me.TxtCouponTobeRecd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCouponTobeRecd.TextBackColor = System.Drawing.Color.White
        Me.TxtCouponTobeRecd.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCouponTobeRecd.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCouponTobeRecd.TextForeColor = System.Drawing.Color.Black
        Me.TxtCouponTobeRecd.UpKey_Move_NextControl = True
        Me.TxtCouponTobeRecd.WaterMark_Text = ""
        '
        'LblCouponTobeRecd
        '
        Me.LblCouponTobeRecd.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCouponTobeRecd.Location = New System.Drawing.Point(61, 146)
        Me.LblCouponTobeRecd.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCouponTobeRecd.Name = "LblCouponTobeRecd"
        Me.LblCouponTobeRecd.Size = New System.Drawing.Size(155, 26)
        Me.LblCouponTobeRecd.TabIndex = 74
        Me.LblCouponTobeRecd.Text = "To be received"
        Me.LblCouponTobeRecd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtCouponSrChrgPerc
        '
        Me.TxtCouponSrChrgPerc.After_Date = New Date(CType(0, Long))
        Me.TxtCouponSrChrgPerc.After_Days = -1
        Me.TxtCouponSrChrgPerc.Allow_Minus = False
        Me.TxtCouponSrChrgPerc.Allow_UpperCase = False
        Me.TxtCouponSrChrgPerc.AllowDouble_Quote = False
        Me.TxtCouponSrChrgPerc.AllowSingle_Quote = False
        Me.TxtCouponSrChrgPerc.Before_Date = New Date(CType(0, Long))
        Me.TxtCouponSrChrgPerc.Before_Days = -1
        Me.TxtCouponSrChrgPerc.Date_Validation_Error_Msg = ""
        Me.TxtCouponSrChrgPerc.Date_Validation_Error_Msg_Title = ""
        Me.TxtCouponSrChrgPerc.DecimalPlace = 2
        Me.TxtCouponSrChrgPerc.DecimalRoundOff = 1
        Me.TxtCouponSrChrgPerc.DownKey_Move_NextControl = True
        Me.TxtCouponSrChrgPerc.EnterKey_Move_NextControl = True
        Me.TxtCouponSrChrgPerc.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponSrChrgPerc.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCouponSrChrgPerc.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCouponSrChrgPerc.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCouponSrChrgPerc.Help_Message_Text = ""
        Me.TxtCouponSrChrgPerc.Location = New System.Drawing.Point(224, 118)
        Me.TxtCouponSrChrgPerc.MaimumValue = 100.0R
        Me.TxtCouponSrChrgPerc.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCouponSrChrgPerc.Name = "TxtCouponSrChrgPerc"
        Me.TxtCouponSrChrgPerc.ReadOnly = True
        Me.TxtCouponSrChrgPerc.Regional_Language = ""
        Me.TxtCouponSrChrgPerc.Restrict_Background_Color = False
        Me.TxtCouponSrChrgPerc.Size = New System.Drawing.Size(53, 24)
        Me.TxtCouponSrChrgPerc.TabIndex = 71
        Me.TxtCouponSrChrgPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCouponSrChrgPerc.TextBackColor = System.Drawing.Color.White
        Me.TxtCouponSrChrgPerc.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCouponSrChrgPerc.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCouponSrChrgPerc.TextForeColor = System.Drawing.Color.Black
        Me.TxtCouponSrChrgPerc.UpKey_Move_NextControl = True
        Me.TxtCouponSrChrgPerc.WaterMark_Text = ""
        '
        'LblCouponSrChrg
        '
        Me.LblCouponSrChrg.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCouponSrChrg.Location = New System.Drawing.Point(61, 118)
        Me.LblCouponSrChrg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCouponSrChrg.Name = "LblCouponSrChrg"
        Me.LblCouponSrChrg.Size = New System.Drawing.Size(155, 26)
        Me.LblCouponSrChrg.TabIndex = 72
        Me.LblCouponSrChrg.Text = "Service %"
        Me.LblCouponSrChrg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmdNo_05
        '
        Me.CmdNo_05.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdNo_05.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNo_05.Location = New System.Drawing.Point(145, 6)
        Me.CmdNo_05.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdNo_05.Name = "CmdNo_05"
        Me.CmdNo_05.Size = New System.Drawing.Size(133, 37)
        Me.CmdNo_05.TabIndex = 70
        Me.CmdNo_05.Text = "&Exit"
        Me.CmdNo_05.UseVisualStyleBackColor = False
        '
        'CmdYes_05
        '
        Me.CmdYes_05.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdYes_05.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdYes_05.Location = New System.Drawing.Point(4, 6)
        Me.CmdYes_05.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdYes_05.Name = "CmdYes_05"
        Me.CmdYes_05.Size = New System.Drawing.Size(133, 37)
        Me.CmdYes_05.TabIndex = 69
        Me.CmdYes_05.Text = "&Done"
        Me.CmdYes_05.UseVisualStyleBackColor = False
        '
        'TxtCouponAmount
        '
        Me.TxtCouponAmount.After_Date = New Date(CType(0, Long))
        Me.TxtCouponAmount.After_Days = -1
        Me.TxtCouponAmount.Allow_Minus = False
        Me.TxtCouponAmount.Allow_UpperCase = False
        Me.TxtCouponAmount.AllowDouble_Quote = False
        Me.TxtCouponAmount.AllowSingle_Quote = False
        Me.TxtCouponAmount.Before_Date = New Date(CType(0, Long))
        Me.TxtCouponAmount.Before_Days = -1
        Me.TxtCouponAmount.Date_Validation_Error_Msg = ""
        Me.TxtCouponAmount.Date_Validation_Error_Msg_Title = ""
        Me.TxtCouponAmount.DecimalPlace = 2
        Me.TxtCouponAmount.DecimalRoundOff = 1
        Me.TxtCouponAmount.DownKey_Move_NextControl = True
        Me.TxtCouponAmount.EnterKey_Move_NextControl = True
        Me.TxtCouponAmount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCouponAmount.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCouponAmount.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCouponAmount.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCouponAmount.Help_Message_Text = ""
        Me.TxtCouponAmount.Location = New System.Drawing.Point(224, 90)
        Me.TxtCouponAmount.MaimumValue = 99999999.0R
        Me.TxtCouponAmount.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCouponAmount.Name = "TxtCouponAmount"
        Me.TxtCouponAmount.ReadOnly = True
        Me.TxtCouponAmount.Regional_Language = ""
        Me.TxtCouponAmount.Restrict_Background_Color = False
        Me.TxtCouponAmount.Size = New System.Drawing.Size(231, 24)
        Me.TxtCouponAmount.TabIndex = 7
        Me.TxtCouponAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCouponAmount.TextBackColor = System.Drawing.Color.White
        Me.TxtCouponAmount.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCouponAmount.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCouponAmount.TextForeColor = System.Drawing.Color.Black
        Me.TxtCouponAmount.UpKey_Move_NextControl = True
        Me.TxtCouponAmount.WaterMark_Text = ""
        '
        'LblCouponAmount
        '
        Me.LblCouponAmount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCouponAmount.Location = New System.Drawing.Point(61, 90)
        Me.LblCouponAmount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCouponAmount.Name = "LblCouponAmount"
        Me.LblCouponAmount.Size = New System.Drawing.Size(155, 26)
        Me.LblCouponAmount.TabIndex = 9
        Me.LblCouponAmount.Text = "Amount"
        Me.LblCouponAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblCouponAc
        '
        Me.LblCouponAc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCouponAc.Location = New System.Drawing.Point(61, 47)
        Me.LblCouponAc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCouponAc.Name = "LblCouponAc"
        Me.LblCouponAc.Size = New System.Drawing.Size(155, 28)
        Me.LblCouponAc.TabIndex = 8
        Me.LblCouponAc.Text = "Coupon A/c"
        Me.LblCouponAc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanChq
        '
        Me.PanChq.Controls.Add(Me.TxtChqDate)
        Me.PanChq.Controls.Add(Me.TxtChqNo)
        Me.PanChq.Controls.Add(Me.LblChqNo)
        Me.PanChq.Controls.Add(Me.LblChqDate)
        Me.PanChq.Controls.Add(Me.CmdNo_02)
        Me.PanChq.Controls.Add(Me.CmdYes_02)
        Me.PanChq.Controls.Add(Me.TxtChqBankName)
        Me.PanChq.Controls.Add(Me.TxtChqAmount)
        Me.PanChq.Controls.Add(Me.LblChqBankName)
        Me.PanChq.Controls.Add(Me.LblChqAmount)
        Me.PanChq.Location = New System.Drawing.Point(1, 145)
        Me.PanChq.Margin = New System.Windows.Forms.Padding(4)
        Me.PanChq.Name = "PanChq"
        Me.PanChq.Size = New System.Drawing.Size(532, 181)
        Me.PanChq.TabIndex = 74
        '
        'TxtChqDate
        '
        Me.TxtChqDate.CalendarMonthBackground = System.Drawing.SystemColors.InactiveCaption
        Me.TxtChqDate.CustomFormat = "dd/MM/yyyy"
        Me.TxtChqDate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtChqDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TxtChqDate.Location = New System.Drawing.Point(224, 118)
        Me.TxtChqDate.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtChqDate.Name = "TxtChqDate"
        Me.TxtChqDate.Size = New System.Drawing.Size(231, 24)
        Me.TxtChqDate.TabIndex = 75
        Me.TxtChqDate.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'TxtChqNo
        '
        Me.TxtChqNo.After_Date = New Date(CType(0, Long))
        Me.TxtChqNo.After_Days = -1
        Me.TxtChqNo.Allow_Minus = False
        Me.TxtChqNo.Allow_UpperCase = False
        Me.TxtChqNo.AllowDouble_Quote = False
        Me.TxtChqNo.AllowSingle_Quote = False
        Me.TxtChqNo.Before_Date = New Date(CType(0, Long))
        Me.TxtChqNo.Before_Days = -1
        Me.TxtChqNo.Date_Validation_Error_Msg = ""
        Me.TxtChqNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtChqNo.DecimalPlace = 0
        Me.TxtChqNo.DecimalRoundOff = 1
        Me.TxtChqNo.DownKey_Move_NextControl = True
        Me.TxtChqNo.EnterKey_Move_NextControl = True
        Me.TxtChqNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtChqNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Integer_Number
        Me.TxtChqNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtChqNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtChqNo.Help_Message_Text = ""
        Me.TxtChqNo.Location = New System.Drawing.Point(224, 146)
        Me.TxtChqNo.MaimumValue = 0.0R
        Me.TxtChqNo.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtChqNo.MaxLength = 6
        Me.TxtChqNo.Name = "TxtChqNo"
        Me.TxtChqNo.Regional_Language = ""
        Me.TxtChqNo.Restrict_Background_Color = False
        Me.TxtChqNo.Size = New System.Drawing.Size(231, 24)
        Me.TxtChqNo.TabIndex = 73
        Me.TxtChqNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtChqNo.TextBackColor = System.Drawing.Color.White
        Me.TxtChqNo.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtChqNo.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtChqNo.TextForeColor = System.Drawing.Color.Black
        Me.TxtChqNo.UpKey_Move_NextControl = True
        Me.TxtChqNo.WaterMark_Text = ""
        '
        'LblChqNo
        '
        Me.LblChqNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChqNo.Location = New System.Drawing.Point(61, 146)
        Me.LblChqNo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblChqNo.Name = "LblChqNo"
        Me.LblChqNo.Size = New System.Drawing.Size(155, 26)
        Me.LblChqNo.TabIndex = 74
        Me.LblChqNo.Text = "Cheque No"
        Me.LblChqNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblChqDate
        '
        Me.LblChqDate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChqDate.Location = New System.Drawing.Point(61, 118)
        Me.LblChqDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblChqDate.Name = "LblChqDate"
        Me.LblChqDate.Size = New System.Drawing.Size(155, 26)
        Me.LblChqDate.TabIndex = 72
        Me.LblChqDate.Text = "Cheque Date"
        Me.LblChqDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmdNo_02
        '
        Me.CmdNo_02.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdNo_02.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNo_02.Location = New System.Drawing.Point(145, 6)
        Me.CmdNo_02.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdNo_02.Name = "CmdNo_02"
        Me.CmdNo_02.Size = New System.Drawing.Size(133, 37)
        Me.CmdNo_02.TabIndex = 70
        Me.CmdNo_02.Text = "&Exit"
        Me.CmdNo_02.UseVisualStyleBackColor = False
        '
        'CmdYes_02
        '
        Me.CmdYes_02.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdYes_02.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdYes_02.Location = New System.Drawing.Point(4, 6)
        Me.CmdYes_02.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdYes_02.Name = "CmdYes_02"
        Me.CmdYes_02.Size = New System.Drawing.Size(133, 37)
        Me.CmdYes_02.TabIndex = 69
        Me.CmdYes_02.Text = "&Done"
        Me.CmdYes_02.UseVisualStyleBackColor = False
        '
        'TxtChqBankName
        '
        Me.TxtChqBankName.After_Date = New Date(CType(0, Long))
        Me.TxtChqBankName.After_Days = -1
        Me.TxtChqBankName.Allow_Minus = False
        Me.TxtChqBankName.Allow_UpperCase = False
        Me.TxtChqBankName.AllowDouble_Quote = False
        Me.TxtChqBankName.AllowSingle_Quote = False
        Me.TxtChqBankName.Before_Date = New Date(CType(0, Long))
        Me.TxtChqBankName.Before_Days = -1
        Me.TxtChqBankName.Date_Validation_Error_Msg = ""
        Me.TxtChqBankName.Date_Validation_Error_Msg_Title = ""
        Me.TxtChqBankName.DecimalPlace = 0
        Me.TxtChqBankName.DecimalRoundOff = 1
        Me.TxtChqBankName.DownKey_Move_NextControl = True
        Me.TxtChqBankName.EnterKey_Move_NextControl = True
        Me.TxtChqBankName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtChqBankName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency
        Me.TxtChqBankName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtChqBankName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtChqBankName.Help_Message_Text = ""
        Me.TxtChqBankName.Location = New System.Drawing.Point(224, 90)
        Me.TxtChqBankName.MaimumValue = 0.0R
        Me.TxtChqBankName.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtChqBankName.MaxLength = 20
        Me.TxtChqBankName.Name = "TxtChqBankName"
        Me.TxtChqBankName.Regional_Language = ""
        Me.TxtChqBankName.Restrict_Background_Color = False
        Me.TxtChqBankName.Size = New System.Drawing.Size(231, 24)
        Me.TxtChqBankName.TabIndex = 7
        Me.TxtChqBankName.TextBackColor = System.Drawing.Color.White
        Me.TxtChqBankName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtChqBankName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtChqBankName.TextForeColor = System.Drawing.Color.Black
        Me.TxtChqBankName.UpKey_Move_NextControl = True
        Me.TxtChqBankName.WaterMark_Text = ""
        '
        'TxtChqAmount
        '
        Me.TxtChqAmount.After_Date = New Date(CType(0, Long))
        Me.TxtChqAmount.After_Days = -1
        Me.TxtChqAmount.Allow_Minus = False
        Me.TxtChqAmount.Allow_UpperCase = False
        Me.TxtChqAmount.AllowDouble_Quote = False
        Me.TxtChqAmount.AllowSingle_Quote = False
        Me.TxtChqAmount.Before_Date = New Date(CType(0, Long))
        Me.TxtChqAmount.Before_Days = -1
        Me.TxtChqAmount.Date_Validation_Error_Msg = ""
        Me.TxtChqAmount.Date_Validation_Error_Msg_Title = ""
        Me.TxtChqAmount.DecimalPlace = 2
        Me.TxtChqAmount.DecimalRoundOff = 1
        Me.TxtChqAmount.DownKey_Move_NextControl = True
        Me.TxtChqAmount.EnterKey_Move_NextControl = True
        Me.TxtChqAmount.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtChqAmount.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtChqAmount.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtChqAmount.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtChqAmount.Help_Message_Text = ""
        Me.TxtChqAmount.Location = New System.Drawing.Point(224, 47)
        Me.TxtChqAmount.MaimumValue = 99999999.0R
        Me.TxtChqAmount.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtChqAmount.Name = "TxtChqAmount"
        Me.TxtChqAmount.Regional_Language = ""
        Me.TxtChqAmount.Restrict_Background_Color = False
        Me.TxtChqAmount.Size = New System.Drawing.Size(231, 27)
        Me.TxtChqAmount.TabIndex = 6
        Me.TxtChqAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtChqAmount.TextBackColor = System.Drawing.Color.White
        Me.TxtChqAmount.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtChqAmount.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtChqAmount.TextForeColor = System.Drawing.Color.Black
        Me.TxtChqAmount.UpKey_Move_NextControl = True
        Me.TxtChqAmount.WaterMark_Text = ""
        '
        'LblChqBankName
        '
        Me.LblChqBankName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChqBankName.Location = New System.Drawing.Point(61, 90)
        Me.LblChqBankName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblChqBankName.Name = "LblChqBankName"
        Me.LblChqBankName.Size = New System.Drawing.Size(155, 26)
        Me.LblChqBankName.TabIndex = 9
        Me.LblChqBankName.Text = "Bank Name"
        Me.LblChqBankName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblChqAmount
        '
        Me.LblChqAmount.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChqAmount.Location = New System.Drawing.Point(61, 47)
        Me.LblChqAmount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblChqAmount.Name = "LblChqAmount"
        Me.LblChqAmount.Size = New System.Drawing.Size(155, 28)
        Me.LblChqAmount.TabIndex = 8
        Me.LblChqAmount.Text = "Chq Amount"
        Me.LblChqAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanCash
        '
        Me.PanCash.Controls.Add(Me.CmdNo_01)
        Me.PanCash.Controls.Add(Me.CmdYes_01)
        Me.PanCash.Controls.Add(Me.TxtCashBal)
        Me.PanCash.Controls.Add(Me.TxtCashRecd)
        Me.PanCash.Controls.Add(Me.LblCashBal)
        Me.PanCash.Controls.Add(Me.LblCashRecd)
        Me.PanCash.Location = New System.Drawing.Point(1, 23)
        Me.PanCash.Margin = New System.Windows.Forms.Padding(4)
        Me.PanCash.Name = "PanCash"
        Me.PanCash.Size = New System.Drawing.Size(532, 116)
        Me.PanCash.TabIndex = 70
        '
        'CmdNo_01
        '
        Me.CmdNo_01.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdNo_01.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNo_01.Location = New System.Drawing.Point(148, 11)
        Me.CmdNo_01.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdNo_01.Name = "CmdNo_01"
        Me.CmdNo_01.Size = New System.Drawing.Size(133, 37)
        Me.CmdNo_01.TabIndex = 72
        Me.CmdNo_01.Text = "&Exit"
        Me.CmdNo_01.UseVisualStyleBackColor = False
        '
        'CmdYes_01
        '
        Me.CmdYes_01.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CmdYes_01.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdYes_01.Location = New System.Drawing.Point(7, 11)
        Me.CmdYes_01.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdYes_01.Name = "CmdYes_01"
        Me.CmdYes_01.Size = New System.Drawing.Size(133, 37)
        Me.CmdYes_01.TabIndex = 71
        Me.CmdYes_01.Text = "&Done"
        Me.CmdYes_01.UseVisualStyleBackColor = False
        '
        'TxtCashBal
        '
        Me.TxtCashBal.After_Date = New Date(CType(0, Long))
        Me.TxtCashBal.After_Days = -1
        Me.TxtCashBal.Allow_Minus = False
        Me.TxtCashBal.Allow_UpperCase = False
        Me.TxtCashBal.AllowDouble_Quote = False
        Me.TxtCashBal.AllowSingle_Quote = False
        Me.TxtCashBal.Before_Date = New Date(CType(0, Long))
        Me.TxtCashBal.Before_Days = -1
        Me.TxtCashBal.Date_Validation_Error_Msg = ""
        Me.TxtCashBal.Date_Validation_Error_Msg_Title = ""
        Me.TxtCashBal.DecimalPlace = 0
        Me.TxtCashBal.DecimalRoundOff = 1
        Me.TxtCashBal.DownKey_Move_NextControl = True
        Me.TxtCashBal.EnterKey_Move_NextControl = True
        Me.TxtCashBal.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCashBal.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency
        Me.TxtCashBal.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCashBal.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCashBal.Help_Message_Text = ""
        Me.TxtCashBal.Location = New System.Drawing.Point(224, 78)
        Me.TxtCashBal.MaimumValue = 0.0R
        Me.TxtCashBal.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCashBal.Name = "TxtCashBal"
        Me.TxtCashBal.Regional_Language = ""
        Me.TxtCashBal.Restrict_Background_Color = False
        Me.TxtCashBal.Size = New System.Drawing.Size(231, 27)
        Me.TxtCashBal.TabIndex = 7
        Me.TxtCashBal.TextBackColor = System.Drawing.Color.White
        Me.TxtCashBal.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCashBal.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCashBal.TextForeColor = System.Drawing.Color.Black
        Me.TxtCashBal.UpKey_Move_NextControl = True
        Me.TxtCashBal.Visible = False
        Me.TxtCashBal.WaterMark_Text = ""
        '
        'TxtCashRecd
        '
        Me.TxtCashRecd.After_Date = New Date(CType(0, Long))
        Me.TxtCashRecd.After_Days = -1
        Me.TxtCashRecd.Allow_Minus = False
        Me.TxtCashRecd.Allow_UpperCase = False
        Me.TxtCashRecd.AllowDouble_Quote = False
        Me.TxtCashRecd.AllowSingle_Quote = False
        Me.TxtCashRecd.Before_Date = New Date(CType(0, Long))
        Me.TxtCashRecd.Before_Days = -1
        Me.TxtCashRecd.Date_Validation_Error_Msg = ""
        Me.TxtCashRecd.Date_Validation_Error_Msg_Title = ""
        Me.TxtCashRecd.DecimalPlace = 2
        Me.TxtCashRecd.DecimalRoundOff = 1
        Me.TxtCashRecd.DownKey_Move_NextControl = True
        Me.TxtCashRecd.EnterKey_Move_NextControl = True
        Me.TxtCashRecd.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCashRecd.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtCashRecd.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtCashRecd.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2Digit
        Me.TxtCashRecd.Help_Message_Text = ""
        Me.TxtCashRecd.Location = New System.Drawing.Point(224, 47)
        Me.TxtCashRecd.MaimumValue = 99999999.0R
        Me.TxtCashRecd.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCashRecd.Name = "TxtCashRecd"
        Me.TxtCashRecd.Regional_Language = ""
        Me.TxtCashRecd.Restrict_Background_Color = False
        Me.TxtCashRecd.Size = New System.Drawing.Size(231, 27)
        Me.TxtCashRecd.TabIndex = 6
        Me.TxtCashRecd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCashRecd.TextBackColor = System.Drawing.Color.White
        Me.TxtCashRecd.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCashRecd.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCashRecd.TextForeColor = System.Drawing.Color.Black
        Me.TxtCashRecd.UpKey_Move_NextControl = True
        Me.TxtCashRecd.WaterMark_Text = ""
        '
        'LblCashBal
        '
        Me.LblCashBal.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCashBal.Location = New System.Drawing.Point(61, 78)
        Me.LblCashBal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCashBal.Name = "LblCashBal"
        Me.LblCashBal.Size = New System.Drawing.Size(155, 28)
        Me.LblCashBal.TabIndex = 9
        Me.LblCashBal.Text = "Balance"
        Me.LblCashBal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblCashBal.Visible = False
        '
        'LblCashRecd
        '
        Me.LblCashRecd.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCashRecd.Location = New System.Drawing.Point(61, 47)
        Me.LblCashRecd.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCashRecd.Name = "LblCashRecd"
        Me.LblCashRecd.Size = New System.Drawing.Size(155, 28)
        Me.LblCashRecd.TabIndex = 8
        Me.LblCashRecd.Text = "Cash Received"
        Me.LblCashRecd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DgvTender
        '
        Me.DgvTender.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvTender.Location = New System.Drawing.Point(533, -1)
        Me.DgvTender.Margin = New System.Windows.Forms.Padding(4)
        Me.DgvTender.Name = "DgvTender"
        Me.DgvTender.RowHeadersWidth = 51
        Me.DgvTender.Size = New System.Drawing.Size(488, 336)
        Me.DgvTender.TabIndex = 68
        '
        'LblHead_Tender
        '
        Me.LblHead_Tender.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblHead_Tender.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHead_Tender.Location = New System.Drawing.Point(-1, -1)
        Me.LblHead_Tender.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblHead_Tender.Name = "LblHead_Tender"
        Me.LblHead_Tender.Size = New System.Drawing.Size(535, 32)
        Me.LblHead_Tender.TabIndex = 72
        Me.LblHead_Tender.Text = "Cash"
        Me.LblHead_Tender.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblFormHead
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblFormHead.CenterPtTracker = DesignerRectTracker3
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1!}
        Me.LblFormHead.ColorFillBlend = cBlendItems1
        Me.LblFormHead.Corners.All = CType(-1, Short)
        Me.LblFormHead.Corners.LowerLeft = CType(0, Short)
        Me.LblFormHead.Corners.LowerRight = CType(0, Short)
        Me.LblFormHead.Corners.UpperLeft = CType(8, Short)
        Me.LblFormHead.Corners.UpperRight = CType(8, Short)
        Me.LblFormHead.Enabled = False
        Me.LblFormHead.FocalPoints.CenterPtX = 0.5075758!
        Me.LblFormHead.FocalPoints.CenterPtY = 0.3076923!
        Me.LblFormHead.FocalPoints.FocusPtX = 0!
        Me.LblFormHead.FocalPoints.FocusPtY = 0!
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblFormHead.FocusPtTracker = DesignerRectTracker4
        Me.LblFormHead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFormHead.ImageIndex = 0
        Me.LblFormHead.LabelType = True
        Me.LblFormHead.Location = New System.Drawing.Point(0, 0)
        Me.LblFormHead.Margin = New System.Windows.Forms.Padding(4)
        Me.LblFormHead.Name = "LblFormHead"
        Me.LblFormHead.Size = New System.Drawing.Size(1023, 32)
        Me.LblFormHead.TabIndex = 72
        Me.LblFormHead.Text = ""
        '
        'FrmTender
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1835, 965)
        Me.Controls.Add(Me.PanTender)
        Me.Controls.Add(Me.LblFormHead)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmTender"
        Me.Text = "TenderScreen"
        Me.PanTender.ResumeLayout(False)
        Me.PanGiftVoucher.ResumeLayout(False)
        Me.PanGiftVoucher.PerformLayout()
        CType(Me.DgvGiftVoucher_Denom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanNeft.ResumeLayout(False)
        Me.PanNeft.PerformLayout()
        Me.PanWallet.ResumeLayout(False)
        Me.PanWallet.PerformLayout()
        CType(Me.PicWalletQRCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanDue.ResumeLayout(False)
        Me.PanDue.PerformLayout()
        Me.PanCredit.ResumeLayout(False)
        Me.PanCredit.PerformLayout()
        CType(Me.DgvCredit_Detail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanCard.ResumeLayout(False)
        Me.PanCard.PerformLayout()
        CType(Me.DgvCard_Denom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanCoupon.ResumeLayout(False)
        Me.PanCoupon.PerformLayout()
        CType(Me.DgvCoupon_Denom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanChq.ResumeLayout(False)
        Me.PanChq.PerformLayout()
        Me.PanCash.ResumeLayout(False)
        Me.PanCash.PerformLayout()
        CType(Me.DgvTender, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
