Imports System.Data.SqlClient
Imports System.Drawing.Printing
Partial Public Class FrmPurchase
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    '''<summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'TxtDistGondolaDue
        '
        Me.TxtDistGondolaDue.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistGondolaDue.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistGondolaDue.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Decimal
        Me.TxtDistGondolaDue.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtDistGondolaDue.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtDistGondolaDue.Help_Message_Text = ""
        Me.TxtDistGondolaDue.Location = New System.Drawing.Point(356, 87)
        Me.TxtDistGondolaDue.MaimumValue = 0
        Me.TxtDistGondolaDue.Name = "TxtDistGondolaDue"
        Me.TxtDistGondolaDue.ReadOnly = True
        Me.TxtDistGondolaDue.Regional_Language = ""
        Me.TxtDistGondolaDue.Restrict_Background_Color = False
        Me.TxtDistGondolaDue.Size = New System.Drawing.Size(151, 21)
        Me.TxtDistGondolaDue.TabIndex = 10
        Me.TxtDistGondolaDue.TabStop = False
        Me.TxtDistGondolaDue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDistGondolaDue.TextBackColor = System.Drawing.Color.White
        Me.TxtDistGondolaDue.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistGondolaDue.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistGondolaDue.TextForeColor = System.Drawing.Color.Black
        Me.TxtDistGondolaDue.UpKey_Move_NextControl = True
        Me.TxtDistGondolaDue.WaterMark_Text = ""
        '
        'LblDistGondolaDue
        '
        Me.LblDistGondolaDue.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDistGondolaDue.Location = New System.Drawing.Point(247, 87)
        Me.LblDistGondolaDue.Name = "LblDistGondolaDue"
        Me.LblDistGondolaDue.Size = New System.Drawing.Size(103, 21)
        Me.LblDistGondolaDue.TabIndex = 11
        Me.LblDistGondolaDue.Text = "Gondola Due"
        Me.LblDistGondolaDue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDistPayable
        '
        Me.TxtDistPayable.After_Date = New Date(CType(0, Long))
        Me.TxtDistPayable.After_Days = -1
        Me.TxtDistPayable.Allow_Minus = False
        Me.TxtDistPayable.Allow_UpperCase = True
        Me.TxtDistPayable.AllowDouble_Quote = False
        Me.TxtDistPayable.AllowSingle_Quote = False
        Me.TxtDistPayable.Before_Date = New Date(CType(0, Long))
        Me.TxtDistPayable.Before_Days = -1
        Me.TxtDistPayable.Date_Validation_Error_Msg = ""
        Me.TxtDistPayable.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistPayable.DecimalPlace = 0
        Me.TxtDistPayable.DecimalRoundOff = 1
        Me.TxtDistPayable.DownKey_Move_NextControl = True
        Me.TxtDistPayable.EnterKey_Move_NextControl = True
        Me.TxtDistPayable.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistPayable.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistPayable.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Decimal
        Me.TxtDistPayable.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtDistPayable.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtDistPayable.Help_Message_Text = ""
        Me.TxtDistPayable.Location = New System.Drawing.Point(90, 87)
        Me.TxtDistPayable.MaimumValue = 0
        Me.TxtDistPayable.Name = "TxtDistPayable"
        Me.TxtDistPayable.ReadOnly = True
        Me.TxtDistPayable.Regional_Language = ""
        Me.TxtDistPayable.Restrict_Background_Color = False
        Me.TxtDistPayable.Size = New System.Drawing.Size(151, 21)
        Me.TxtDistPayable.TabIndex = 6
        Me.TxtDistPayable.TabStop = False
        Me.TxtDistPayable.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDistPayable.TextBackColor = System.Drawing.Color.White
        Me.TxtDistPayable.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistPayable.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistPayable.TextForeColor = System.Drawing.Color.Black
        Me.TxtDistPayable.UpKey_Move_NextControl = True
        Me.TxtDistPayable.WaterMark_Text = ""
        '
        'LblDistPayable
        '
        Me.LblDistPayable.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDistPayable.Location = New System.Drawing.Point(5, 87)
        Me.LblDistPayable.Name = "LblDistPayable"
        Me.LblDistPayable.Size = New System.Drawing.Size(78, 21)
        Me.LblDistPayable.TabIndex = 7
        Me.LblDistPayable.Text = "Payable"
        Me.LblDistPayable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDistAddr
        '
        Me.TxtDistAddr.After_Date = New Date(CType(0, Long))
        Me.TxtDistAddr.After_Days = -1
        Me.TxtDistAddr.Allow_Minus = False
        Me.TxtDistAddr.Allow_UpperCase = True
        Me.TxtDistAddr.AllowDouble_Quote = False
        Me.TxtDistAddr.AllowSingle_Quote = False
        Me.TxtDistAddr.Before_Date = New Date(CType(0, Long))
        Me.TxtDistAddr.Before_Days = -1
        Me.TxtDistAddr.Date_Validation_Error_Msg = ""
        Me.TxtDistAddr.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistAddr.DecimalPlace = 0
        Me.TxtDistAddr.DecimalRoundOff = 1
        Me.TxtDistAddr.DownKey_Move_NextControl = True
        Me.TxtDistAddr.EnterKey_Move_NextControl = True
        Me.TxtDistAddr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistAddr.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistAddr.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Decimal
        Me.TxtDistAddr.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtDistAddr.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtDistAddr.Help_Message_Text = ""
        Me.TxtDistAddr.Location = New System.Drawing.Point(90, 33)
        Me.TxtDistAddr.MaimumValue = 0
        Me.TxtDistAddr.Name = "TxtDistAddr"
        Me.TxtDistAddr.ReadOnly = True
        Me.TxtDistAddr.Regional_Language = ""
        Me.TxtDistAddr.Restrict_Background_Color = False
        Me.TxtDistAddr.Size = New System.Drawing.Size(417, 21)
        Me.TxtDistAddr.TabIndex = 4
        Me.TxtDistAddr.TabStop = False
        Me.TxtDistAddr.TextBackColor = System.Drawing.Color.White
        Me.TxtDistAddr.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistAddr.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistAddr.TextForeColor = System.Drawing.Color.Black
        Me.TxtDistAddr.UpKey_Move_NextControl = True
        Me.TxtDistAddr.WaterMark_Text = ""
        '
        'LblDistAddr
        '
        Me.LblDistAddr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDistAddr.Location = New System.Drawing.Point(5, 33)
        Me.LblDistAddr.Name = "LblDistAddr"
        Me.LblDistAddr.Size = New System.Drawing.Size(78, 21)
        Me.LblDistAddr.TabIndex = 5
        Me.LblDistAddr.Text = "Address"
        Me.LblDistAddr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDistName
        '
        Me.TxtDistName.After_Date = New Date(CType(0, Long))
        Me.TxtDistName.After_Days = -1
        Me.TxtDistName.Allow_Minus = False
        Me.TxtDistName.Allow_UpperCase = True
        Me.TxtDistName.AllowDouble_Quote = False
        Me.TxtDistName.AllowSingle_Quote = False
        Me.TxtDistName.Before_Date = New Date(CType(0, Long))
        Me.TxtDistName.Before_Days = -1
        Me.TxtDistName.Date_Validation_Error_Msg = ""
        Me.TxtDistName.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistName.DecimalPlace = 0
        Me.TxtDistName.DecimalRoundOff = 1
        Me.TxtDistName.DownKey_Move_NextControl = True
        Me.TxtDistName.EnterKey_Move_NextControl = True
        Me.TxtDistName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistName.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Decimal
        Me.TxtDistName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtDistName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtDistName.Help_Message_Text = ""
        Me.TxtDistName.Location = New System.Drawing.Point(90, 6)
        Me.TxtDistName.MaimumValue = 0
        Me.TxtDistName.MaxLength = 50
        Me.TxtDistName.Name = "TxtDistName"
        Me.TxtDistName.Regional_Language = ""
        Me.TxtDistName.Restrict_Background_Color = False
        Me.TxtDistName.Size = New System.Drawing.Size(417, 21)
        Me.TxtDistName.TabIndex = 0
        Me.TxtDistName.TextBackColor = System.Drawing.Color.White
        Me.TxtDistName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistName.TextForeColor = System.Drawing.Color.Black
        Me.TxtDistName.UpKey_Move_NextControl = True
        Me.TxtDistName.WaterMark_Text = ""
        '
        'LblDistName
        '
        Me.LblDistName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDistName.Location = New System.Drawing.Point(5, 6)
        Me.LblDistName.Name = "LblDistName"
        Me.LblDistName.Size = New System.Drawing.Size(78, 21)
        Me.LblDistName.TabIndex = 3
        Me.LblDistName.Text = "Distributor"
        Me.LblDistName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_Invoice
        '
        Me.Pan_Invoice.Controls.Add(Me.TxtGrnNo)
        Me.Pan_Invoice.Controls.Add(Me.DtpGrnDt)
        Me.Pan_Invoice.Controls.Add(Me.TxtGrnAmt)
        Me.Pan_Invoice.Controls.Add(Me.LblGrnAmt)
        Me.Pan_Invoice.Controls.Add(Me.LblGrnDt)
        Me.Pan_Invoice.Controls.Add(Me.TxtGrnRefNo)
        Me.Pan_Invoice.Controls.Add(Me.LblGrnNo)
        Me.Pan_Invoice.Controls.Add(Me.DtpInvoiceDt)
        Me.Pan_Invoice.Controls.Add(Me.TxtInvoiceAmt)
        Me.Pan_Invoice.Controls.Add(Me.LblInvoiceAmt)
        Me.Pan_Invoice.Controls.Add(Me.LblInvoiceDt)
        Me.Pan_Invoice.Controls.Add(Me.TxtInvoiceNo)
        Me.Pan_Invoice.Controls.Add(Me.LblInvoiceNo)
        Me.Pan_Invoice.Location = New System.Drawing.Point(173, 3)
        Me.Pan_Invoice.Name = "Pan_Invoice"
        Me.Pan_Invoice.Size = New System.Drawing.Size(564, 125)
        Me.Pan_Invoice.TabIndex = 2
        '
        'TxtGrnNo
        '
        Me.TxtGrnNo.After_Date = New Date(CType(0, Long))
        Me.TxtGrnNo.After_Days = -1
        Me.TxtGrnNo.Allow_Minus = False
        Me.TxtGrnNo.Allow_UpperCase = True
        Me.TxtGrnNo.AllowDouble_Quote = False
        Me.TxtGrnNo.AllowSingle_Quote = False
        Me.TxtGrnNo.Before_Date = New Date(CType(0, Long))
        Me.TxtGrnNo.Before_Days = -1
        Me.TxtGrnNo.Date_Validation_Error_Msg = ""
        Me.TxtGrnNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtGrnNo.DecimalPlace = 0
        Me.TxtGrnNo.DecimalRoundOff = 1
        Me.TxtGrnNo.DownKey_Move_NextControl = True
        Me.TxtGrnNo.Enabled = False
        Me.TxtGrnNo.EnterKey_Move_NextControl = True
        Me.TxtGrnNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGrnNo.ForeColor = System.Drawing.Color.Gray
        Me.TxtGrnNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Decimal
        Me.TxtGrnNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtGrnNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtGrnNo.Help_Message_Text = ""
        Me.TxtGrnNo.Location = New System.Drawing.Point(485, 60)
        Me.TxtGrnNo.MaimumValue = 0
        Me.TxtGrnNo.Name = "TxtGrnNo"
        Me.TxtGrnNo.Regional_Language = ""
        Me.TxtGrnNo.Restrict_Background_Color = False
        Me.TxtGrnNo.Size = New System.Drawing.Size(60, 21)
        Me.TxtGrnNo.TabIndex = 31
        Me.TxtGrnNo.TabStop = False
        Me.TxtGrnNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtGrnNo.TextBackColor = System.Drawing.Color.White
        Me.TxtGrnNo.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtGrnNo.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtGrnNo.TextForeColor = System.Drawing.Color.Black
        Me.TxtGrnNo.UpKey_Move_NextControl = True
        Me.TxtGrnNo.Visible = False
        Me.TxtGrnNo.WaterMark_Text = ""
        '
        'DtpGrnDt
        '
        Me.DtpGrnDt.CalendarMonthBackground = System.Drawing.SystemColors.InactiveCaption
        Me.DtpGrnDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpGrnDt.Enabled = False
        Me.DtpGrnDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpGrnDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpGrnDt.Location = New System.Drawing.Point(342, 6)
        Me.DtpGrnDt.Name = "DtpGrnDt"
        Me.DtpGrnDt.Size = New System.Drawing.Size(133, 21)
        Me.DtpGrnDt.TabIndex = 30
        Me.DtpGrnDt.TabStop = False
        Me.DtpGrnDt.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'TxtGrnAmt
        '
        Me.TxtGrnAmt.After_Date = New Date(CType(0, Long))
        Me.TxtGrnAmt.After_Days = -1
        Me.TxtGrnAmt.Allow_Minus = False
        Me.TxtGrnAmt.Allow_UpperCase = False
        Me.TxtGrnAmt.AllowDouble_Quote = False
        Me.TxtGrnAmt.AllowSingle_Quote = False
        Me.TxtGrnAmt.Before_Date = New Date(CType(0, Long))
        Me.TxtGrnAmt.Before_Days = -1
        Me.TxtGrnAmt.Date_Validation_Error_Msg = ""
        Me.TxtGrnAmt.Date_Validation_Error_Msg_Title = ""
        Me.TxtGrnAmt.DecimalPlace = 2
        Me.TxtGrnAmt.DecimalRoundOff = 1
        Me.TxtGrnAmt.DownKey_Move_NextControl = True
        Me.TxtGrnAmt.Enabled = False
        Me.TxtGrnAmt.EnterKey_Move_NextControl = True
        Me.TxtGrnAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGrnAmt.ForeColor = System.Drawing.Color.Gray
        Me.TxtGrnAmt.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtGrnAmt.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtGrnAmt.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtGrnAmt.Help_Message_Text = ""
        Me.TxtGrnAmt.Location = New System.Drawing.Point(342, 60)
        Me.TxtGrnAmt.MaimumValue = 0
        Me.TxtGrnAmt.Name = "TxtGrnAmt"
        Me.TxtGrnAmt.Regional_Language = ""
        Me.TxtGrnAmt.Restrict_Background_Color = False
        Me.TxtGrnAmt.Size = New System.Drawing.Size(133, 21)
        Me.TxtGrnAmt.TabIndex = 28
        Me.TxtGrnAmt.TabStop = False
        Me.TxtGrnAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtGrnAmt.TextBackColor = System.Drawing.Color.White
        Me.TxtGrnAmt.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtGrnAmt.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtGrnAmt.TextForeColor = System.Drawing.Color.Black
        Me.TxtGrnAmt.UpKey_Move_NextControl = True
        Me.TxtGrnAmt.WaterMark_Text = ""
        '
        'LblGrnAmt
        '
        Me.LblGrnAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrnAmt.Location = New System.Drawing.Point(254, 60)
        Me.LblGrnAmt.Name = "LblGrnAmt"
        Me.LblGrnAmt.Size = New System.Drawing.Size(82, 21)
        Me.LblGrnAmt.TabIndex = 29
        Me.LblGrnAmt.Text = "GRN Amt"
        Me.LblGrnAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblGrnDt
        '
        Me.LblGrnDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrnDt.Location = New System.Drawing.Point(254, 6)
        Me.LblGrnDt.Name = "LblGrnDt"
        Me.LblGrnDt.Size = New System.Drawing.Size(82, 21)
        Me.LblGrnDt.TabIndex = 27
        Me.LblGrnDt.Text = "GRN Date"
        Me.LblGrnDt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtGrnRefNo
        '
        Me.TxtGrnRefNo.After_Date = New Date(CType(0, Long))
        Me.TxtGrnRefNo.After_Days = -1
        Me.TxtGrnRefNo.Allow_Minus = False
        Me.TxtGrnRefNo.Allow_UpperCase = True
        Me.TxtGrnRefNo.AllowDouble_Quote = False
        Me.TxtGrnRefNo.AllowSingle_Quote = False
        Me.TxtGrnRefNo.Before_Date = New Date(CType(0, Long))
        Me.TxtGrnRefNo.Before_Days = -1
        Me.TxtGrnRefNo.Date_Validation_Error_Msg = ""
        Me.TxtGrnRefNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtGrnRefNo.DecimalPlace = 0
        Me.TxtGrnRefNo.DecimalRoundOff = 1
        Me.TxtGrnRefNo.DownKey_Move_NextControl = True
        Me.TxtGrnRefNo.Enabled = False
        Me.TxtGrnRefNo.EnterKey_Move_NextControl = True
        Me.TxtGrnRefNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGrnRefNo.ForeColor = System.Drawing.Color.Gray
        Me.TxtGrnRefNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Decimal
        Me.TxtGrnRefNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtGrnRefNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtGrnRefNo.Help_Message_Text = ""
        Me.TxtGrnRefNo.Location = New System.Drawing.Point(342, 33)
        Me.TxtGrnRefNo.MaimumValue = 0
        Me.TxtGrnRefNo.Name = "TxtGrnRefNo"
        Me.TxtGrnRefNo.Regional_Language = ""
        Me.TxtGrnRefNo.Restrict_Background_Color = False
        Me.TxtGrnRefNo.Size = New System.Drawing.Size(133, 21)
        Me.TxtGrnRefNo.TabIndex = 25
        Me.TxtGrnRefNo.TabStop = False
        Me.TxtGrnRefNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtGrnRefNo.TextBackColor = System.Drawing.Color.White
        Me.TxtGrnRefNo.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtGrnRefNo.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtGrnRefNo.TextForeColor = System.Drawing.Color.Black
        Me.TxtGrnRefNo.UpKey_Move_NextControl = True
        Me.TxtGrnRefNo.WaterMark_Text = ""
        '
        'LblGrnNo
        '
        Me.LblGrnNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrnNo.Location = New System.Drawing.Point(254, 33)
        Me.LblGrnNo.Name = "LblGrnNo"
        Me.LblGrnNo.Size = New System.Drawing.Size(82, 21)
        Me.LblGrnNo.TabIndex = 26
        Me.LblGrnNo.Text = "GRN No"
        Me.LblGrnNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DtpInvoiceDt
        '
        Me.DtpInvoiceDt.CalendarMonthBackground = System.Drawing.SystemColors.InactiveCaption
        Me.DtpInvoiceDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpInvoiceDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpInvoiceDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpInvoiceDt.Location = New System.Drawing.Point(91, 6)
        Me.DtpInvoiceDt.Name = "DtpInvoiceDt"
        Me.DtpInvoiceDt.Size = New System.Drawing.Size(156, 21)
        Me.DtpInvoiceDt.TabIndex = 1
        Me.DtpInvoiceDt.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'TxtInvoiceAmt
        '
        Me.TxtInvoiceAmt.After_Date = New Date(CType(0, Long))
        Me.TxtInvoiceAmt.After_Days = -1
        Me.TxtInvoiceAmt.Allow_Minus = False
        Me.TxtInvoiceAmt.Allow_UpperCase = False
        Me.TxtInvoiceAmt.AllowDouble_Quote = False
        Me.TxtInvoiceAmt.AllowSingle_Quote = False
        Me.TxtInvoiceAmt.Before_Date = New Date(CType(0, Long))
        Me.TxtInvoiceAmt.Before_Days = -1
        Me.TxtInvoiceAmt.Date_Validation_Error_Msg = ""
        Me.TxtInvoiceAmt.Date_Validation_Error_Msg_Title = ""
        Me.TxtInvoiceAmt.DecimalPlace = 2
        Me.TxtInvoiceAmt.DecimalRoundOff = 1
        Me.TxtInvoiceAmt.DownKey_Move_NextControl = True
        Me.TxtInvoiceAmt.EnterKey_Move_NextControl = True
        Me.TxtInvoiceAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtInvoiceAmt.ForeColor = System.Drawing.Color.Gray
        Me.TxtInvoiceAmt.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtInvoiceAmt.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtInvoiceAmt.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtInvoiceAmt.Help_Message_Text = ""
        Me.TxtInvoiceAmt.Location = New System.Drawing.Point(91, 60)
        Me.TxtInvoiceAmt.MaimumValue = 9999999.99R
        Me.TxtInvoiceAmt.Name = "TxtInvoiceAmt"
        Me.TxtInvoiceAmt.Regional_Language = ""
        Me.TxtInvoiceAmt.Restrict_Background_Color = False
        Me.TxtInvoiceAmt.Size = New System.Drawing.Size(156, 21)
        Me.TxtInvoiceAmt.TabIndex = 3
        Me.TxtInvoiceAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtInvoiceAmt.TextBackColor = System.Drawing.Color.White
        Me.TxtInvoiceAmt.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtInvoiceAmt.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtInvoiceAmt.TextForeColor = System.Drawing.Color.Black
        Me.TxtInvoiceAmt.UpKey_Move_NextControl = True
        Me.TxtInvoiceAmt.WaterMark_Text = ""
        '
        'LblInvoiceAmt
        '
        Me.LblInvoiceAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInvoiceAmt.Location = New System.Drawing.Point(3, 60)
        Me.LblInvoiceAmt.Name = "LblInvoiceAmt"
        Me.LblInvoiceAmt.Size = New System.Drawing.Size(82, 21)
        Me.LblInvoiceAmt.TabIndex = 21
        Me.LblInvoiceAmt.Text = "Invoice Amt"
        Me.LblInvoiceAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblInvoiceDt
        '
        Me.LblInvoiceDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInvoiceDt.Location = New System.Drawing.Point(3, 6)
        Me.LblInvoiceDt.Name = "LblInvoiceDt"
        Me.LblInvoiceDt.Size = New System.Drawing.Size(82, 21)
        Me.LblInvoiceDt.TabIndex = 19
        Me.LblInvoiceDt.Text = "Invoice Date"
        Me.LblInvoiceDt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtInvoiceNo
        '
        Me.TxtInvoiceNo.After_Date = New Date(CType(0, Long))
        Me.TxtInvoiceNo.After_Days = -1
        Me.TxtInvoiceNo.Allow_Minus = False
        Me.TxtInvoiceNo.Allow_UpperCase = True
        Me.TxtInvoiceNo.AllowDouble_Quote = False
        Me.TxtInvoiceNo.AllowSingle_Quote = False
        Me.TxtInvoiceNo.Before_Date = New Date(CType(0, Long))
        Me.TxtInvoiceNo.Before_Days = -1
        Me.TxtInvoiceNo.Date_Validation_Error_Msg = ""
        Me.TxtInvoiceNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtInvoiceNo.DecimalPlace = 0
        Me.TxtInvoiceNo.DecimalRoundOff = 1
        Me.TxtInvoiceNo.DownKey_Move_NextControl = True
        Me.TxtInvoiceNo.EnterKey_Move_NextControl = True
        Me.TxtInvoiceNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtInvoiceNo.ForeColor = System.Drawing.Color.Gray
        Me.TxtInvoiceNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Decimal
        Me.TxtInvoiceNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtInvoiceNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtInvoiceNo.Help_Message_Text = ""
        Me.TxtInvoiceNo.Location = New System.Drawing.Point(91, 33)
        Me.TxtInvoiceNo.MaimumValue = 0
        Me.TxtInvoiceNo.MaxLength = 20
        Me.TxtInvoiceNo.Name = "TxtInvoiceNo"
        Me.TxtInvoiceNo.Regional_Language = ""
        Me.TxtInvoiceNo.Restrict_Background_Color = False
        Me.TxtInvoiceNo.Size = New System.Drawing.Size(156, 21)
        Me.TxtInvoiceNo.TabIndex = 2
        Me.TxtInvoiceNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtInvoiceNo.TextBackColor = System.Drawing.Color.White
        Me.TxtInvoiceNo.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtInvoiceNo.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtInvoiceNo.TextForeColor = System.Drawing.Color.Black
        Me.TxtInvoiceNo.UpKey_Move_NextControl = True
        Me.TxtInvoiceNo.WaterMark_Text = ""
        '
        'LblInvoiceNo
        '
        Me.LblInvoiceNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInvoiceNo.Location = New System.Drawing.Point(3, 33)
        Me.LblInvoiceNo.Name = "LblInvoiceNo"
        Me.LblInvoiceNo.Size = New System.Drawing.Size(82, 21)
        Me.LblInvoiceNo.TabIndex = 17
        Me.LblInvoiceNo.Text = "Invoice No"
        Me.LblInvoiceNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.Color.Transparent
        Me.Pan_Bot.Controls.Add(Me.Panel1)
        Me.Pan_Bot.Controls.Add(Me.Bp_InvTotal)
        Me.Pan_Bot.Controls.Add(Me.Bp_Total)
        Me.Pan_Bot.Location = New System.Drawing.Point(3, 176)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(585, 181)
        Me.Pan_Bot.TabIndex = 8
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TxtPaymSeqNo)
        Me.Panel1.Controls.Add(Me.LblFreightAmt_Txt)
        Me.Panel1.Controls.Add(Me.LblFreightAmt_Lbl)
        Me.Panel1.Controls.Add(Me.LblGrossAmt_Txt)
        Me.Panel1.Controls.Add(Me.LblGrossAmt_Lbl)
        Me.Panel1.Controls.Add(Me.BtnHistory)
        Me.Panel1.Controls.Add(Me.Dgv_PrvDtl)
        Me.Panel1.Controls.Add(Me.ChkBarPrint)
        Me.Panel1.Controls.Add(Me.ChkPrint)
        Me.Panel1.Controls.Add(Me.Pan_Payment)
        Me.Panel1.Controls.Add(Me.ChkDistItem)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(441, 181)
        Me.Panel1.TabIndex = 71
        '
        'TxtPaymSeqNo
        '
        Me.TxtPaymSeqNo.After_Date = New Date(CType(0, Long))
        Me.TxtPaymSeqNo.After_Days = -1
        Me.TxtPaymSeqNo.Allow_Minus = False
        Me.TxtPaymSeqNo.Allow_UpperCase = False
        Me.TxtPaymSeqNo.AllowDouble_Quote = False
        Me.TxtPaymSeqNo.AllowSingle_Quote = False
        Me.TxtPaymSeqNo.Before_Date = New Date(CType(0, Long))
        Me.TxtPaymSeqNo.Before_Days = -1
        Me.TxtPaymSeqNo.Date_Validation_Error_Msg = ""
        Me.TxtPaymSeqNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtPaymSeqNo.DecimalPlace = 0
        Me.TxtPaymSeqNo.DecimalRoundOff = 1
        Me.TxtPaymSeqNo.DownKey_Move_NextControl = True
        Me.TxtPaymSeqNo.EnterKey_Move_NextControl = True
        Me.TxtPaymSeqNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPaymSeqNo.ForeColor = System.Drawing.Color.Gray
        Me.TxtPaymSeqNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Integer
        Me.TxtPaymSeqNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtPaymSeqNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtPaymSeqNo.Help_Message_Text = ""
        Me.TxtPaymSeqNo.Location = New System.Drawing.Point(363, 7)
        Me.TxtPaymSeqNo.MaimumValue = 0
        Me.TxtPaymSeqNo.MaxLength = 6
        Me.TxtPaymSeqNo.Name = "TxtPaymSeqNo"
        Me.TxtPaymSeqNo.Regional_Language = ""
        Me.TxtPaymSeqNo.Restrict_Background_Color = False
        Me.TxtPaymSeqNo.Size = New System.Drawing.Size(75, 21)
        Me.TxtPaymSeqNo.TabIndex = 95
        Me.TxtPaymSeqNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPaymSeqNo.TextBackColor = System.Drawing.Color.White
        Me.TxtPaymSeqNo.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtPaymSeqNo.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtPaymSeqNo.TextForeColor = System.Drawing.Color.Black
        Me.TxtPaymSeqNo.UpKey_Move_NextControl = True
        Me.TxtPaymSeqNo.Visible = False
        Me.TxtPaymSeqNo.WaterMark_Text = ""
        '
        'LblFreightAmt_Txt
        '
        Me.LblFreightAmt_Txt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFreightAmt_Txt.Location = New System.Drawing.Point(332, 144)
        Me.LblFreightAmt_Txt.Name = "LblFreightAmt_Txt"
        Me.LblFreightAmt_Txt.Size = New System.Drawing.Size(106, 21)
        Me.LblFreightAmt_Txt.TabIndex = 94
        Me.LblFreightAmt_Txt.Text = "Freight"
        Me.LblFreightAmt_Txt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblFreightAmt_Txt.Visible = False
        '
        'LblFreightAmt_Lbl
        '
        Me.LblFreightAmt_Lbl.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFreightAmt_Lbl.Location = New System.Drawing.Point(258, 144)
        Me.LblFreightAmt_Lbl.Name = "LblFreightAmt_Lbl"
        Me.LblFreightAmt_Lbl.Size = New System.Drawing.Size(68, 21)
        Me.LblFreightAmt_Lbl.TabIndex = 93
        Me.LblFreightAmt_Lbl.Text = "Freight"
        Me.LblFreightAmt_Lbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblFreightAmt_Lbl.Visible = False
        '
        'LblGrossAmt_Txt
        '
        Me.LblGrossAmt_Txt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrossAmt_Txt.Location = New System.Drawing.Point(332, 123)
        Me.LblGrossAmt_Txt.Name = "LblGrossAmt_Txt"
        Me.LblGrossAmt_Txt.Size = New System.Drawing.Size(106, 21)
        Me.LblGrossAmt_Txt.TabIndex = 92
        Me.LblGrossAmt_Txt.Text = "Gross Amt"
        Me.LblGrossAmt_Txt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblGrossAmt_Txt.Visible = False
        '
        'LblGrossAmt_Lbl
        '
        Me.LblGrossAmt_Lbl.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrossAmt_Lbl.Location = New System.Drawing.Point(258, 123)
        Me.LblGrossAmt_Lbl.Name = "LblGrossAmt_Lbl"
        Me.LblGrossAmt_Lbl.Size = New System.Drawing.Size(68, 21)
        Me.LblGrossAmt_Lbl.TabIndex = 91
        Me.LblGrossAmt_Lbl.Text = "Gross Amt"
        Me.LblGrossAmt_Lbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblGrossAmt_Lbl.Visible = False
        '
        'BtnHistory
        '
        Me.BtnHistory.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BtnHistory.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnHistory.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHistory.Location = New System.Drawing.Point(258, 87)
        Me.BtnHistory.Name = "BtnHistory"
        Me.BtnHistory.Size = New System.Drawing.Size(180, 35)
        Me.BtnHistory.TabIndex = 89
        Me.BtnHistory.TabStop = False
        Me.BtnHistory.Tag = "&1. Show Previous History"
        Me.BtnHistory.Text = "&1. Show Previous History"
        Me.BtnHistory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnHistory.UseVisualStyleBackColor = False
        '
        'Dgv_PrvDtl
        '
        Me.Dgv_PrvDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_PrvDtl.Location = New System.Drawing.Point(3, 123)
        Me.Dgv_PrvDtl.Name = "Dgv_PrvDtl"
        Me.Dgv_PrvDtl.Size = New System.Drawing.Size(240, 23)
        Me.Dgv_PrvDtl.TabIndex = 87
        '
        'ChkBarPrint
        '
        Me.ChkBarPrint.Checked = True
        Me.ChkBarPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBarPrint.Location = New System.Drawing.Point(261, 33)
        Me.ChkBarPrint.Name = "ChkBarPrint"
        Me.ChkBarPrint.Size = New System.Drawing.Size(104, 21)
        Me.ChkBarPrint.TabIndex = 83
        Me.ChkBarPrint.TabStop = False
        Me.ChkBarPrint.Text = "Barcode Print"
        Me.ChkBarPrint.UseVisualStyleBackColor = True
        '
        'ChkPrint
        '
        Me.ChkPrint.Checked = True
        Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkPrint.Location = New System.Drawing.Point(261, 6)
        Me.ChkPrint.Name = "ChkPrint"
        Me.ChkPrint.Size = New System.Drawing.Size(104, 21)
        Me.ChkPrint.TabIndex = 82
        Me.ChkPrint.TabStop = False
        Me.ChkPrint.Text = "Print"
        Me.ChkPrint.UseVisualStyleBackColor = True
        '
        'Pan_Payment
        '
        Me.Pan_Payment.Controls.Add(Me.CmbPaymBank)
        Me.Pan_Payment.Controls.Add(Me.LblPaymBank)
        Me.Pan_Payment.Controls.Add(Me.TxtPaymNo)
        Me.Pan_Payment.Controls.Add(Me.LblPaymNo)
        Me.Pan_Payment.Controls.Add(Me.DtpPaymDate)
        Me.Pan_Payment.Controls.Add(Me.LblPaymDate)
        Me.Pan_Payment.Controls.Add(Me.CmbPayment)
        Me.Pan_Payment.Controls.Add(Me.LblPayment)
        Me.Pan_Payment.Location = New System.Drawing.Point(0, 0)
        Me.Pan_Payment.Name = "Pan_Payment"
        Me.Pan_Payment.Size = New System.Drawing.Size(250, 117)
        Me.Pan_Payment.TabIndex = 81
        '
        'CmbPaymBank
        '
        Me.CmbPaymBank.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPaymBank.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbPaymBank.FormattingEnabled = True
        Me.CmbPaymBank.Location = New System.Drawing.Point(91, 87)
        Me.CmbPaymBank.Name = "CmbPaymBank"
        Me.CmbPaymBank.Size = New System.Drawing.Size(151, 21)
        Me.CmbPaymBank.TabIndex = 89
        '
        'LblPaymBank
        '
        Me.LblPaymBank.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPaymBank.Location = New System.Drawing.Point(6, 87)
        Me.LblPaymBank.Name = "LblPaymBank"
        Me.LblPaymBank.Size = New System.Drawing.Size(78, 21)
        Me.LblPaymBank.TabIndex = 88
        Me.LblPaymBank.Text = "Bank Name"
        Me.LblPaymBank.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblPaymBank.Visible = False
        '
        'TxtPaymNo
        '
        Me.TxtPaymNo.After_Date = New Date(CType(0, Long))
        Me.TxtPaymNo.After_Days = -1
        Me.TxtPaymNo.Allow_Minus = False
        Me.TxtPaymNo.Allow_UpperCase = False
        Me.TxtPaymNo.AllowDouble_Quote = False
        Me.TxtPaymNo.AllowSingle_Quote = False
        Me.TxtPaymNo.Before_Date = New Date(CType(0, Long))
        Me.TxtPaymNo.Before_Days = -1
        Me.TxtPaymNo.Date_Validation_Error_Msg = ""
        Me.TxtPaymNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtPaymNo.DecimalPlace = 0
        Me.TxtPaymNo.DecimalRoundOff = 1
        Me.TxtPaymNo.DownKey_Move_NextControl = True
        Me.TxtPaymNo.EnterKey_Move_NextControl = True
        Me.TxtPaymNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPaymNo.ForeColor = System.Drawing.Color.Gray
        Me.TxtPaymNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Integer
        Me.TxtPaymNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.AM
        Me.TxtPaymNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Like_19XX
        Me.TxtPaymNo.Help_Message_Text = ""
        Me.TxtPaymNo.Location = New System.Drawing.Point(91, 60)
        Me.TxtPaymNo.MaimumValue = 0
        Me.TxtPaymNo.MaxLength = 6
        Me.TxtPaymNo.Name = "TxtPaymNo"
        Me.TxtPaymNo.Regional_Language = ""
        Me.TxtPaymNo.Restrict_Background_Color = False
        Me.TxtPaymNo.Size = New System.Drawing.Size(151, 21)
        Me.TxtPaymNo.TabIndex = 3
        Me.TxtPaymNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPaymNo.TextBackColor = System.Drawing.Color.White
        Me.TxtPaymNo.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtPaymNo.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtPaymNo.TextForeColor = System.Drawing.Color.Black
        Me.TxtPaymNo.UpKey_Move_NextControl = True
        Me.TxtPaymNo.Visible = False
        Me.TxtPaymNo.WaterMark_Text = ""
        '
        'LblPaymNo
        '
        Me.LblPaymNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPaymNo.Location = New System.Drawing.Point(6, 60)
        Me.LblPaymNo.Name = "LblPaymNo"
        Me.LblPaymNo.Size = New System.Drawing.Size(78, 21)
        Me.LblPaymNo.TabIndex = 87
        Me.LblPaymNo.Text = "Cheque No"
        Me.LblPaymNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblPaymNo.Visible = False
        '
        'DtpPaymDate
        '
        Me.DtpPaymDate.CalendarMonthBackground = System.Drawing.SystemColors.InactiveCaption
        Me.DtpPaymDate.CustomFormat = "dd/MM/yyyy"
        Me.DtpPaymDate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpPaymDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpPaymDate.Location = New System.Drawing.Point(91, 33)
        Me.DtpPaymDate.Name = "DtpPaymDate"
        Me.DtpPaymDate.Size = New System.Drawing.Size(151, 21)
        Me.DtpPaymDate.TabIndex = 2
        Me.DtpPaymDate.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'LblPaymDate
        '
        Me.LblPaymDate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPaymDate.Location = New System.Drawing.Point(6, 33)
        Me.LblPaymDate.Name = "LblPaymDate"
        Me.LblPaymDate.Size = New System.Drawing.Size(78, 21)
        Me.LblPaymDate.TabIndex = 84
        Me.LblPaymDate.Text = "Due Date"
        Me.LblPaymDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbPayment
        '
        Me.CmbPayment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPayment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbPayment.FormattingEnabled = True
        Me.CmbPayment.Location = New System.Drawing.Point(91, 6)
        Me.CmbPayment.Name = "CmbPayment"
        Me.CmbPayment.Size = New System.Drawing.Size(151, 21)
        Me.CmbPayment.TabIndex = 1
        '
        'LblPayment
        '
        Me.LblPayment.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPayment.Location = New System.Drawing.Point(6, 6)
        Me.LblPayment.Name = "LblPayment"
        Me.LblPayment.Size = New System.Drawing.Size(78, 21)
        Me.LblPayment.TabIndex = 81
        Me.LblPayment.Text = "&Payment"
        Me.LblPayment.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkDistItem
        '
        Me.ChkDistItem.Checked = True
        Me.ChkDistItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkDistItem.Location = New System.Drawing.Point(261, 60)
        Me.ChkDistItem.Name = "ChkDistItem"
        Me.ChkDistItem.Size = New System.Drawing.Size(143, 21)
        Me.ChkDistItem.TabIndex = 90
        Me.ChkDistItem.TabStop = False
        Me.ChkDistItem.Text = "Show Distributor Product"
        Me.ChkDistItem.UseVisualStyleBackColor = True
        '
        'Pan_Fill
        '
        Me.Pan_Fill.Controls.Add(Me.Bp_Item)
        Me.Pan_Fill.Location = New System.Drawing.Point(739, 24)
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.Size = New System.Drawing.Size(255, 146)
        Me.Pan_Fill.TabIndex = 9
        '
        'Pan_Lov
        '
        Me.Pan_Lov.Controls.Add(Me.Lov_Tran)
        Me.Pan_Lov.Controls.Add(Me.Lov_Variant)
        Me.Pan_Lov.Controls.Add(Me.Lov_Formula)
        Me.Pan_Lov.Controls.Add(Me.Lov_Batch)
        Me.Pan_Lov.Controls.Add(Me.Lov_Reprint)
        Me.Pan_Lov.Controls.Add(Me.ChkOtherCtr_Hold)
        Me.Pan_Lov.Controls.Add(Me.Lov_HoldTran_Dtl)
        Me.Pan_Lov.Controls.Add(Me.Lov_HoldTran)
        Me.Pan_Lov.Controls.Add(Me.Lov_Item)
        Me.Pan_Lov.Controls.Add(Me.Lov_Dist)
        Me.Pan_Lov.Location = New System.Drawing.Point(631, 182)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(363, 233)
        Me.Pan_Lov.TabIndex = 13
        Me.Pan_Lov.Visible = False
        '
        'Lov_Tran
        '
        Me.Lov_Tran.Allow_Ctrl_Enter = False
        Me.Lov_Tran.Allow_Delete = False
        Me.Lov_Tran.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Tran.ChildLOV_AlignLeft = False
        Me.Lov_Tran.Column_Caption = Nothing
        Me.Lov_Tran.Column_MultiSelect = Nothing
        Me.Lov_Tran.Column_Sort = Nothing
        Me.Lov_Tran.Column_Sort_Order = Nothing
        Me.Lov_Tran.Column_Width = Nothing
        Me.Lov_Tran.DataTableName = Nothing
        Me.Lov_Tran.Default_Filter = Nothing
        Me.Lov_Tran.Display_SearchFilter = False
        Me.Lov_Tran.DisplayFormat = True
        Me.Lov_Tran.Height = 35
        Me.Lov_Tran.Location = New System.Drawing.Point(62, 99)
        Me.Lov_Tran.Name = "Lov_Tran"
        Me.Lov_Tran.Regional_FieldName = Nothing
        Me.Lov_Tran.Regional_Language = Nothing
        Me.Lov_Tran.Regional_Language_FontSize = 0
        Me.Lov_Tran.Return_By_Rows = False
        Me.Lov_Tran.Selected_Rows = ""
        Me.Lov_Tran.Show_Data_not_Found = False
        Me.Lov_Tran.Show_Search = True
        Me.Lov_Tran.Show_SortingColumn = True
        Me.Lov_Tran.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Tran.Sql_DataView = Nothing
        Me.Lov_Tran.Sql_Query = Nothing
        Me.Lov_Tran.TabIndex = 10
        Me.Lov_Tran.Touch_Screen = False
        Me.Lov_Tran.Visible = False
        Me.Lov_Tran.Width = 238
        '
        'Lov_Variant
        '
        Me.Lov_Variant.Allow_Ctrl_Enter = False
        Me.Lov_Variant.Allow_Delete = False
        Me.Lov_Variant.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Variant.ChildLOV_AlignLeft = False
        Me.Lov_Variant.Column_Caption = Nothing
        Me.Lov_Variant.Column_MultiSelect = Nothing
        Me.Lov_Variant.Column_Sort = Nothing
        Me.Lov_Variant.Column_Sort_Order = Nothing
        Me.Lov_Variant.Column_Width = Nothing
        Me.Lov_Variant.DataTableName = Nothing
        Me.Lov_Variant.Default_Filter = Nothing
        Me.Lov_Variant.Display_SearchFilter = False
        Me.Lov_Variant.DisplayFormat = True
        Me.Lov_Variant.Height = 35
        Me.Lov_Variant.Location = New System.Drawing.Point(3, 195)
        Me.Lov_Variant.Name = "Lov_Variant"
        Me.Lov_Variant.Regional_FieldName = Nothing
        Me.Lov_Variant.Regional_Language = Nothing
        Me.Lov_Variant.Regional_Language_FontSize = 0
        Me.Lov_Variant.Return_By_Rows = False
        Me.Lov_Variant.Selected_Rows = ""
        Me.Lov_Variant.Show_Data_not_Found = False
        Me.Lov_Variant.Show_Search = True
        Me.Lov_Variant.Show_SortingColumn = True
        Me.Lov_Variant.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Variant.Sql_DataView = Nothing
        Me.Lov_Variant.Sql_Query = Nothing
        Me.Lov_Variant.TabIndex = 9
        Me.Lov_Variant.Touch_Screen = False
        Me.Lov_Variant.Visible = False
        Me.Lov_Variant.Width = 238
        '
        'Lov_Formula
        '
        Me.Lov_Formula.Allow_Ctrl_Enter = False
        Me.Lov_Formula.Allow_Delete = False
        Me.Lov_Formula.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Formula.ChildLOV_AlignLeft = False
        Me.Lov_Formula.Column_Caption = Nothing
        Me.Lov_Formula.Column_MultiSelect = Nothing
        Me.Lov_Formula.Column_Sort = Nothing
        Me.Lov_Formula.Column_Sort_Order = Nothing
        Me.Lov_Formula.Column_Width = Nothing
        Me.Lov_Formula.DataTableName = Nothing
        Me.Lov_Formula.Default_Filter = Nothing
        Me.Lov_Formula.Display_SearchFilter = False
        Me.Lov_Formula.DisplayFormat = True
        Me.Lov_Formula.Height = 35
        Me.Lov_Formula.Location = New System.Drawing.Point(3, 160)
        Me.Lov_Formula.Name = "Lov_Formula"
        Me.Lov_Formula.Regional_FieldName = Nothing
        Me.Lov_Formula.Regional_Language = Nothing
        Me.Lov_Formula.Regional_Language_FontSize = 0
        Me.Lov_Formula.Return_By_Rows = False
        Me.Lov_Formula.Selected_Rows = ""
        Me.Lov_Formula.Show_Data_not_Found = False
        Me.Lov_Formula.Show_Search = True
        Me.Lov_Formula.Show_SortingColumn = True
        Me.Lov_Formula.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Formula.Sql_DataView = Nothing
        Me.Lov_Formula.Sql_Query = Nothing
        Me.Lov_Formula.TabIndex = 8
        Me.Lov_Formula.Touch_Screen = False
        Me.Lov_Formula.Visible = False
        Me.Lov_Formula.Width = 238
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
        Me.Lov_Batch.Height = 35
        Me.Lov_Batch.Location = New System.Drawing.Point(3, 130)
        Me.Lov_Batch.Name = "Lov_Batch"
        Me.Lov_Batch.Regional_FieldName = Nothing
        Me.Lov_Batch.Regional_Language = Nothing
        Me.Lov_Batch.Regional_Language_FontSize = 0
        Me.Lov_Batch.Return_By_Rows = False
        Me.Lov_Batch.Selected_Rows = ""
        Me.Lov_Batch.Show_Data_not_Found = False
        Me.Lov_Batch.Show_Search = True
        Me.Lov_Batch.Show_SortingColumn = True
        Me.Lov_Batch.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Batch.Sql_DataView = Nothing
        Me.Lov_Batch.Sql_Query = Nothing
        Me.Lov_Batch.TabIndex = 7
        Me.Lov_Batch.Touch_Screen = False
        Me.Lov_Batch.Visible = False
        Me.Lov_Batch.Width = 238
        '
        'Lov_Reprint
        '
        Me.Lov_Reprint.Allow_Ctrl_Enter = False
        Me.Lov_Reprint.Allow_Delete = False
        Me.Lov_Reprint.BackColor = System.Drawing.SystemColors.Control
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
        Me.Lov_Reprint.Height = 35
        Me.Lov_Reprint.Location = New System.Drawing.Point(3, 96)
        Me.Lov_Reprint.Name = "Lov_Reprint"
        Me.Lov_Reprint.Regional_FieldName = Nothing
        Me.Lov_Reprint.Regional_Language = Nothing
        Me.Lov_Reprint.Regional_Language_FontSize = 0
        Me.Lov_Reprint.Return_By_Rows = False
        Me.Lov_Reprint.Selected_Rows = ""
        Me.Lov_Reprint.Show_Data_not_Found = False
        Me.Lov_Reprint.Show_Search = True
        Me.Lov_Reprint.Show_SortingColumn = True
        Me.Lov_Reprint.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Reprint.Sql_DataView = Nothing
        Me.Lov_Reprint.Sql_Query = Nothing
        Me.Lov_Reprint.TabIndex = 6
        Me.Lov_Reprint.Touch_Screen = False
        Me.Lov_Reprint.Visible = False
        Me.Lov_Reprint.Width = 238
        '
        'ChkOtherCtr_Hold
        '
        Me.ChkOtherCtr_Hold.AutoSize = True
        Me.ChkOtherCtr_Hold.Location = New System.Drawing.Point(246, 130)
        Me.ChkOtherCtr_Hold.Name = "ChkOtherCtr_Hold"
        Me.ChkOtherCtr_Hold.Size = New System.Drawing.Size(143, 17)
        Me.ChkOtherCtr_Hold.TabIndex = 5
        Me.ChkOtherCtr_Hold.Text = "&Show other counter data"
        Me.ChkOtherCtr_Hold.UseVisualStyleBackColor = True
        Me.ChkOtherCtr_Hold.Visible = False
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
        Me.Lov_HoldTran.Height = 35
        Me.Lov_HoldTran.Location = New System.Drawing.Point(3, 67)
        Me.Lov_HoldTran.Name = "Lov_HoldTran"
        Me.Lov_HoldTran.Regional_FieldName = Nothing
        Me.Lov_HoldTran.Regional_Language = Nothing
        Me.Lov_HoldTran.Regional_Language_FontSize = 0
        Me.Lov_HoldTran.Return_By_Rows = False
        Me.Lov_HoldTran.Selected_Rows = ""
        Me.Lov_HoldTran.Show_Data_not_Found = False
        Me.Lov_HoldTran.Show_Search = True
        Me.Lov_HoldTran.Show_SortingColumn = True
        Me.Lov_HoldTran.Size = New System.Drawing.Size(238, 35)
        Me.Lov_HoldTran.Sql_DataView = Nothing
        Me.Lov_HoldTran.Sql_Query = Nothing
        Me.Lov_HoldTran.TabIndex = 3
        Me.Lov_HoldTran.Touch_Screen = False
        Me.Lov_HoldTran.Visible = False
        Me.Lov_HoldTran.Width = 238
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
        Me.Lov_Item.Height = 35
        Me.Lov_Item.Location = New System.Drawing.Point(3, 37)
        Me.Lov_Item.Name = "Lov_Item"
        Me.Lov_Item.Regional_FieldName = Nothing
        Me.Lov_Item.Regional_Language = Nothing
        Me.Lov_Item.Regional_Language_FontSize = 0
        Me.Lov_Item.Return_By_Rows = False
        Me.Lov_Item.Selected_Rows = ""
        Me.Lov_Item.Show_Data_not_Found = False
        Me.Lov_Item.Show_Search = True
        Me.Lov_Item.Show_SortingColumn = True
        Me.Lov_Item.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Item.Sql_DataView = Nothing
        Me.Lov_Item.Sql_Query = Nothing
        Me.Lov_Item.TabIndex = 2
        Me.Lov_Item.Touch_Screen = False
        Me.Lov_Item.Visible = False
        Me.Lov_Item.Width = 238
        '
        'Lov_Dist
        '
        Me.Lov_Dist.Allow_Ctrl_Enter = False
        Me.Lov_Dist.Allow_Delete = False
        Me.Lov_Dist.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Dist.ChildLOV_AlignLeft = False
        Me.Lov_Dist.Column_Caption = Nothing
        Me.Lov_Dist.Column_MultiSelect = Nothing
        Me.Lov_Dist.Column_Sort = Nothing
    End Sub

#End Region

End Class
