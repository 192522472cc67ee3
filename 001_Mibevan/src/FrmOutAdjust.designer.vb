<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOutAdjust
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOutAdjust))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Pan_Bot = New Bp_Panel.Bp_Panel()
        Me.TxtClosing = New System.Windows.Forms.Label()
        Me.TxtOpening = New System.Windows.Forms.Label()
        Me.LblAdjust = New System.Windows.Forms.Label()
        Me.LblPending = New System.Windows.Forms.Label()
        Me.TxtAdjust = New System.Windows.Forms.Label()
        Me.TxtPending = New System.Windows.Forms.Label()
        Me.Bp_Out = New System.Windows.Forms.DataGridView()
        Me.Pan_Fill = New Bp_Panel.Bp_Panel()
        Me.Bp_Voucher = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pan_Lov = New System.Windows.Forms.Panel()
        Me.Rtb_Reprint = New System.Windows.Forms.RichTextBox()
        Me.Lov_Reprint = New ZendeNo.Bp_Lov()
        Me.Lov_Cust = New ZendeNo.Bp_Lov()
        Me.LblCustname = New System.Windows.Forms.Label()
        Me.TxtCustCode = New System.Windows.Forms.TextBox()
        Me.Pan_Top = New Bp_Panel.Bp_Panel()
        Me.TxtRemark = New ZendeNo.Bp_TextBox()
        Me.LblRemark = New System.Windows.Forms.Label()
        Me.TxtAdjustRefNo = New System.Windows.Forms.Label()
        Me.LblAdjustNo = New System.Windows.Forms.Label()
        Me.DtpBillDt = New System.Windows.Forms.DateTimePicker()
        Me.TxtAmtRecd = New ZendeNo.Bp_TextBox()
        Me.LblAmtRecd = New System.Windows.Forms.Label()
        Me.TxtCustName = New ZendeNo.Bp_TextBox()
        Me.FuncKey_6 = New System.Windows.Forms.Button()
        Me.FuncKey_5 = New System.Windows.Forms.Button()
        Me.FuncKey_4 = New System.Windows.Forms.Button()
        Me.FuncKey_3 = New System.Windows.Forms.Button()
        Me.FuncKey_2 = New System.Windows.Forms.Button()
        Me.FuncKey_1 = New System.Windows.Forms.Button()
        Me.FuncKey_12 = New System.Windows.Forms.Button()
        Me.FuncKey_11 = New System.Windows.Forms.Button()
        Me.FuncKey_10 = New System.Windows.Forms.Button()
        Me.FuncKey_9 = New System.Windows.Forms.Button()
        Me.FuncKey_8 = New System.Windows.Forms.Button()
        Me.FuncKey_7 = New System.Windows.Forms.Button()
        Me.FuncKey_Type = New System.Windows.Forms.Button()
        Me.GrpFuncKey = New System.Windows.Forms.Panel()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.LblChit = New System.Windows.Forms.Label()
        Me.CmbChit = New System.Windows.Forms.ComboBox()
        Me.LblEntryDate = New System.Windows.Forms.Label()
        Me.DtpEntryDate = New System.Windows.Forms.DateTimePicker()
        Me.CmbPaymType = New System.Windows.Forms.ComboBox()
        Me.LblPaymType = New System.Windows.Forms.Label()
        Me.LblAmtCredit = New System.Windows.Forms.Label()
        Me.LblBalance = New System.Windows.Forms.Label()
        Me.CmbBookEntry = New System.Windows.Forms.ComboBox()
        Me.LblBookEntry = New System.Windows.Forms.Label()
        Me.DtpChqDt = New System.Windows.Forms.DateTimePicker()
        Me.LblChqDt = New System.Windows.Forms.Label()
        Me.LblChqNo = New System.Windows.Forms.Label()
        Me.TxtChqNo = New ZendeNo.Bp_TextBox()
        Me.TxtAmtCredit = New ZendeNo.Bp_TextBox()
        Me.TxtAdjustNo = New System.Windows.Forms.Label()
        Me.LblChqIssueAmt = New System.Windows.Forms.Label()
        Me.TxtScan = New ZendeNo.Bp_TextBox()
        Me.TxtAdjustSeqNo = New System.Windows.Forms.Label()
        Me.Lbl_Vouch_Remarks = New System.Windows.Forms.Label()
        Me.Pan_Bot.SuspendLayout()
        CType(Me.Bp_Out, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Fill.SuspendLayout()
        CType(Me.Bp_Voucher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Lov.SuspendLayout()
        Me.Pan_Top.SuspendLayout()
        Me.GrpFuncKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Bot.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Bot.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Bot.Controls.Add(Me.Lbl_Vouch_Remarks)
        Me.Pan_Bot.Controls.Add(Me.TxtClosing)
        Me.Pan_Bot.Controls.Add(Me.TxtOpening)
        Me.Pan_Bot.Controls.Add(Me.LblAdjust)
        Me.Pan_Bot.Controls.Add(Me.LblPending)
        Me.Pan_Bot.Controls.Add(Me.TxtAdjust)
        Me.Pan_Bot.Controls.Add(Me.TxtPending)
        Me.Pan_Bot.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Bot.Location = New System.Drawing.Point(3, 398)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(519, 61)
        Me.Pan_Bot.TabIndex = 68
        '
        'TxtClosing
        '
        Me.TxtClosing.BackColor = System.Drawing.Color.Transparent
        Me.TxtClosing.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtClosing.Location = New System.Drawing.Point(251, 4)
        Me.TxtClosing.Name = "TxtClosing"
        Me.TxtClosing.Size = New System.Drawing.Size(106, 21)
        Me.TxtClosing.TabIndex = 86
        Me.TxtClosing.Text = "0.00"
        Me.TxtClosing.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TxtClosing.Visible = False
        '
        'TxtOpening
        '
        Me.TxtOpening.BackColor = System.Drawing.Color.Transparent
        Me.TxtOpening.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtOpening.Location = New System.Drawing.Point(117, 4)
        Me.TxtOpening.Name = "TxtOpening"
        Me.TxtOpening.Size = New System.Drawing.Size(106, 21)
        Me.TxtOpening.TabIndex = 85
        Me.TxtOpening.Text = "0.00"
        Me.TxtOpening.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TxtOpening.Visible = False
        '
        'LblAdjust
        '
        Me.LblAdjust.BackColor = System.Drawing.Color.Transparent
        Me.LblAdjust.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAdjust.Location = New System.Drawing.Point(142, 20)
        Me.LblAdjust.Name = "LblAdjust"
        Me.LblAdjust.Size = New System.Drawing.Size(97, 21)
        Me.LblAdjust.TabIndex = 84
        Me.LblAdjust.Text = "Adjusted :"
        Me.LblAdjust.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblPending
        '
        Me.LblPending.BackColor = System.Drawing.Color.Transparent
        Me.LblPending.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPending.Location = New System.Drawing.Point(26, 20)
        Me.LblPending.Name = "LblPending"
        Me.LblPending.Size = New System.Drawing.Size(72, 21)
        Me.LblPending.TabIndex = 83
        Me.LblPending.Text = "Pending :"
        Me.LblPending.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAdjust
        '
        Me.TxtAdjust.BackColor = System.Drawing.Color.Transparent
        Me.TxtAdjust.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAdjust.Location = New System.Drawing.Point(381, 20)
        Me.TxtAdjust.Name = "TxtAdjust"
        Me.TxtAdjust.Size = New System.Drawing.Size(106, 21)
        Me.TxtAdjust.TabIndex = 82
        Me.TxtAdjust.Text = "0.00"
        Me.TxtAdjust.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtPending
        '
        Me.TxtPending.BackColor = System.Drawing.Color.Transparent
        Me.TxtPending.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPending.Location = New System.Drawing.Point(247, 20)
        Me.TxtPending.Name = "TxtPending"
        Me.TxtPending.Size = New System.Drawing.Size(106, 21)
        Me.TxtPending.TabIndex = 81
        Me.TxtPending.Text = "0.00"
        Me.TxtPending.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Bp_Out
        '
        Me.Bp_Out.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Bp_Out.Location = New System.Drawing.Point(3, 3)
        Me.Bp_Out.Name = "Bp_Out"
        Me.Bp_Out.Size = New System.Drawing.Size(471, 117)
        Me.Bp_Out.TabIndex = 1
        '
        'Pan_Fill
        '
        Me.Pan_Fill.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Fill.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Fill.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Fill.Controls.Add(Me.Bp_Voucher)
        Me.Pan_Fill.Controls.Add(Me.Bp_Out)
        Me.Pan_Fill.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Fill.Location = New System.Drawing.Point(3, 212)
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.Size = New System.Drawing.Size(519, 180)
        Me.Pan_Fill.TabIndex = 67
        '
        'Bp_Voucher
        '
        Me.Bp_Voucher.Allow_AlternateColour = False
        Me.Bp_Voucher.AllowUserToAddRows = False
        Me.Bp_Voucher.AllowUserToDeleteRows = False
        Me.Bp_Voucher.AllowUserToResizeRows = False
        Me.Bp_Voucher.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Bp_Voucher.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Bp_Voucher.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn1})
        Me.Bp_Voucher.Enable_Cell_Formating = True
        Me.Bp_Voucher.EnableHeadersVisualStyles = False
        Me.Bp_Voucher.First_Column = ""
        Me.Bp_Voucher.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Bp_Voucher.Location = New System.Drawing.Point(276, 96)
        Me.Bp_Voucher.Name = "Bp_Voucher"
        Me.Bp_Voucher.Redraw = True
        Me.Bp_Voucher.Restrict_New_Rows = False
        Me.Bp_Voucher.RowHeadersVisible = False
        Me.Bp_Voucher.Size = New System.Drawing.Size(240, 81)
        Me.Bp_Voucher.Sno_Name = ""
        Me.Bp_Voucher.StandardTab = True
        Me.Bp_Voucher.TabIndex = 2
        Me.Bp_Voucher.Track_Current_Row = False
        Me.Bp_Voucher.Visible = False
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
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'Pan_Lov
        '
        Me.Pan_Lov.Controls.Add(Me.Rtb_Reprint)
        Me.Pan_Lov.Controls.Add(Me.Lov_Reprint)
        Me.Pan_Lov.Controls.Add(Me.Lov_Cust)
        Me.Pan_Lov.Location = New System.Drawing.Point(528, 212)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(363, 247)
        Me.Pan_Lov.TabIndex = 66
        Me.Pan_Lov.Visible = False
        '
        'Rtb_Reprint
        '
        Me.Rtb_Reprint.Location = New System.Drawing.Point(265, 46)
        Me.Rtb_Reprint.Name = "Rtb_Reprint"
        Me.Rtb_Reprint.ReadOnly = True
        Me.Rtb_Reprint.Size = New System.Drawing.Size(45, 10)
        Me.Rtb_Reprint.TabIndex = 11
        Me.Rtb_Reprint.Text = ""
        '
        'Lov_Reprint
        '
        Me.Lov_Reprint.Allow_Ctrl_Enter = False
        Me.Lov_Reprint.Allow_Delete = False
        Me.Lov_Reprint.ChildLOV_AlignLeft = False
        Me.Lov_Reprint.Column_Caption = Nothing
        Me.Lov_Reprint.Column_MultiSelect = Nothing
        Me.Lov_Reprint.Column_Sort = Nothing
        Me.Lov_Reprint.Column_Sort_Order = Nothing
        Me.Lov_Reprint.Column_Width = Nothing
        Me.Lov_Reprint.DataTableName = Nothing
        Me.Lov_Reprint.Default_Filter = Nothing
        Me.Lov_Reprint.Display_SearchFilter = False
        Me.Lov_Reprint.DisplayFormat = True
        Me.Lov_Reprint.Height = 33
        Me.Lov_Reprint.Location = New System.Drawing.Point(52, 167)
        Me.Lov_Reprint.Name = "Lov_Reprint"
        Me.Lov_Reprint.Selected_Rows = ""
        Me.Lov_Reprint.Show_Data_not_Found = False
        Me.Lov_Reprint.Show_SortingColumn = True
        Me.Lov_Reprint.Size = New System.Drawing.Size(207, 33)
        Me.Lov_Reprint.Sql_DataView = Nothing
        Me.Lov_Reprint.Sql_Query = Nothing
        Me.Lov_Reprint.TabIndex = 10
        Me.Lov_Reprint.Width = 207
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
        Me.Lov_Cust.Height = 36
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
        Me.Lov_Cust.Width = 333
        '
        'LblCustname
        '
        Me.LblCustname.BackColor = System.Drawing.Color.Transparent
        Me.LblCustname.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCustname.Location = New System.Drawing.Point(5, 6)
        Me.LblCustname.Name = "LblCustname"
        Me.LblCustname.Size = New System.Drawing.Size(47, 21)
        Me.LblCustname.TabIndex = 80
        Me.LblCustname.Text = "Name"
        Me.LblCustname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCustCode
        '
        Me.TxtCustCode.Location = New System.Drawing.Point(416, 6)
        Me.TxtCustCode.Name = "TxtCustCode"
        Me.TxtCustCode.Size = New System.Drawing.Size(100, 20)
        Me.TxtCustCode.TabIndex = 84
        Me.TxtCustCode.Visible = False
        '
        'Pan_Top
        '
        Me.Pan_Top.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Top.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Top.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Top.Controls.Add(Me.TxtRemark)
        Me.Pan_Top.Controls.Add(Me.LblRemark)
        Me.Pan_Top.Controls.Add(Me.TxtAdjustRefNo)
        Me.Pan_Top.Controls.Add(Me.LblAdjustNo)
        Me.Pan_Top.Controls.Add(Me.DtpBillDt)
        Me.Pan_Top.Controls.Add(Me.TxtAmtRecd)
        Me.Pan_Top.Controls.Add(Me.LblAmtRecd)
        Me.Pan_Top.Controls.Add(Me.TxtCustName)
        Me.Pan_Top.Controls.Add(Me.TxtCustCode)
        Me.Pan_Top.Controls.Add(Me.LblCustname)
        Me.Pan_Top.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Top.Location = New System.Drawing.Point(3, 26)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(1297, 31)
        Me.Pan_Top.TabIndex = 65
        '
        'TxtRemark
        '
        Me.TxtRemark.After_Date = New Date(CType(0, Long))
        Me.TxtRemark.After_Days = -1
        Me.TxtRemark.Allow_Minus = False
        Me.TxtRemark.Allow_UpperCase = False
        Me.TxtRemark.AllowDouble_Quote = False
        Me.TxtRemark.AllowSingle_Quote = False
        Me.TxtRemark.Before_Date = New Date(CType(0, Long))
        Me.TxtRemark.Before_Days = -1
        Me.TxtRemark.Date_Validation_Error_Msg = ""
        Me.TxtRemark.Date_Validation_Error_Msg_Title = ""
        Me.TxtRemark.DecimalPlace = 0
        Me.TxtRemark.DecimalRoundOff = 1
        Me.TxtRemark.DownKey_Move_NextControl = True
        Me.TxtRemark.EnterKey_Move_NextControl = True
        Me.TxtRemark.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRemark.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Upper_Text
        Me.TxtRemark.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.T24Hr
        Me.TxtRemark.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtRemark.Location = New System.Drawing.Point(1034, 5)
        Me.TxtRemark.MaimumValue = 0.0R
        Me.TxtRemark.Multiline = True
        Me.TxtRemark.Name = "TxtRemark"
        Me.TxtRemark.Regional_Language = ""
        Me.TxtRemark.Restrict_Background_Color = False
        Me.TxtRemark.Size = New System.Drawing.Size(117, 20)
        Me.TxtRemark.TabIndex = 95
        Me.TxtRemark.UpKey_Move_NextControl = True
        Me.TxtRemark.Visible = False
        Me.TxtRemark.WaterMark_Text = ""
        '
        'LblRemark
        '
        Me.LblRemark.BackColor = System.Drawing.Color.Transparent
        Me.LblRemark.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRemark.Location = New System.Drawing.Point(801, 5)
        Me.LblRemark.Name = "LblRemark"
        Me.LblRemark.Size = New System.Drawing.Size(70, 21)
        Me.LblRemark.TabIndex = 94
        Me.LblRemark.Text = "Remark"
        Me.LblRemark.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblRemark.Visible = False
        '
        'TxtAdjustRefNo
        '
        Me.TxtAdjustRefNo.BackColor = System.Drawing.Color.Transparent
        Me.TxtAdjustRefNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAdjustRefNo.Location = New System.Drawing.Point(973, 5)
        Me.TxtAdjustRefNo.Name = "TxtAdjustRefNo"
        Me.TxtAdjustRefNo.Size = New System.Drawing.Size(66, 21)
        Me.TxtAdjustRefNo.TabIndex = 93
        Me.TxtAdjustRefNo.Text = "#"
        Me.TxtAdjustRefNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblAdjustNo
        '
        Me.LblAdjustNo.BackColor = System.Drawing.Color.Transparent
        Me.LblAdjustNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAdjustNo.Location = New System.Drawing.Point(855, 5)
        Me.LblAdjustNo.Name = "LblAdjustNo"
        Me.LblAdjustNo.Size = New System.Drawing.Size(112, 21)
        Me.LblAdjustNo.TabIndex = 92
        Me.LblAdjustNo.Text = "Receipt No :"
        Me.LblAdjustNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DtpBillDt
        '
        Me.DtpBillDt.Location = New System.Drawing.Point(1172, 6)
        Me.DtpBillDt.Name = "DtpBillDt"
        Me.DtpBillDt.Size = New System.Drawing.Size(122, 20)
        Me.DtpBillDt.TabIndex = 91
        Me.DtpBillDt.Visible = False
        '
        'TxtAmtRecd
        '
        Me.TxtAmtRecd.After_Date = New Date(CType(0, Long))
        Me.TxtAmtRecd.After_Days = -1
        Me.TxtAmtRecd.Allow_Minus = False
        Me.TxtAmtRecd.Allow_UpperCase = False
        Me.TxtAmtRecd.AllowDouble_Quote = False
        Me.TxtAmtRecd.AllowSingle_Quote = False
        Me.TxtAmtRecd.Before_Date = New Date(CType(0, Long))
        Me.TxtAmtRecd.Before_Days = -1
        Me.TxtAmtRecd.Date_Validation_Error_Msg = ""
        Me.TxtAmtRecd.Date_Validation_Error_Msg_Title = ""
        Me.TxtAmtRecd.DecimalPlace = 2
        Me.TxtAmtRecd.DecimalRoundOff = 1
        Me.TxtAmtRecd.DownKey_Move_NextControl = True
        Me.TxtAmtRecd.EnterKey_Move_NextControl = True
        Me.TxtAmtRecd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAmtRecd.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency
        Me.TxtAmtRecd.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.T24Hr
        Me.TxtAmtRecd.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtAmtRecd.Location = New System.Drawing.Point(617, 5)
        Me.TxtAmtRecd.MaimumValue = 0.0R
        Me.TxtAmtRecd.Name = "TxtAmtRecd"
        Me.TxtAmtRecd.Regional_Language = ""
        Me.TxtAmtRecd.Restrict_Background_Color = False
        Me.TxtAmtRecd.Size = New System.Drawing.Size(178, 21)
        Me.TxtAmtRecd.TabIndex = 90
        Me.TxtAmtRecd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtAmtRecd.UpKey_Move_NextControl = True
        Me.TxtAmtRecd.WaterMark_Text = ""
        '
        'LblAmtRecd
        '
        Me.LblAmtRecd.BackColor = System.Drawing.Color.Transparent
        Me.LblAmtRecd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAmtRecd.Location = New System.Drawing.Point(482, 5)
        Me.LblAmtRecd.Name = "LblAmtRecd"
        Me.LblAmtRecd.Size = New System.Drawing.Size(133, 21)
        Me.LblAmtRecd.TabIndex = 89
        Me.LblAmtRecd.Text = "Amount Received"
        Me.LblAmtRecd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCustName
        '
        Me.TxtCustName.After_Date = New Date(CType(0, Long))
        Me.TxtCustName.After_Days = -1
        Me.TxtCustName.Allow_Minus = False
        Me.TxtCustName.Allow_UpperCase = False
        Me.TxtCustName.AllowDouble_Quote = False
        Me.TxtCustName.AllowSingle_Quote = False
        Me.TxtCustName.Before_Date = New Date(CType(0, Long))
        Me.TxtCustName.Before_Days = -1
        Me.TxtCustName.Date_Validation_Error_Msg = ""
        Me.TxtCustName.Date_Validation_Error_Msg_Title = ""
        Me.TxtCustName.DecimalPlace = 0
        Me.TxtCustName.DecimalRoundOff = 1
        Me.TxtCustName.DownKey_Move_NextControl = True
        Me.TxtCustName.EnterKey_Move_NextControl = True
        Me.TxtCustName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCustName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Upper_Text
        Me.TxtCustName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.T24Hr
        Me.TxtCustName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtCustName.Location = New System.Drawing.Point(54, 6)
        Me.TxtCustName.MaimumValue = 0.0R
        Me.TxtCustName.Name = "TxtCustName"
        Me.TxtCustName.Regional_Language = ""
        Me.TxtCustName.Restrict_Background_Color = False
        Me.TxtCustName.Size = New System.Drawing.Size(395, 21)
        Me.TxtCustName.TabIndex = 88
        Me.TxtCustName.UpKey_Move_NextControl = True
        Me.TxtCustName.WaterMark_Text = ""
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(3, 708)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 64
        '
        'Lblformhead
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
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
        Me.Lblformhead.TabIndex = 63
        Me.Lblformhead.Text = "CButton1"
        '
        'LblChit
        '
        Me.LblChit.BackColor = System.Drawing.Color.Transparent
        Me.LblChit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChit.Location = New System.Drawing.Point(327, 90)
        Me.LblChit.Name = "LblChit"
        Me.LblChit.Size = New System.Drawing.Size(47, 21)
        Me.LblChit.TabIndex = 81
        Me.LblChit.Text = "Chit"
        Me.LblChit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblChit.Visible = False
        '
        'CmbChit
        '
        Me.CmbChit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbChit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbChit.FormattingEnabled = True
        Me.CmbChit.Location = New System.Drawing.Point(398, 91)
        Me.CmbChit.Name = "CmbChit"
        Me.CmbChit.Size = New System.Drawing.Size(325, 21)
        Me.CmbChit.TabIndex = 82
        Me.CmbChit.Visible = False
        '
        'LblEntryDate
        '
        Me.LblEntryDate.BackColor = System.Drawing.Color.Transparent
        Me.LblEntryDate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEntryDate.Location = New System.Drawing.Point(327, 121)
        Me.LblEntryDate.Name = "LblEntryDate"
        Me.LblEntryDate.Size = New System.Drawing.Size(47, 21)
        Me.LblEntryDate.TabIndex = 83
        Me.LblEntryDate.Text = "Date :"
        Me.LblEntryDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblEntryDate.Visible = False
        '
        'DtpEntryDate
        '
        Me.DtpEntryDate.CustomFormat = "dd/MM/yyyy"
        Me.DtpEntryDate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpEntryDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpEntryDate.Location = New System.Drawing.Point(397, 122)
        Me.DtpEntryDate.Name = "DtpEntryDate"
        Me.DtpEntryDate.Size = New System.Drawing.Size(93, 21)
        Me.DtpEntryDate.TabIndex = 92
        Me.DtpEntryDate.Visible = False
        '
        'CmbPaymType
        '
        Me.CmbPaymType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPaymType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbPaymType.FormattingEnabled = True
        Me.CmbPaymType.Location = New System.Drawing.Point(398, 160)
        Me.CmbPaymType.Name = "CmbPaymType"
        Me.CmbPaymType.Size = New System.Drawing.Size(325, 21)
        Me.CmbPaymType.TabIndex = 94
        Me.CmbPaymType.Visible = False
        '
        'LblPaymType
        '
        Me.LblPaymType.BackColor = System.Drawing.Color.Transparent
        Me.LblPaymType.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPaymType.Location = New System.Drawing.Point(317, 159)
        Me.LblPaymType.Name = "LblPaymType"
        Me.LblPaymType.Size = New System.Drawing.Size(57, 21)
        Me.LblPaymType.TabIndex = 93
        Me.LblPaymType.Text = "Paid by"
        Me.LblPaymType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblPaymType.Visible = False
        '
        'LblAmtCredit
        '
        Me.LblAmtCredit.BackColor = System.Drawing.Color.Transparent
        Me.LblAmtCredit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAmtCredit.Location = New System.Drawing.Point(506, 64)
        Me.LblAmtCredit.Name = "LblAmtCredit"
        Me.LblAmtCredit.Size = New System.Drawing.Size(133, 21)
        Me.LblAmtCredit.TabIndex = 95
        Me.LblAmtCredit.Text = "Credit"
        Me.LblAmtCredit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblAmtCredit.Visible = False
        '
        'LblBalance
        '
        Me.LblBalance.BackColor = System.Drawing.Color.Transparent
        Me.LblBalance.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBalance.Location = New System.Drawing.Point(825, 63)
        Me.LblBalance.Name = "LblBalance"
        Me.LblBalance.Size = New System.Drawing.Size(133, 13)
        Me.LblBalance.TabIndex = 96
        Me.LblBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblBalance.Visible = False
        '
        'CmbBookEntry
        '
        Me.CmbBookEntry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBookEntry.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbBookEntry.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBookEntry.FormattingEnabled = True
        Me.CmbBookEntry.Location = New System.Drawing.Point(608, 122)
        Me.CmbBookEntry.Name = "CmbBookEntry"
        Me.CmbBookEntry.Size = New System.Drawing.Size(325, 21)
        Me.CmbBookEntry.TabIndex = 87
        Me.CmbBookEntry.Visible = False
        '
        'LblBookEntry
        '
        Me.LblBookEntry.BackColor = System.Drawing.Color.Transparent
        Me.LblBookEntry.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBookEntry.Location = New System.Drawing.Point(555, 121)
        Me.LblBookEntry.Name = "LblBookEntry"
        Me.LblBookEntry.Size = New System.Drawing.Size(47, 21)
        Me.LblBookEntry.TabIndex = 97
        Me.LblBookEntry.Text = "Book"
        Me.LblBookEntry.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblBookEntry.Visible = False
        '
        'DtpChqDt
        '
        Me.DtpChqDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpChqDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpChqDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpChqDt.Location = New System.Drawing.Point(840, 149)
        Me.DtpChqDt.Name = "DtpChqDt"
        Me.DtpChqDt.Size = New System.Drawing.Size(93, 21)
        Me.DtpChqDt.TabIndex = 99
        Me.DtpChqDt.Visible = False
        '
        'LblChqDt
        '
        Me.LblChqDt.BackColor = System.Drawing.Color.Transparent
        Me.LblChqDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChqDt.Location = New System.Drawing.Point(761, 149)
        Me.LblChqDt.Name = "LblChqDt"
        Me.LblChqDt.Size = New System.Drawing.Size(76, 21)
        Me.LblChqDt.TabIndex = 98
        Me.LblChqDt.Text = "Chq Date :"
        Me.LblChqDt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblChqDt.Visible = False
        '
        'LblChqNo
        '
        Me.LblChqNo.BackColor = System.Drawing.Color.Transparent
        Me.LblChqNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChqNo.Location = New System.Drawing.Point(764, 176)
        Me.LblChqNo.Name = "LblChqNo"
        Me.LblChqNo.Size = New System.Drawing.Size(73, 21)
        Me.LblChqNo.TabIndex = 101
        Me.LblChqNo.Text = "Chq No :"
        Me.LblChqNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblChqNo.Visible = False
        '
        'TxtChqNo
        '
        Me.TxtChqNo.After_Date = New Date(CType(0, Long))
        Me.TxtChqNo.After_Days = -1
        Me.TxtChqNo.Allow_Minus = False
        Me.TxtChqNo.Allow_UpperCase = True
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
        Me.TxtChqNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtChqNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Upper_Text
        Me.TxtChqNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.T24Hr
        Me.TxtChqNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtChqNo.Location = New System.Drawing.Point(839, 176)
        Me.TxtChqNo.MaimumValue = 0.0R
        Me.TxtChqNo.MaxLength = 6
        Me.TxtChqNo.Name = "TxtChqNo"
        Me.TxtChqNo.Regional_Language = ""
        Me.TxtChqNo.Restrict_Background_Color = False
        Me.TxtChqNo.Size = New System.Drawing.Size(94, 21)
        Me.TxtChqNo.TabIndex = 100
        Me.TxtChqNo.UpKey_Move_NextControl = True
        Me.TxtChqNo.Visible = False
        Me.TxtChqNo.WaterMark_Text = ""
        '
        'TxtAmtCredit
        '
        Me.TxtAmtCredit.After_Date = New Date(CType(0, Long))
        Me.TxtAmtCredit.After_Days = -1
        Me.TxtAmtCredit.Allow_Minus = False
        Me.TxtAmtCredit.Allow_UpperCase = False
        Me.TxtAmtCredit.AllowDouble_Quote = False
        Me.TxtAmtCredit.AllowSingle_Quote = False
        Me.TxtAmtCredit.Before_Date = New Date(CType(0, Long))
        Me.TxtAmtCredit.Before_Days = -1
        Me.TxtAmtCredit.Date_Validation_Error_Msg = ""
        Me.TxtAmtCredit.Date_Validation_Error_Msg_Title = ""
        Me.TxtAmtCredit.DecimalPlace = 2
        Me.TxtAmtCredit.DecimalRoundOff = 1
        Me.TxtAmtCredit.DownKey_Move_NextControl = True
        Me.TxtAmtCredit.EnterKey_Move_NextControl = True
        Me.TxtAmtCredit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAmtCredit.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency
        Me.TxtAmtCredit.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.T24Hr
        Me.TxtAmtCredit.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtAmtCredit.Location = New System.Drawing.Point(641, 64)
        Me.TxtAmtCredit.MaimumValue = 0.0R
        Me.TxtAmtCredit.Name = "TxtAmtCredit"
        Me.TxtAmtCredit.Regional_Language = ""
        Me.TxtAmtCredit.Restrict_Background_Color = False
        Me.TxtAmtCredit.Size = New System.Drawing.Size(178, 21)
        Me.TxtAmtCredit.TabIndex = 91
        Me.TxtAmtCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtAmtCredit.UpKey_Move_NextControl = True
        Me.TxtAmtCredit.Visible = False
        Me.TxtAmtCredit.WaterMark_Text = ""
        '
        'TxtAdjustNo
        '
        Me.TxtAdjustNo.BackColor = System.Drawing.Color.Transparent
        Me.TxtAdjustNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAdjustNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAdjustNo.Location = New System.Drawing.Point(883, 64)
        Me.TxtAdjustNo.Name = "TxtAdjustNo"
        Me.TxtAdjustNo.Size = New System.Drawing.Size(87, 21)
        Me.TxtAdjustNo.TabIndex = 102
        Me.TxtAdjustNo.Text = "TxtAdjustNo"
        Me.TxtAdjustNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TxtAdjustNo.Visible = False
        '
        'LblChqIssueAmt
        '
        Me.LblChqIssueAmt.BackColor = System.Drawing.Color.Transparent
        Me.LblChqIssueAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblChqIssueAmt.Location = New System.Drawing.Point(897, 215)
        Me.LblChqIssueAmt.Name = "LblChqIssueAmt"
        Me.LblChqIssueAmt.Size = New System.Drawing.Size(101, 21)
        Me.LblChqIssueAmt.TabIndex = 103
        Me.LblChqIssueAmt.Text = "ChqIssueAmt"
        Me.LblChqIssueAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblChqIssueAmt.Visible = False
        '
        'TxtScan
        '
        Me.TxtScan.After_Date = New Date(CType(0, Long))
        Me.TxtScan.After_Days = -1
        Me.TxtScan.Allow_Minus = False
        Me.TxtScan.Allow_UpperCase = False
        Me.TxtScan.AllowDouble_Quote = False
        Me.TxtScan.AllowSingle_Quote = False
        Me.TxtScan.Before_Date = New Date(CType(0, Long))
        Me.TxtScan.Before_Days = -1
        Me.TxtScan.Date_Validation_Error_Msg = ""
        Me.TxtScan.Date_Validation_Error_Msg_Title = ""
        Me.TxtScan.DecimalPlace = 0
        Me.TxtScan.DecimalRoundOff = 1
        Me.TxtScan.DownKey_Move_NextControl = True
        Me.TxtScan.EnterKey_Move_NextControl = False
        Me.TxtScan.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtScan.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Upper_Text
        Me.TxtScan.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.T24Hr
        Me.TxtScan.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.FourDigit
        Me.TxtScan.Location = New System.Drawing.Point(69, 66)
        Me.TxtScan.MaimumValue = 0.0R
        Me.TxtScan.Name = "TxtScan"
        Me.TxtScan.Regional_Language = ""
        Me.TxtScan.Restrict_Background_Color = False
        Me.TxtScan.Size = New System.Drawing.Size(80, 21)
        Me.TxtScan.TabIndex = 104
        Me.TxtScan.UpKey_Move_NextControl = True
        Me.TxtScan.Visible = False
        Me.TxtScan.WaterMark_Text = ""
        '
        'TxtAdjustSeqNo
        '
        Me.TxtAdjustSeqNo.BackColor = System.Drawing.Color.Transparent
        Me.TxtAdjustSeqNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAdjustSeqNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAdjustSeqNo.Location = New System.Drawing.Point(883, 91)
        Me.TxtAdjustSeqNo.Name = "TxtAdjustSeqNo"
        Me.TxtAdjustSeqNo.Size = New System.Drawing.Size(87, 21)
        Me.TxtAdjustSeqNo.TabIndex = 105
        Me.TxtAdjustSeqNo.Text = "TxtAdjustSeqNo"
        Me.TxtAdjustSeqNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TxtAdjustSeqNo.Visible = False
        '
        'Lbl_Vouch_Remarks
        '
        Me.Lbl_Vouch_Remarks.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_Vouch_Remarks.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Vouch_Remarks.Location = New System.Drawing.Point(48, 4)
        Me.Lbl_Vouch_Remarks.Name = "Lbl_Vouch_Remarks"
        Me.Lbl_Vouch_Remarks.Size = New System.Drawing.Size(70, 21)
        Me.Lbl_Vouch_Remarks.TabIndex = 95
        Me.Lbl_Vouch_Remarks.Text = "Remark"
        Me.Lbl_Vouch_Remarks.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Lbl_Vouch_Remarks.Visible = False
        '
        'FrmOutAdjust
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 742)
        Me.ControlBox = False
        Me.Controls.Add(Me.TxtAdjustSeqNo)
        Me.Controls.Add(Me.TxtScan)
        Me.Controls.Add(Me.LblChqIssueAmt)
        Me.Controls.Add(Me.TxtAdjustNo)
        Me.Controls.Add(Me.TxtChqNo)
        Me.Controls.Add(Me.LblChqNo)
        Me.Controls.Add(Me.DtpChqDt)
        Me.Controls.Add(Me.LblChqDt)
        Me.Controls.Add(Me.CmbBookEntry)
        Me.Controls.Add(Me.LblBookEntry)
        Me.Controls.Add(Me.LblBalance)
        Me.Controls.Add(Me.TxtAmtCredit)
        Me.Controls.Add(Me.LblAmtCredit)
        Me.Controls.Add(Me.CmbPaymType)
        Me.Controls.Add(Me.LblPaymType)
        Me.Controls.Add(Me.DtpEntryDate)
        Me.Controls.Add(Me.LblEntryDate)
        Me.Controls.Add(Me.CmbChit)
        Me.Controls.Add(Me.LblChit)
        Me.Controls.Add(Me.Pan_Bot)
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Lblformhead)
        Me.KeyPreview = True
        Me.Name = "FrmOutAdjust"
        Me.Text = "FrmOutAdjust"
        Me.Pan_Bot.ResumeLayout(False)
        CType(Me.Bp_Out, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Fill.ResumeLayout(False)
        CType(Me.Bp_Voucher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Lov.ResumeLayout(False)
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Top.PerformLayout()
        Me.GrpFuncKey.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
#Region "Controls the screen builds"
    ''' <summary>
    ''' Controls that Designform lays out and fills.
    ''' </summary>
    Private WithEvents Chk_GstClaim As New CheckBox
    Private WithEvents Dgv_Bank As New Bp_Dgv
    Private WithEvents Dtp_Invdate As New DateTimePicker
    Private WithEvents Lbl_BillStatus_CustName As New Label
    Private WithEvents Lbl_BillStatus_Details As New Label
    Private WithEvents Lbl_BillStatus_Status As New Label
    Private WithEvents Lbl_BillStatus_SubStatus As New Label
    Private WithEvents Lbl_Cgst As New Label
    Private WithEvents Lbl_GstPerc As New Label
    Private WithEvents Lbl_Gstclaim As New Label
    Private WithEvents Lbl_Gstnum As New Label
    Private WithEvents Lbl_Igst As New Label
    Private WithEvents Lbl_Invdate As New Label
    Private WithEvents Lbl_Invno As New Label
    Private WithEvents Lbl_sgst As New Label
    Private WithEvents Txt_GstNum As New TextBox
    Private WithEvents Txt_GstPerc As New TextBox
    Private WithEvents Txt_Igst As New TextBox
    Private WithEvents Txt_Invno As New TextBox
    Private WithEvents Txt_Sgst As New TextBox
    Private WithEvents Txt_cgst As New TextBox
#End Region
End Class
