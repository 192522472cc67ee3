<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSm_Jobcard_Creation
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSm_Jobcard_Creation))
        Dim cBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems6 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems7 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.LblFormHead = New CButtonLib.CButton()
        Me.Panel_General = New System.Windows.Forms.Panel()
        Me.TxtMobile = New ZendeNo.Bp_TextBox()
        Me.TxtAddress1 = New ZendeNo.Bp_TextBox()
        Me.LblAddress1 = New System.Windows.Forms.Label()
        Me.TxtPlace = New ZendeNo.Bp_TextBox()
        Me.Lblplace = New System.Windows.Forms.Label()
        Me.LblMobile = New System.Windows.Forms.Label()
        Me.TxtAddress2 = New ZendeNo.Bp_TextBox()
        Me.Lbladdress2 = New System.Windows.Forms.Label()
        Me.Pnl_srv_type = New System.Windows.Forms.Panel()
        Me.SrvChqlistbox = New System.Windows.Forms.CheckedListBox()
        Me.Txtitem = New ZendeNo.Bp_TextBox()
        Me.LblitemName = New System.Windows.Forms.Label()
        Me.CmbSrvCardtype = New System.Windows.Forms.ComboBox()
        Me.Lblwarranty = New System.Windows.Forms.Label()
        Me.LblSrvType = New System.Windows.Forms.Label()
        Me.LblService = New CButtonLib.CButton()
        Me.Pnl_item = New System.Windows.Forms.Panel()
        Me.TxtBillno = New ZendeNo.Bp_TextBox()
        Me.LblBillno = New System.Windows.Forms.Label()
        Me.TxtBillDate = New ZendeNo.Bp_TextBox()
        Me.LblBilledDate = New System.Windows.Forms.Label()
        Me.Lbl_tit_Item = New CButtonLib.CButton()
        Me.PnlJobcard = New System.Windows.Forms.Panel()
        Me.Dtcarddate = New System.Windows.Forms.DateTimePicker()
        Me.LblJobcardDate = New System.Windows.Forms.Label()
        Me.Lbljobdelivdate = New System.Windows.Forms.Label()
        Me.TxtEstAmt = New ZendeNo.Bp_TextBox()
        Me.Lblamount = New System.Windows.Forms.Label()
        Me.LblJobcard = New CButtonLib.CButton()
        Me.Lbl_customer_title = New CButtonLib.CButton()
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
        Me.TxtJobcardNo = New ZendeNo.Bp_TextBox()
        Me.Panel_General.SuspendLayout()
        Me.Pnl_srv_type.SuspendLayout()
        Me.Pnl_item.SuspendLayout()
        Me.PnlJobcard.SuspendLayout()
        Me.GrpFuncKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblFormHead
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblFormHead.CenterPtTracker = DesignerRectTracker1
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems3.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblFormHead.ColorFillBlend = cBlendItems3
        Me.LblFormHead.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblFormHead.FocusPtTracker = DesignerRectTracker2
        Me.LblFormHead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblFormHead.ImageIndex = 0
        Me.LblFormHead.LabelType = True
        Me.LblFormHead.Location = New System.Drawing.Point(-1, 0)
        Me.LblFormHead.Name = "LblFormHead"
        Me.LblFormHead.Size = New System.Drawing.Size(90, 25)
        Me.LblFormHead.TabIndex = 34
        Me.LblFormHead.Text = "CButton1"
        '
        'Panel_General
        '
        Me.Panel_General.BackColor = System.Drawing.Color.Transparent
        Me.Panel_General.Controls.Add(Me.TxtMobile)
        Me.Panel_General.Controls.Add(Me.TxtAddress1)
        Me.Panel_General.Controls.Add(Me.LblAddress1)
        Me.Panel_General.Controls.Add(Me.TxtPlace)
        Me.Panel_General.Controls.Add(Me.Lblplace)
        Me.Panel_General.Controls.Add(Me.LblMobile)
        Me.Panel_General.Controls.Add(Me.TxtAddress2)
        Me.Panel_General.Controls.Add(Me.Lbladdress2)
        Me.Panel_General.Location = New System.Drawing.Point(12, 72)
        Me.Panel_General.Name = "Panel_General"
        Me.Panel_General.Size = New System.Drawing.Size(490, 179)
        Me.Panel_General.TabIndex = 73
        '
        'TxtMobile
        '
        Me.TxtMobile.After_Date = New Date(0)
        Me.TxtMobile.After_Days = -1
        Me.TxtMobile.Allow_Minus = False
        Me.TxtMobile.Allow_UpperCase = False
        Me.TxtMobile.AllowDouble_Quote = False
        Me.TxtMobile.AllowSingle_Quote = False
        Me.TxtMobile.Before_Date = New Date(0)
        Me.TxtMobile.Before_Days = -1
        Me.TxtMobile.Date_Validation_Error_Msg = ""
        Me.TxtMobile.Date_Validation_Error_Msg_Title = ""
        Me.TxtMobile.DecimalPlace = 0
        Me.TxtMobile.DecimalRoundOff = 1
        Me.TxtMobile.DownKey_Move_NextControl = True
        Me.TxtMobile.EnterKey_Move_NextControl = True
        Me.TxtMobile.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMobile.ForeColor = System.Drawing.Color.Gray
        Me.TxtMobile.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Format
        Me.TxtMobile.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_24
        Me.TxtMobile.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2
        Me.TxtMobile.Help_Message_Text = ""
        Me.TxtMobile.Location = New System.Drawing.Point(114, 127)
        Me.TxtMobile.MaimumValue = 0R
        Me.TxtMobile.Name = "TxtMobile"
        Me.TxtMobile.Regional_Language = ""
        Me.TxtMobile.Restrict_Background_Color = False
        Me.TxtMobile.Size = New System.Drawing.Size(189, 21)
        Me.TxtMobile.TabIndex = 2
        Me.TxtMobile.TabStop = False
        Me.TxtMobile.TextBackColor = System.Drawing.Color.White
        Me.TxtMobile.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtMobile.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtMobile.TextForeColor = System.Drawing.Color.Black
        Me.TxtMobile.UpKey_Move_NextControl = True
        Me.TxtMobile.WaterMark_Text = ""
        '
        'TxtAddress1
        '
        Me.TxtAddress1.After_Date = New Date(0)
        Me.TxtAddress1.After_Days = -1
        Me.TxtAddress1.Allow_Minus = False
        Me.TxtAddress1.Allow_UpperCase = True
        Me.TxtAddress1.AllowDouble_Quote = False
        Me.TxtAddress1.AllowSingle_Quote = False
        Me.TxtAddress1.Before_Date = New Date(0)
        Me.TxtAddress1.Before_Days = -1
        Me.TxtAddress1.Date_Validation_Error_Msg = ""
        Me.TxtAddress1.Date_Validation_Error_Msg_Title = ""
        Me.TxtAddress1.DecimalPlace = 0
        Me.TxtAddress1.DecimalRoundOff = 1
        Me.TxtAddress1.DownKey_Move_NextControl = True
        Me.TxtAddress1.EnterKey_Move_NextControl = True
        Me.TxtAddress1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAddress1.ForeColor = System.Drawing.Color.Gray
        Me.TxtAddress1.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Format
        Me.TxtAddress1.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_24
        Me.TxtAddress1.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2
        Me.TxtAddress1.Help_Message_Text = ""
        Me.TxtAddress1.Location = New System.Drawing.Point(114, 48)
        Me.TxtAddress1.MaimumValue = 0R
        Me.TxtAddress1.Name = "TxtAddress1"
        Me.TxtAddress1.Regional_Language = ""
        Me.TxtAddress1.Restrict_Background_Color = False
        Me.TxtAddress1.Size = New System.Drawing.Size(360, 21)
        Me.TxtAddress1.TabIndex = 77
        Me.TxtAddress1.TabStop = False
        Me.TxtAddress1.TextBackColor = System.Drawing.Color.White
        Me.TxtAddress1.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtAddress1.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtAddress1.TextForeColor = System.Drawing.Color.Black
        Me.TxtAddress1.UpKey_Move_NextControl = True
        Me.TxtAddress1.WaterMark_Text = ""
        '
        'LblAddress1
        '
        Me.LblAddress1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAddress1.Location = New System.Drawing.Point(5, 48)
        Me.LblAddress1.Name = "LblAddress1"
        Me.LblAddress1.Size = New System.Drawing.Size(103, 21)
        Me.LblAddress1.TabIndex = 49
        Me.LblAddress1.Text = "Address 1"
        Me.LblAddress1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtPlace
        '
        Me.TxtPlace.After_Date = New Date(0)
        Me.TxtPlace.After_Days = -1
        Me.TxtPlace.Allow_Minus = False
        Me.TxtPlace.Allow_UpperCase = False
        Me.TxtPlace.AllowDouble_Quote = False
        Me.TxtPlace.AllowSingle_Quote = False
        Me.TxtPlace.Before_Date = New Date(0)
        Me.TxtPlace.Before_Days = -1
        Me.TxtPlace.Date_Validation_Error_Msg = ""
        Me.TxtPlace.Date_Validation_Error_Msg_Title = ""
        Me.TxtPlace.DecimalPlace = 0
        Me.TxtPlace.DecimalRoundOff = 1
        Me.TxtPlace.DownKey_Move_NextControl = True
        Me.TxtPlace.EnterKey_Move_NextControl = True
        Me.TxtPlace.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPlace.ForeColor = System.Drawing.Color.Gray
        Me.TxtPlace.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Format
        Me.TxtPlace.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_24
        Me.TxtPlace.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2
        Me.TxtPlace.Help_Message_Text = ""
        Me.TxtPlace.Location = New System.Drawing.Point(114, 100)
        Me.TxtPlace.MaimumValue = 0R
        Me.TxtPlace.Name = "TxtPlace"
        Me.TxtPlace.Regional_Language = ""
        Me.TxtPlace.Restrict_Background_Color = False
        Me.TxtPlace.Size = New System.Drawing.Size(189, 21)
        Me.TxtPlace.TabIndex = 66
        Me.TxtPlace.TabStop = False
        Me.TxtPlace.TextBackColor = System.Drawing.Color.White
        Me.TxtPlace.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtPlace.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtPlace.TextForeColor = System.Drawing.Color.Black
        Me.TxtPlace.UpKey_Move_NextControl = True
        Me.TxtPlace.WaterMark_Text = ""
        '
        'Lblplace
        '
        Me.Lblplace.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblplace.Location = New System.Drawing.Point(5, 100)
        Me.Lblplace.Name = "Lblplace"
        Me.Lblplace.Size = New System.Drawing.Size(103, 21)
        Me.Lblplace.TabIndex = 47
        Me.Lblplace.Text = "Place"
        Me.Lblplace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblMobile
        '
        Me.LblMobile.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMobile.Location = New System.Drawing.Point(5, 126)
        Me.LblMobile.Name = "LblMobile"
        Me.LblMobile.Size = New System.Drawing.Size(103, 21)
        Me.LblMobile.TabIndex = 44
        Me.LblMobile.Text = "Mobile"
        Me.LblMobile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtAddress2
        '
        Me.TxtAddress2.After_Date = New Date(0)
        Me.TxtAddress2.After_Days = -1
        Me.TxtAddress2.Allow_Minus = False
        Me.TxtAddress2.Allow_UpperCase = True
        Me.TxtAddress2.AllowDouble_Quote = False
        Me.TxtAddress2.AllowSingle_Quote = False
        Me.TxtAddress2.Before_Date = New Date(0)
        Me.TxtAddress2.Before_Days = -1
        Me.TxtAddress2.Date_Validation_Error_Msg = ""
        Me.TxtAddress2.Date_Validation_Error_Msg_Title = ""
        Me.TxtAddress2.DecimalPlace = 0
        Me.TxtAddress2.DecimalRoundOff = 1
        Me.TxtAddress2.DownKey_Move_NextControl = True
        Me.TxtAddress2.EnterKey_Move_NextControl = True
        Me.TxtAddress2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAddress2.ForeColor = System.Drawing.Color.Gray
        Me.TxtAddress2.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Format
        Me.TxtAddress2.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_24
        Me.TxtAddress2.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2
        Me.TxtAddress2.Help_Message_Text = ""
        Me.TxtAddress2.Location = New System.Drawing.Point(114, 74)
        Me.TxtAddress2.MaimumValue = 0R
        Me.TxtAddress2.MaxLength = 20
        Me.TxtAddress2.Name = "TxtAddress2"
        Me.TxtAddress2.Regional_Language = ""
        Me.TxtAddress2.Restrict_Background_Color = False
        Me.TxtAddress2.Size = New System.Drawing.Size(360, 21)
        Me.TxtAddress2.TabIndex = 65
        Me.TxtAddress2.TabStop = False
        Me.TxtAddress2.TextBackColor = System.Drawing.Color.White
        Me.TxtAddress2.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtAddress2.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtAddress2.TextForeColor = System.Drawing.Color.Black
        Me.TxtAddress2.UpKey_Move_NextControl = True
        Me.TxtAddress2.WaterMark_Text = ""
        '
        'Lbladdress2
        '
        Me.Lbladdress2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbladdress2.Location = New System.Drawing.Point(5, 74)
        Me.Lbladdress2.Name = "Lbladdress2"
        Me.Lbladdress2.Size = New System.Drawing.Size(103, 21)
        Me.Lbladdress2.TabIndex = 6
        Me.Lbladdress2.Text = "Address 2"
        Me.Lbladdress2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pnl_srv_type
        '
        Me.Pnl_srv_type.BackColor = System.Drawing.Color.Transparent
        Me.Pnl_srv_type.Controls.Add(Me.SrvChqlistbox)
        Me.Pnl_srv_type.Controls.Add(Me.Txtitem)
        Me.Pnl_srv_type.Controls.Add(Me.LblitemName)
        Me.Pnl_srv_type.Controls.Add(Me.CmbSrvCardtype)
        Me.Pnl_srv_type.Controls.Add(Me.Lblwarranty)
        Me.Pnl_srv_type.Controls.Add(Me.LblSrvType)
        Me.Pnl_srv_type.Location = New System.Drawing.Point(614, 73)
        Me.Pnl_srv_type.Name = "Pnl_srv_type"
        Me.Pnl_srv_type.Size = New System.Drawing.Size(490, 179)
        Me.Pnl_srv_type.TabIndex = 75
        '
        'SrvChqlistbox
        '
        Me.SrvChqlistbox.FormattingEnabled = True
        Me.SrvChqlistbox.Location = New System.Drawing.Point(127, 99)
        Me.SrvChqlistbox.Name = "SrvChqlistbox"
        Me.SrvChqlistbox.Size = New System.Drawing.Size(339, 64)
        Me.SrvChqlistbox.TabIndex = 7
        '
        'Txtitem
        '
        Me.Txtitem.After_Date = New Date(0)
        Me.Txtitem.After_Days = -1
        Me.Txtitem.Allow_Minus = False
        Me.Txtitem.Allow_UpperCase = True
        Me.Txtitem.AllowDouble_Quote = False
        Me.Txtitem.AllowSingle_Quote = False
        Me.Txtitem.Before_Date = New Date(0)
        Me.Txtitem.Before_Days = -1
        Me.Txtitem.Date_Validation_Error_Msg = ""
        Me.Txtitem.Date_Validation_Error_Msg_Title = ""
        Me.Txtitem.DecimalPlace = 0
        Me.Txtitem.DecimalRoundOff = 1
        Me.Txtitem.DownKey_Move_NextControl = True
        Me.Txtitem.EnterKey_Move_NextControl = True
        Me.Txtitem.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtitem.ForeColor = System.Drawing.Color.Gray
        Me.Txtitem.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Format
        Me.Txtitem.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_24
        Me.Txtitem.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2
        Me.Txtitem.Help_Message_Text = ""
        Me.Txtitem.Location = New System.Drawing.Point(116, 22)
        Me.Txtitem.MaimumValue = 0R
        Me.Txtitem.Name = "Txtitem"
        Me.Txtitem.Regional_Language = ""
        Me.Txtitem.Restrict_Background_Color = False
        Me.Txtitem.Size = New System.Drawing.Size(360, 21)
        Me.Txtitem.TabIndex = 3
        Me.Txtitem.TextBackColor = System.Drawing.Color.White
        Me.Txtitem.TextFocusbackColor = System.Drawing.Color.White
        Me.Txtitem.TextFocusForeColor = System.Drawing.Color.Black
        Me.Txtitem.TextForeColor = System.Drawing.Color.Black
        Me.Txtitem.UpKey_Move_NextControl = True
        Me.Txtitem.WaterMark_Text = ""
        '
        'LblitemName
        '
        Me.LblitemName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblitemName.Location = New System.Drawing.Point(7, 21)
        Me.LblitemName.Name = "LblitemName"
        Me.LblitemName.Size = New System.Drawing.Size(103, 21)
        Me.LblitemName.TabIndex = 50
        Me.LblitemName.Text = "Item Name"
        Me.LblitemName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbSrvCardtype
        '
        Me.CmbSrvCardtype.FormattingEnabled = True
        Me.CmbSrvCardtype.Location = New System.Drawing.Point(126, 73)
        Me.CmbSrvCardtype.Name = "CmbSrvCardtype"
        Me.CmbSrvCardtype.Size = New System.Drawing.Size(340, 21)
        Me.CmbSrvCardtype.TabIndex = 6
        '
        'Lblwarranty
        '
        Me.Lblwarranty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblwarranty.Location = New System.Drawing.Point(17, 46)
        Me.Lblwarranty.Name = "Lblwarranty"
        Me.Lblwarranty.Size = New System.Drawing.Size(103, 21)
        Me.Lblwarranty.TabIndex = 50
        Me.Lblwarranty.Text = "Is Warranty"
        Me.Lblwarranty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblSrvType
        '
        Me.LblSrvType.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSrvType.Location = New System.Drawing.Point(17, 73)
        Me.LblSrvType.Name = "LblSrvType"
        Me.LblSrvType.Size = New System.Drawing.Size(103, 21)
        Me.LblSrvType.TabIndex = 49
        Me.LblSrvType.Text = "Service Type"
        Me.LblSrvType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblService
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblService.CenterPtTracker = DesignerRectTracker3
        cBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.SystemColors.Window, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems4.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblService.ColorFillBlend = cBlendItems4
        Me.LblService.Corners.All = CType(-1, Short)
        Me.LblService.Corners.LowerLeft = CType(0, Short)
        Me.LblService.Corners.LowerRight = CType(0, Short)
        Me.LblService.Corners.UpperLeft = CType(6, Short)
        Me.LblService.Corners.UpperRight = CType(6, Short)
        Me.LblService.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblService.FocusPtTracker = DesignerRectTracker4
        Me.LblService.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblService.ImageIndex = 0
        Me.LblService.LabelType = True
        Me.LblService.Location = New System.Drawing.Point(614, 53)
        Me.LblService.Name = "LblService"
        Me.LblService.Size = New System.Drawing.Size(490, 20)
        Me.LblService.TabIndex = 76
        Me.LblService.Text = ""
        '
        'Pnl_item
        '
        Me.Pnl_item.BackColor = System.Drawing.Color.Transparent
        Me.Pnl_item.Controls.Add(Me.TxtBillno)
        Me.Pnl_item.Controls.Add(Me.LblBillno)
        Me.Pnl_item.Controls.Add(Me.TxtBillDate)
        Me.Pnl_item.Controls.Add(Me.LblBilledDate)
        Me.Pnl_item.Location = New System.Drawing.Point(12, 295)
        Me.Pnl_item.Name = "Pnl_item"
        Me.Pnl_item.Size = New System.Drawing.Size(490, 191)
        Me.Pnl_item.TabIndex = 77
        '
        'TxtBillno
        '
        Me.TxtBillno.After_Date = New Date(0)
        Me.TxtBillno.After_Days = -1
        Me.TxtBillno.Allow_Minus = False
        Me.TxtBillno.Allow_UpperCase = True
        Me.TxtBillno.AllowDouble_Quote = False
        Me.TxtBillno.AllowSingle_Quote = False
        Me.TxtBillno.Before_Date = New Date(0)
        Me.TxtBillno.Before_Days = -1
        Me.TxtBillno.Date_Validation_Error_Msg = ""
        Me.TxtBillno.Date_Validation_Error_Msg_Title = ""
        Me.TxtBillno.DecimalPlace = 0
        Me.TxtBillno.DecimalRoundOff = 1
        Me.TxtBillno.DownKey_Move_NextControl = True
        Me.TxtBillno.EnterKey_Move_NextControl = True
        Me.TxtBillno.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBillno.ForeColor = System.Drawing.Color.Gray
        Me.TxtBillno.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Format
        Me.TxtBillno.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_24
        Me.TxtBillno.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2
        Me.TxtBillno.Help_Message_Text = ""
        Me.TxtBillno.Location = New System.Drawing.Point(114, 48)
        Me.TxtBillno.MaimumValue = 0R
        Me.TxtBillno.Name = "TxtBillno"
        Me.TxtBillno.Regional_Language = ""
        Me.TxtBillno.Restrict_Background_Color = False
        Me.TxtBillno.Size = New System.Drawing.Size(189, 21)
        Me.TxtBillno.TabIndex = 8
        Me.TxtBillno.TextBackColor = System.Drawing.Color.White
        Me.TxtBillno.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtBillno.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtBillno.TextForeColor = System.Drawing.Color.Black
        Me.TxtBillno.UpKey_Move_NextControl = True
        Me.TxtBillno.WaterMark_Text = ""
        '
        'LblBillno
        '
        Me.LblBillno.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBillno.Location = New System.Drawing.Point(5, 48)
        Me.LblBillno.Name = "LblBillno"
        Me.LblBillno.Size = New System.Drawing.Size(103, 21)
        Me.LblBillno.TabIndex = 49
        Me.LblBillno.Text = "Bill No"
        Me.LblBillno.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtBillDate
        '
        Me.TxtBillDate.After_Date = New Date(0)
        Me.TxtBillDate.After_Days = -1
        Me.TxtBillDate.Allow_Minus = False
        Me.TxtBillDate.Allow_UpperCase = True
        Me.TxtBillDate.AllowDouble_Quote = False
        Me.TxtBillDate.AllowSingle_Quote = False
        Me.TxtBillDate.Before_Date = New Date(0)
        Me.TxtBillDate.Before_Days = -1
        Me.TxtBillDate.Date_Validation_Error_Msg = ""
        Me.TxtBillDate.Date_Validation_Error_Msg_Title = ""
        Me.TxtBillDate.DecimalPlace = 0
        Me.TxtBillDate.DecimalRoundOff = 1
        Me.TxtBillDate.DownKey_Move_NextControl = True
        Me.TxtBillDate.EnterKey_Move_NextControl = True
        Me.TxtBillDate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBillDate.ForeColor = System.Drawing.Color.Gray
        Me.TxtBillDate.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Format
        Me.TxtBillDate.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_24
        Me.TxtBillDate.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2
        Me.TxtBillDate.Help_Message_Text = ""
        Me.TxtBillDate.Location = New System.Drawing.Point(114, 74)
        Me.TxtBillDate.MaimumValue = 0R
        Me.TxtBillDate.MaxLength = 20
        Me.TxtBillDate.Name = "TxtBillDate"
        Me.TxtBillDate.Regional_Language = ""
        Me.TxtBillDate.Restrict_Background_Color = False
        Me.TxtBillDate.Size = New System.Drawing.Size(189, 21)
        Me.TxtBillDate.TabIndex = 9
        Me.TxtBillDate.TextBackColor = System.Drawing.Color.White
        Me.TxtBillDate.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtBillDate.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtBillDate.TextForeColor = System.Drawing.Color.Black
        Me.TxtBillDate.UpKey_Move_NextControl = True
        Me.TxtBillDate.WaterMark_Text = ""
        '
        'LblBilledDate
        '
        Me.LblBilledDate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBilledDate.Location = New System.Drawing.Point(5, 74)
        Me.LblBilledDate.Name = "LblBilledDate"
        Me.LblBilledDate.Size = New System.Drawing.Size(103, 21)
        Me.LblBilledDate.TabIndex = 6
        Me.LblBilledDate.Text = "Bill Date"
        Me.LblBilledDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_tit_Item
        '
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lbl_tit_Item.CenterPtTracker = DesignerRectTracker5
        cBlendItems5.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.SystemColors.Window, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems5.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lbl_tit_Item.ColorFillBlend = cBlendItems5
        Me.Lbl_tit_Item.Corners.All = CType(-1, Short)
        Me.Lbl_tit_Item.Corners.LowerLeft = CType(0, Short)
        Me.Lbl_tit_Item.Corners.LowerRight = CType(0, Short)
        Me.Lbl_tit_Item.Corners.UpperLeft = CType(6, Short)
        Me.Lbl_tit_Item.Corners.UpperRight = CType(6, Short)
        Me.Lbl_tit_Item.Enabled = False
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lbl_tit_Item.FocusPtTracker = DesignerRectTracker6
        Me.Lbl_tit_Item.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_tit_Item.ImageIndex = 0
        Me.Lbl_tit_Item.LabelType = True
        Me.Lbl_tit_Item.Location = New System.Drawing.Point(12, 275)
        Me.Lbl_tit_Item.Name = "Lbl_tit_Item"
        Me.Lbl_tit_Item.Size = New System.Drawing.Size(490, 21)
        Me.Lbl_tit_Item.TabIndex = 78
        Me.Lbl_tit_Item.Text = ""
        '
        'PnlJobcard
        '
        Me.PnlJobcard.BackColor = System.Drawing.Color.Transparent
        Me.PnlJobcard.Controls.Add(Me.Dtcarddate)
        Me.PnlJobcard.Controls.Add(Me.LblJobcardDate)
        Me.PnlJobcard.Controls.Add(Me.Lbljobdelivdate)
        Me.PnlJobcard.Controls.Add(Me.TxtEstAmt)
        Me.PnlJobcard.Controls.Add(Me.Lblamount)
        Me.PnlJobcard.Location = New System.Drawing.Point(614, 295)
        Me.PnlJobcard.Name = "PnlJobcard"
        Me.PnlJobcard.Size = New System.Drawing.Size(490, 191)
        Me.PnlJobcard.TabIndex = 79
        '
        'Dtcarddate
        '
        Me.Dtcarddate.Location = New System.Drawing.Point(127, 19)
        Me.Dtcarddate.Name = "Dtcarddate"
        Me.Dtcarddate.Size = New System.Drawing.Size(110, 20)
        Me.Dtcarddate.TabIndex = 10
        '
        'LblJobcardDate
        '
        Me.LblJobcardDate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblJobcardDate.Location = New System.Drawing.Point(18, 17)
        Me.LblJobcardDate.Name = "LblJobcardDate"
        Me.LblJobcardDate.Size = New System.Drawing.Size(103, 21)
        Me.LblJobcardDate.TabIndex = 50
        Me.LblJobcardDate.Text = "JobCard Date"
        Me.LblJobcardDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbljobdelivdate
        '
        Me.Lbljobdelivdate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbljobdelivdate.Location = New System.Drawing.Point(18, 48)
        Me.Lbljobdelivdate.Name = "Lbljobdelivdate"
        Me.Lbljobdelivdate.Size = New System.Drawing.Size(103, 21)
        Me.Lbljobdelivdate.TabIndex = 49
        Me.Lbljobdelivdate.Text = "Jobcard Delivery Date"
        Me.Lbljobdelivdate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtEstAmt
        '
        Me.TxtEstAmt.After_Date = New Date(0)
        Me.TxtEstAmt.After_Days = -1
        Me.TxtEstAmt.Allow_Minus = False
        Me.TxtEstAmt.Allow_UpperCase = True
        Me.TxtEstAmt.AllowDouble_Quote = False
        Me.TxtEstAmt.AllowSingle_Quote = False
        Me.TxtEstAmt.Before_Date = New Date(0)
        Me.TxtEstAmt.Before_Days = -1
        Me.TxtEstAmt.Date_Validation_Error_Msg = ""
        Me.TxtEstAmt.Date_Validation_Error_Msg_Title = ""
        Me.TxtEstAmt.DecimalPlace = 0
        Me.TxtEstAmt.DecimalRoundOff = 1
        Me.TxtEstAmt.DownKey_Move_NextControl = True
        Me.TxtEstAmt.EnterKey_Move_NextControl = True
        Me.TxtEstAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtEstAmt.ForeColor = System.Drawing.Color.Gray
        Me.TxtEstAmt.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Format
        Me.TxtEstAmt.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_24
        Me.TxtEstAmt.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2
        Me.TxtEstAmt.Help_Message_Text = ""
        Me.TxtEstAmt.Location = New System.Drawing.Point(126, 74)
        Me.TxtEstAmt.MaimumValue = 0R
        Me.TxtEstAmt.MaxLength = 20
        Me.TxtEstAmt.Name = "TxtEstAmt"
        Me.TxtEstAmt.Regional_Language = ""
        Me.TxtEstAmt.Restrict_Background_Color = False
        Me.TxtEstAmt.Size = New System.Drawing.Size(189, 21)
        Me.TxtEstAmt.TabIndex = 12
        Me.TxtEstAmt.TextBackColor = System.Drawing.Color.White
        Me.TxtEstAmt.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtEstAmt.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtEstAmt.TextForeColor = System.Drawing.Color.Black
        Me.TxtEstAmt.UpKey_Move_NextControl = True
        Me.TxtEstAmt.WaterMark_Text = ""
        '
        'Lblamount
        '
        Me.Lblamount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblamount.Location = New System.Drawing.Point(10, 74)
        Me.Lblamount.Name = "Lblamount"
        Me.Lblamount.Size = New System.Drawing.Size(111, 21)
        Me.Lblamount.TabIndex = 6
        Me.Lblamount.Text = "Estimated Amount"
        Me.Lblamount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblJobcard
        '
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblJobcard.CenterPtTracker = DesignerRectTracker7
        cBlendItems6.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.SystemColors.Window, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems6.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblJobcard.ColorFillBlend = cBlendItems6
        Me.LblJobcard.Corners.All = CType(-1, Short)
        Me.LblJobcard.Corners.LowerLeft = CType(0, Short)
        Me.LblJobcard.Corners.LowerRight = CType(0, Short)
        Me.LblJobcard.Corners.UpperLeft = CType(6, Short)
        Me.LblJobcard.Corners.UpperRight = CType(6, Short)
        Me.LblJobcard.Enabled = False
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblJobcard.FocusPtTracker = DesignerRectTracker8
        Me.LblJobcard.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblJobcard.ImageIndex = 0
        Me.LblJobcard.LabelType = True
        Me.LblJobcard.Location = New System.Drawing.Point(614, 275)
        Me.LblJobcard.Name = "LblJobcard"
        Me.LblJobcard.Size = New System.Drawing.Size(490, 21)
        Me.LblJobcard.TabIndex = 80
        Me.LblJobcard.Text = ""
        '
        'Lbl_customer_title
        '
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lbl_customer_title.CenterPtTracker = DesignerRectTracker9
        cBlendItems7.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.SystemColors.Window, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems7.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lbl_customer_title.ColorFillBlend = cBlendItems7
        Me.Lbl_customer_title.Corners.All = CType(-1, Short)
        Me.Lbl_customer_title.Corners.LowerLeft = CType(0, Short)
        Me.Lbl_customer_title.Corners.LowerRight = CType(0, Short)
        Me.Lbl_customer_title.Corners.UpperLeft = CType(6, Short)
        Me.Lbl_customer_title.Corners.UpperRight = CType(6, Short)
        Me.Lbl_customer_title.Enabled = False
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lbl_customer_title.FocusPtTracker = DesignerRectTracker10
        Me.Lbl_customer_title.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_customer_title.ImageIndex = 0
        Me.Lbl_customer_title.LabelType = True
        Me.Lbl_customer_title.Location = New System.Drawing.Point(12, 53)
        Me.Lbl_customer_title.Name = "Lbl_customer_title"
        Me.Lbl_customer_title.Size = New System.Drawing.Size(490, 20)
        Me.Lbl_customer_title.TabIndex = 83
        Me.Lbl_customer_title.Text = ""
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(12, 621)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 85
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
        Me.FuncKey_7.BackColor = System.Drawing.Color.White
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
        Me.FuncKey_8.BackColor = System.Drawing.Color.White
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
        Me.FuncKey_9.BackColor = System.Drawing.Color.White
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
        Me.FuncKey_10.BackColor = System.Drawing.Color.White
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
        Me.FuncKey_11.BackColor = System.Drawing.Color.White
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
        Me.FuncKey_12.BackColor = System.Drawing.Color.White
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
        Me.FuncKey_1.BackColor = System.Drawing.Color.White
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
        Me.FuncKey_2.BackColor = System.Drawing.Color.White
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
        Me.FuncKey_3.BackColor = System.Drawing.Color.White
        Me.FuncKey_3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_3.Location = New System.Drawing.Point(257, 3)
        Me.FuncKey_3.Name = "FuncKey_3"
        Me.FuncKey_3.Size = New System.Drawing.Size(112, 34)
        Me.FuncKey_3.TabIndex = 16
        Me.FuncKey_3.TabStop = False
        Me.FuncKey_3.UseVisualStyleBackColor = False
        '
        'FuncKey_4
        '
        Me.FuncKey_4.BackColor = System.Drawing.Color.White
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
        Me.FuncKey_5.BackColor = System.Drawing.Color.White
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
        Me.FuncKey_6.BackColor = System.Drawing.Color.White
        Me.FuncKey_6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_6.Location = New System.Drawing.Point(583, 2)
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_6.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_6.TabIndex = 19
        Me.FuncKey_6.TabStop = False
        Me.FuncKey_6.UseVisualStyleBackColor = False
        '
        'TxtJobcardNo
        '
        Me.TxtJobcardNo.After_Date = New Date(0)
        Me.TxtJobcardNo.After_Days = -1
        Me.TxtJobcardNo.Allow_Minus = False
        Me.TxtJobcardNo.Allow_UpperCase = True
        Me.TxtJobcardNo.AllowDouble_Quote = False
        Me.TxtJobcardNo.AllowSingle_Quote = False
        Me.TxtJobcardNo.Before_Date = New Date(0)
        Me.TxtJobcardNo.Before_Days = -1
        Me.TxtJobcardNo.Date_Validation_Error_Msg = ""
        Me.TxtJobcardNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtJobcardNo.DecimalPlace = 0
        Me.TxtJobcardNo.DecimalRoundOff = 1
        Me.TxtJobcardNo.DownKey_Move_NextControl = True
        Me.TxtJobcardNo.EnterKey_Move_NextControl = True
        Me.TxtJobcardNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtJobcardNo.ForeColor = System.Drawing.Color.Gray
        Me.TxtJobcardNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Format
        Me.TxtJobcardNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_24
        Me.TxtJobcardNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Year_2
        Me.TxtJobcardNo.Help_Message_Text = ""
        Me.TxtJobcardNo.Location = New System.Drawing.Point(1013, 12)
        Me.TxtJobcardNo.MaimumValue = 0R
        Me.TxtJobcardNo.Name = "TxtJobcardNo"
        Me.TxtJobcardNo.Regional_Language = ""
        Me.TxtJobcardNo.Restrict_Background_Color = False
        Me.TxtJobcardNo.Size = New System.Drawing.Size(91, 21)
        Me.TxtJobcardNo.TabIndex = 82
        Me.TxtJobcardNo.TextBackColor = System.Drawing.Color.White
        Me.TxtJobcardNo.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtJobcardNo.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtJobcardNo.TextForeColor = System.Drawing.Color.Black
        Me.TxtJobcardNo.UpKey_Move_NextControl = True
        Me.TxtJobcardNo.WaterMark_Text = ""
        '
        'FrmSm_Jobcard_Creation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1326, 669)
        Me.ControlBox = False
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Lbl_customer_title)
        Me.Controls.Add(Me.TxtJobcardNo)
        Me.Controls.Add(Me.PnlJobcard)
        Me.Controls.Add(Me.LblJobcard)
        Me.Controls.Add(Me.Pnl_item)
        Me.Controls.Add(Me.Lbl_tit_Item)
        Me.Controls.Add(Me.Pnl_srv_type)
        Me.Controls.Add(Me.LblService)
        Me.Controls.Add(Me.Panel_General)
        Me.Controls.Add(Me.LblFormHead)
        Me.KeyPreview = True
        Me.Name = "FrmSm_Jobcard_Creation"
        Me.Text = "FrmSM_Jobcard_creation"
        Me.Panel_General.ResumeLayout(False)
        Me.Panel_General.PerformLayout()
        Me.Pnl_srv_type.ResumeLayout(False)
        Me.Pnl_srv_type.PerformLayout()
        Me.Pnl_item.ResumeLayout(False)
        Me.Pnl_item.PerformLayout()
        Me.PnlJobcard.ResumeLayout(False)
        Me.PnlJobcard.PerformLayout()
        Me.GrpFuncKey.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private components As System.ComponentModel.IContainer
#Region "Controls the screen builds"
    ''' <summary>
    ''' Controls that Designform lays out and fills.
    ''' </summary>
    Private WithEvents ButQuickAdd As New Button
    Private WithEvents ButSearch As New Button
    Private WithEvents LblCardNo As New Label
    Private WithEvents Lblcomplaint As New Label
    Private WithEvents Lblcustomer As New Label
    Private WithEvents Pan_Lov As New Panel
    Private WithEvents Txt_AdvAmt As New TextBox
    Private WithEvents dgv_Addeditems As New Bp_Dgv
    Private WithEvents lbl_qty As New Label
    Private WithEvents txt_qty As New ZendeNo.Bp_TextBox
    Private WithEvents txtjobcard_refno As New TextBox
#End Region
End Class
