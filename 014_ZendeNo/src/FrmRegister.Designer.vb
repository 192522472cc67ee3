<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRegister
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRegister))
        Me.Pan_Bot = New Bp_Panel.Bp_Panel
        Me.Cancel = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.Pan_Logo = New Bp_Panel.Bp_Panel
        Me.PbLogo = New System.Windows.Forms.PictureBox
        Me.Pan_Dtl = New Bp_Panel.Bp_Panel
        Me.OptClient = New System.Windows.Forms.RadioButton
        Me.OptServer = New System.Windows.Forms.RadioButton
        Me.Pan_Activation = New System.Windows.Forms.Panel
        Me.BtnBack = New System.Windows.Forms.Button
        Me.TxtClients = New Bp_Textbox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.TxtSqlServerServer = New Bp_Textbox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Pan_Client = New System.Windows.Forms.Panel
        Me.TxtCtrName = New Bp_Textbox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TxtSQLPassword = New Bp_Textbox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxtSQLServer = New Bp_Textbox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Pan_Server = New System.Windows.Forms.Panel
        Me.BtnNext = New System.Windows.Forms.Button
        Me.TxtSqlServerPassword = New Bp_Textbox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Pan_Sub_Server = New System.Windows.Forms.Panel
        Me.CmbBusinessType = New System.Windows.Forms.ComboBox
        Me.TxtCompAddrSingleLine = New Bp_Textbox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.TxtCompTagLine = New Bp_Textbox
        Me.Label21 = New System.Windows.Forms.Label
        Me.TxtContactWeb = New Bp_Textbox
        Me.Label20 = New System.Windows.Forms.Label
        Me.TxtContactEmail = New Bp_Textbox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TxtContactMobile = New Bp_Textbox
        Me.Label18 = New System.Windows.Forms.Label
        Me.TxtContactName = New Bp_Textbox
        Me.Label17 = New System.Windows.Forms.Label
        Me.TxtCompTin = New Bp_Textbox
        Me.TxtCompPhone = New Bp_Textbox
        Me.TxtCompPin = New Bp_Textbox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TxtCompCity = New Bp_Textbox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtCompPlace = New Bp_Textbox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtCompAdd1 = New Bp_Textbox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtCompName = New Bp_Textbox
        Me.LblCompName = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Pan_Top = New Bp_Panel.Bp_Panel
        Me.Pan_Bot.SuspendLayout()
        Me.Pan_Logo.SuspendLayout()
        CType(Me.PbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Dtl.SuspendLayout()
        Me.Pan_Activation.SuspendLayout()
        Me.Pan_Client.SuspendLayout()
        Me.Pan_Server.SuspendLayout()
        Me.Pan_Sub_Server.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Bot.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Bot.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Bot.Controls.Add(Me.Cancel)
        Me.Pan_Bot.Controls.Add(Me.OK)
        Me.Pan_Bot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pan_Bot.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Bot.Location = New System.Drawing.Point(0, 506)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(853, 40)
        Me.Pan_Bot.TabIndex = 40
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.Color.White
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(753, 13)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(94, 23)
        Me.Cancel.TabIndex = 4
        Me.Cancel.Text = "&Cancel"
        Me.Cancel.UseVisualStyleBackColor = False
        '
        'OK
        '
        Me.OK.BackColor = System.Drawing.Color.White
        Me.OK.Location = New System.Drawing.Point(650, 13)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(94, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "&Register"
        Me.OK.UseVisualStyleBackColor = False
        '
        'Pan_Logo
        '
        Me.Pan_Logo.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Logo.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Logo.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Logo.Controls.Add(Me.PbLogo)
        Me.Pan_Logo.Dock = System.Windows.Forms.DockStyle.Left
        Me.Pan_Logo.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Logo.Location = New System.Drawing.Point(0, 48)
        Me.Pan_Logo.Name = "Pan_Logo"
        Me.Pan_Logo.Size = New System.Drawing.Size(266, 458)
        Me.Pan_Logo.TabIndex = 41
        '
        'PbLogo
        '
        Me.PbLogo.BackColor = System.Drawing.Color.White
        Me.PbLogo.BackgroundImage = CType(resources.GetObject("PbLogo.BackgroundImage"), System.Drawing.Image)
        Me.PbLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PbLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PbLogo.Location = New System.Drawing.Point(0, 0)
        Me.PbLogo.Name = "PbLogo"
        Me.PbLogo.Size = New System.Drawing.Size(266, 458)
        Me.PbLogo.TabIndex = 16
        Me.PbLogo.TabStop = False
        '
        'Pan_Dtl
        '
        Me.Pan_Dtl.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Dtl.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Dtl.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Dtl.Controls.Add(Me.OptClient)
        Me.Pan_Dtl.Controls.Add(Me.OptServer)
        Me.Pan_Dtl.Controls.Add(Me.Pan_Activation)
        Me.Pan_Dtl.Controls.Add(Me.Pan_Client)
        Me.Pan_Dtl.Controls.Add(Me.Pan_Server)
        Me.Pan_Dtl.Dock = System.Windows.Forms.DockStyle.Right
        Me.Pan_Dtl.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Dtl.Location = New System.Drawing.Point(265, 48)
        Me.Pan_Dtl.Name = "Pan_Dtl"
        Me.Pan_Dtl.Size = New System.Drawing.Size(588, 458)
        Me.Pan_Dtl.TabIndex = 39
        '
        'OptClient
        '
        Me.OptClient.BackColor = System.Drawing.Color.Transparent
        Me.OptClient.Location = New System.Drawing.Point(375, 5)
        Me.OptClient.Name = "OptClient"
        Me.OptClient.Size = New System.Drawing.Size(200, 17)
        Me.OptClient.TabIndex = 1
        Me.OptClient.TabStop = True
        Me.OptClient.Text = "Client"
        Me.OptClient.UseVisualStyleBackColor = False
        '
        'OptServer
        '
        Me.OptServer.BackColor = System.Drawing.Color.Transparent
        Me.OptServer.Location = New System.Drawing.Point(6, 5)
        Me.OptServer.Name = "OptServer"
        Me.OptServer.Size = New System.Drawing.Size(200, 17)
        Me.OptServer.TabIndex = 0
        Me.OptServer.TabStop = True
        Me.OptServer.Text = "Server"
        Me.OptServer.UseVisualStyleBackColor = False
        '
        'Pan_Activation
        '
        Me.Pan_Activation.BackColor = System.Drawing.Color.Transparent
        Me.Pan_Activation.Controls.Add(Me.BtnBack)
        Me.Pan_Activation.Controls.Add(Me.TxtClients)
        Me.Pan_Activation.Controls.Add(Me.Label16)
        Me.Pan_Activation.Controls.Add(Me.Label25)
        Me.Pan_Activation.Controls.Add(Me.TxtSqlServerServer)
        Me.Pan_Activation.Controls.Add(Me.Label6)
        Me.Pan_Activation.Location = New System.Drawing.Point(3, 27)
        Me.Pan_Activation.Name = "Pan_Activation"
        Me.Pan_Activation.Size = New System.Drawing.Size(585, 421)
        Me.Pan_Activation.TabIndex = 7
        Me.Pan_Activation.Visible = False
        '
        'BtnBack
        '
        Me.BtnBack.BackColor = System.Drawing.Color.White
        Me.BtnBack.Location = New System.Drawing.Point(472, 399)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(94, 23)
        Me.BtnBack.TabIndex = 73
        Me.BtnBack.Text = "&Back"
        Me.BtnBack.UseVisualStyleBackColor = False
        '
        'TxtClients
        '
        Me.TxtClients.After_Date = New Date(CType(0, Long))
        Me.TxtClients.After_Days = -1
        Me.TxtClients.Allow_Minus = False
        Me.TxtClients.Allow_UpperCase = False
        Me.TxtClients.AllowDouble_Quote = False
        Me.TxtClients.AllowSingle_Quote = False
        Me.TxtClients.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtClients.Before_Date = New Date(CType(0, Long))
        Me.TxtClients.Before_Days = -1
        Me.TxtClients.Date_Validation_Error_Msg = ""
        Me.TxtClients.Date_Validation_Error_Msg_Title = ""
        Me.TxtClients.DecimalPlace = 0
        Me.TxtClients.DecimalRoundOff = 1.0!
        Me.TxtClients.DownKey_Move_NextControl = True
        Me.TxtClients.EnterKey_Move_NextControl = True
        Me.TxtClients.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtClients.ForeColor = System.Drawing.Color.Gray
        Me.TxtClients.Format = Bp_Textbox.Bp_Text_Format.Numeric
        Me.TxtClients.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtClients.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtClients.Help_Message_Text = ""
        Me.TxtClients.Location = New System.Drawing.Point(131, 63)
        Me.TxtClients.MaimumValue = 99.0!
        Me.TxtClients.Name = "TxtClients"
        Me.TxtClients.ReadOnly = True
        Me.TxtClients.Regional_Language = ""
        Me.TxtClients.Restrict_Background_Color = False
        Me.TxtClients.Size = New System.Drawing.Size(439, 21)
        Me.TxtClients.TabIndex = 71
        Me.TxtClients.TabStop = False
        Me.TxtClients.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtClients.TextBackColor = System.Drawing.Color.White
        Me.TxtClients.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtClients.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtClients.TextForeColor = System.Drawing.Color.Black
        Me.TxtClients.UpKey_Move_NextControl = True
        Me.TxtClients.WaterMark_Text = "0"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(3, 63)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(131, 20)
        Me.Label16.TabIndex = 72
        Me.Label16.Text = "No of Clients : "
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Arial Narrow", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(3, 9)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(568, 20)
        Me.Label25.TabIndex = 38
        Me.Label25.Text = "Installation Details"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TxtSqlServerServer
        '
        Me.TxtSqlServerServer.After_Date = New Date(CType(0, Long))
        Me.TxtSqlServerServer.After_Days = -1
        Me.TxtSqlServerServer.Allow_Minus = False
        Me.TxtSqlServerServer.Allow_UpperCase = False
        Me.TxtSqlServerServer.AllowDouble_Quote = False
        Me.TxtSqlServerServer.AllowSingle_Quote = False
        Me.TxtSqlServerServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtSqlServerServer.Before_Date = New Date(CType(0, Long))
        Me.TxtSqlServerServer.Before_Days = -1
        Me.TxtSqlServerServer.Date_Validation_Error_Msg = ""
        Me.TxtSqlServerServer.Date_Validation_Error_Msg_Title = ""
        Me.TxtSqlServerServer.DecimalPlace = 0
        Me.TxtSqlServerServer.DecimalRoundOff = 1.0!
        Me.TxtSqlServerServer.DownKey_Move_NextControl = True
        Me.TxtSqlServerServer.EnterKey_Move_NextControl = True
        Me.TxtSqlServerServer.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSqlServerServer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtSqlServerServer.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtSqlServerServer.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtSqlServerServer.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtSqlServerServer.Help_Message_Text = ""
        Me.TxtSqlServerServer.Location = New System.Drawing.Point(131, 32)
        Me.TxtSqlServerServer.MaimumValue = 0.0!
        Me.TxtSqlServerServer.Name = "TxtSqlServerServer"
        Me.TxtSqlServerServer.Regional_Language = ""
        Me.TxtSqlServerServer.Restrict_Background_Color = False
        Me.TxtSqlServerServer.Size = New System.Drawing.Size(439, 21)
        Me.TxtSqlServerServer.TabIndex = 0
        Me.TxtSqlServerServer.TabStop = False
        Me.TxtSqlServerServer.Text = "localhost\ELLERA"
        Me.TxtSqlServerServer.TextBackColor = System.Drawing.Color.White
        Me.TxtSqlServerServer.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtSqlServerServer.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtSqlServerServer.TextForeColor = System.Drawing.Color.Black
        Me.TxtSqlServerServer.UpKey_Move_NextControl = True
        Me.TxtSqlServerServer.WaterMark_Text = ".\ELLERA"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(131, 20)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Server : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_Client
        '
        Me.Pan_Client.BackColor = System.Drawing.Color.Transparent
        Me.Pan_Client.Controls.Add(Me.TxtCtrName)
        Me.Pan_Client.Controls.Add(Me.Label7)
        Me.Pan_Client.Controls.Add(Me.TxtSQLPassword)
        Me.Pan_Client.Controls.Add(Me.Label8)
        Me.Pan_Client.Controls.Add(Me.TxtSQLServer)
        Me.Pan_Client.Controls.Add(Me.Label9)
        Me.Pan_Client.Location = New System.Drawing.Point(140, 28)
        Me.Pan_Client.Name = "Pan_Client"
        Me.Pan_Client.Size = New System.Drawing.Size(435, 231)
        Me.Pan_Client.TabIndex = 3
        Me.Pan_Client.Visible = False
        '
        'TxtCtrName
        '
        Me.TxtCtrName.After_Date = New Date(CType(0, Long))
        Me.TxtCtrName.After_Days = -1
        Me.TxtCtrName.Allow_Minus = False
        Me.TxtCtrName.Allow_UpperCase = False
        Me.TxtCtrName.AllowDouble_Quote = False
        Me.TxtCtrName.AllowSingle_Quote = False
        Me.TxtCtrName.Before_Date = New Date(CType(0, Long))
        Me.TxtCtrName.Before_Days = -1
        Me.TxtCtrName.Date_Validation_Error_Msg = ""
        Me.TxtCtrName.Date_Validation_Error_Msg_Title = ""
        Me.TxtCtrName.DecimalPlace = 0
        Me.TxtCtrName.DecimalRoundOff = 1.0!
        Me.TxtCtrName.DownKey_Move_NextControl = True
        Me.TxtCtrName.EnterKey_Move_NextControl = True
        Me.TxtCtrName.ForeColor = System.Drawing.Color.Gray
        Me.TxtCtrName.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtCtrName.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtCtrName.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtCtrName.Help_Message_Text = ""
        Me.TxtCtrName.Location = New System.Drawing.Point(81, 38)
        Me.TxtCtrName.MaimumValue = 0.0!
        Me.TxtCtrName.MaxLength = 5
        Me.TxtCtrName.Name = "TxtCtrName"
        Me.TxtCtrName.Regional_Language = ""
        Me.TxtCtrName.Restrict_Background_Color = False
        Me.TxtCtrName.Size = New System.Drawing.Size(490, 20)
        Me.TxtCtrName.TabIndex = 13
        Me.TxtCtrName.TextBackColor = System.Drawing.Color.White
        Me.TxtCtrName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCtrName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCtrName.TextForeColor = System.Drawing.Color.Black
        Me.TxtCtrName.UpKey_Move_NextControl = True
        Me.TxtCtrName.WaterMark_Text = ""
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(3, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Ctr Name : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtSQLPassword
        '
        Me.TxtSQLPassword.After_Date = New Date(CType(0, Long))
        Me.TxtSQLPassword.After_Days = -1
        Me.TxtSQLPassword.Allow_Minus = False
        Me.TxtSQLPassword.Allow_UpperCase = False
        Me.TxtSQLPassword.AllowDouble_Quote = False
        Me.TxtSQLPassword.AllowSingle_Quote = False
        Me.TxtSQLPassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtSQLPassword.Before_Date = New Date(CType(0, Long))
        Me.TxtSQLPassword.Before_Days = -1
        Me.TxtSQLPassword.Date_Validation_Error_Msg = ""
        Me.TxtSQLPassword.Date_Validation_Error_Msg_Title = ""
        Me.TxtSQLPassword.DecimalPlace = 0
        Me.TxtSQLPassword.DecimalRoundOff = 1.0!
        Me.TxtSQLPassword.DownKey_Move_NextControl = True
        Me.TxtSQLPassword.EnterKey_Move_NextControl = True
        Me.TxtSQLPassword.ForeColor = System.Drawing.Color.Gray
        Me.TxtSQLPassword.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtSQLPassword.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtSQLPassword.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtSQLPassword.Help_Message_Text = ""
        Me.TxtSQLPassword.Location = New System.Drawing.Point(363, 187)
        Me.TxtSQLPassword.MaimumValue = 0.0!
        Me.TxtSQLPassword.Name = "TxtSQLPassword"
        Me.TxtSQLPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSQLPassword.Regional_Language = ""
        Me.TxtSQLPassword.Restrict_Background_Color = False
        Me.TxtSQLPassword.Size = New System.Drawing.Size(64, 20)
        Me.TxtSQLPassword.TabIndex = 11
        Me.TxtSQLPassword.TextBackColor = System.Drawing.Color.White
        Me.TxtSQLPassword.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtSQLPassword.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtSQLPassword.TextForeColor = System.Drawing.Color.Black
        Me.TxtSQLPassword.UpKey_Move_NextControl = True
        Me.TxtSQLPassword.WaterMark_Text = "<password>"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(285, 187)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 20)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Password : "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtSQLServer
        '
        Me.TxtSQLServer.After_Date = New Date(CType(0, Long))
        Me.TxtSQLServer.After_Days = -1
        Me.TxtSQLServer.Allow_Minus = False
        Me.TxtSQLServer.Allow_UpperCase = False
        Me.TxtSQLServer.AllowDouble_Quote = False
        Me.TxtSQLServer.AllowSingle_Quote = False
        Me.TxtSQLServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtSQLServer.Before_Date = New Date(CType(0, Long))
        Me.TxtSQLServer.Before_Days = -1
        Me.TxtSQLServer.Date_Validation_Error_Msg = ""
        Me.TxtSQLServer.Date_Validation_Error_Msg_Title = ""
        Me.TxtSQLServer.DecimalPlace = 0
        Me.TxtSQLServer.DecimalRoundOff = 1.0!
        Me.TxtSQLServer.DownKey_Move_NextControl = True
        Me.TxtSQLServer.EnterKey_Move_NextControl = True
        Me.TxtSQLServer.ForeColor = System.Drawing.Color.Gray
        Me.TxtSQLServer.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtSQLServer.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtSQLServer.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtSQLServer.Help_Message_Text = ""
        Me.TxtSQLServer.Location = New System.Drawing.Point(81, 12)
        Me.TxtSQLServer.MaimumValue = 0.0!
        Me.TxtSQLServer.Name = "TxtSQLServer"
        Me.TxtSQLServer.Regional_Language = ""
        Me.TxtSQLServer.Restrict_Background_Color = False
        Me.TxtSQLServer.Size = New System.Drawing.Size(490, 20)
        Me.TxtSQLServer.TabIndex = 9
        Me.TxtSQLServer.TextBackColor = System.Drawing.Color.White
        Me.TxtSQLServer.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtSQLServer.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtSQLServer.TextForeColor = System.Drawing.Color.Black
        Me.TxtSQLServer.UpKey_Move_NextControl = True
        Me.TxtSQLServer.WaterMark_Text = "servername\ELLERA"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 20)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Server : "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_Server
        '
        Me.Pan_Server.AutoScroll = True
        Me.Pan_Server.BackColor = System.Drawing.Color.Transparent
        Me.Pan_Server.Controls.Add(Me.BtnNext)
        Me.Pan_Server.Controls.Add(Me.TxtSqlServerPassword)
        Me.Pan_Server.Controls.Add(Me.Label5)
        Me.Pan_Server.Controls.Add(Me.Pan_Sub_Server)
        Me.Pan_Server.Location = New System.Drawing.Point(3, 28)
        Me.Pan_Server.Name = "Pan_Server"
        Me.Pan_Server.Size = New System.Drawing.Size(572, 430)
        Me.Pan_Server.TabIndex = 2
        Me.Pan_Server.Visible = False
        '
        'BtnNext
        '
        Me.BtnNext.BackColor = System.Drawing.Color.White
        Me.BtnNext.Location = New System.Drawing.Point(472, 399)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(94, 23)
        Me.BtnNext.TabIndex = 42
        Me.BtnNext.Text = "&Next"
        Me.BtnNext.UseVisualStyleBackColor = False
        '
        'TxtSqlServerPassword
        '
        Me.TxtSqlServerPassword.After_Date = New Date(CType(0, Long))
        Me.TxtSqlServerPassword.After_Days = -1
        Me.TxtSqlServerPassword.Allow_Minus = False
        Me.TxtSqlServerPassword.Allow_UpperCase = False
        Me.TxtSqlServerPassword.AllowDouble_Quote = False
        Me.TxtSqlServerPassword.AllowSingle_Quote = False
        Me.TxtSqlServerPassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtSqlServerPassword.Before_Date = New Date(CType(0, Long))
        Me.TxtSqlServerPassword.Before_Days = -1
        Me.TxtSqlServerPassword.Date_Validation_Error_Msg = ""
        Me.TxtSqlServerPassword.Date_Validation_Error_Msg_Title = ""
        Me.TxtSqlServerPassword.DecimalPlace = 0
        Me.TxtSqlServerPassword.DecimalRoundOff = 1.0!
        Me.TxtSqlServerPassword.DownKey_Move_NextControl = True
        Me.TxtSqlServerPassword.EnterKey_Move_NextControl = True
        Me.TxtSqlServerPassword.ForeColor = System.Drawing.Color.Gray
        Me.TxtSqlServerPassword.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtSqlServerPassword.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtSqlServerPassword.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtSqlServerPassword.Help_Message_Text = ""
        Me.TxtSqlServerPassword.Location = New System.Drawing.Point(387, 401)
        Me.TxtSqlServerPassword.MaimumValue = 0.0!
        Me.TxtSqlServerPassword.Name = "TxtSqlServerPassword"
        Me.TxtSqlServerPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSqlServerPassword.Regional_Language = ""
        Me.TxtSqlServerPassword.Restrict_Background_Color = False
        Me.TxtSqlServerPassword.Size = New System.Drawing.Size(79, 20)
        Me.TxtSqlServerPassword.TabIndex = 21
        Me.TxtSqlServerPassword.TextBackColor = System.Drawing.Color.White
        Me.TxtSqlServerPassword.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtSqlServerPassword.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtSqlServerPassword.TextForeColor = System.Drawing.Color.Black
        Me.TxtSqlServerPassword.UpKey_Move_NextControl = True
        Me.TxtSqlServerPassword.WaterMark_Text = "<password>"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(309, 401)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 20)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Password : "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_Sub_Server
        '
        Me.Pan_Sub_Server.Controls.Add(Me.CmbBusinessType)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtCompAddrSingleLine)
        Me.Pan_Sub_Server.Controls.Add(Me.Label24)
        Me.Pan_Sub_Server.Controls.Add(Me.Label23)
        Me.Pan_Sub_Server.Controls.Add(Me.Label22)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtCompTagLine)
        Me.Pan_Sub_Server.Controls.Add(Me.Label21)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtContactWeb)
        Me.Pan_Sub_Server.Controls.Add(Me.Label20)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtContactEmail)
        Me.Pan_Sub_Server.Controls.Add(Me.Label19)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtContactMobile)
        Me.Pan_Sub_Server.Controls.Add(Me.Label18)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtContactName)
        Me.Pan_Sub_Server.Controls.Add(Me.Label17)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtCompTin)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtCompPhone)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtCompPin)
        Me.Pan_Sub_Server.Controls.Add(Me.Label10)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtCompCity)
        Me.Pan_Sub_Server.Controls.Add(Me.Label11)
        Me.Pan_Sub_Server.Controls.Add(Me.Label4)
        Me.Pan_Sub_Server.Controls.Add(Me.Label3)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtCompPlace)
        Me.Pan_Sub_Server.Controls.Add(Me.Label2)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtCompAdd1)
        Me.Pan_Sub_Server.Controls.Add(Me.Label1)
        Me.Pan_Sub_Server.Controls.Add(Me.TxtCompName)
        Me.Pan_Sub_Server.Controls.Add(Me.LblCompName)
        Me.Pan_Sub_Server.Controls.Add(Me.Label12)
        Me.Pan_Sub_Server.Location = New System.Drawing.Point(0, 9)
        Me.Pan_Sub_Server.Name = "Pan_Sub_Server"
        Me.Pan_Sub_Server.Size = New System.Drawing.Size(566, 390)
        Me.Pan_Sub_Server.TabIndex = 41
        '
        'CmbBusinessType
        '
        Me.CmbBusinessType.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBusinessType.FormattingEnabled = True
        Me.CmbBusinessType.Location = New System.Drawing.Point(131, 23)
        Me.CmbBusinessType.Name = "CmbBusinessType"
        Me.CmbBusinessType.Size = New System.Drawing.Size(441, 21)
        Me.CmbBusinessType.TabIndex = 76
        Me.CmbBusinessType.TabStop = False
        Me.CmbBusinessType.UseWaitCursor = True
        '
        'TxtCompAddrSingleLine
        '
        Me.TxtCompAddrSingleLine.After_Date = New Date(CType(0, Long))
        Me.TxtCompAddrSingleLine.After_Days = -1
        Me.TxtCompAddrSingleLine.Allow_Minus = False
        Me.TxtCompAddrSingleLine.Allow_UpperCase = False
        Me.TxtCompAddrSingleLine.AllowDouble_Quote = False
        Me.TxtCompAddrSingleLine.AllowSingle_Quote = False
        Me.TxtCompAddrSingleLine.Before_Date = New Date(CType(0, Long))
        Me.TxtCompAddrSingleLine.Before_Days = -1
        Me.TxtCompAddrSingleLine.Date_Validation_Error_Msg = ""
        Me.TxtCompAddrSingleLine.Date_Validation_Error_Msg_Title = ""
        Me.TxtCompAddrSingleLine.DecimalPlace = 0
        Me.TxtCompAddrSingleLine.DecimalRoundOff = 1.0!
        Me.TxtCompAddrSingleLine.DownKey_Move_NextControl = True
        Me.TxtCompAddrSingleLine.EnterKey_Move_NextControl = True
        Me.TxtCompAddrSingleLine.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCompAddrSingleLine.ForeColor = System.Drawing.Color.Gray
        Me.TxtCompAddrSingleLine.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtCompAddrSingleLine.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtCompAddrSingleLine.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtCompAddrSingleLine.Help_Message_Text = ""
        Me.TxtCompAddrSingleLine.Location = New System.Drawing.Point(131, 101)
        Me.TxtCompAddrSingleLine.MaimumValue = 0.0!
        Me.TxtCompAddrSingleLine.MaxLength = 40
        Me.TxtCompAddrSingleLine.Name = "TxtCompAddrSingleLine"
        Me.TxtCompAddrSingleLine.Regional_Language = ""
        Me.TxtCompAddrSingleLine.Restrict_Background_Color = False
        Me.TxtCompAddrSingleLine.Size = New System.Drawing.Size(440, 21)
        Me.TxtCompAddrSingleLine.TabIndex = 44
        Me.TxtCompAddrSingleLine.TextBackColor = System.Drawing.Color.White
        Me.TxtCompAddrSingleLine.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCompAddrSingleLine.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCompAddrSingleLine.TextForeColor = System.Drawing.Color.Black
        Me.TxtCompAddrSingleLine.UpKey_Move_NextControl = True
        Me.TxtCompAddrSingleLine.WaterMark_Text = ""
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(3, 101)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(131, 20)
        Me.Label24.TabIndex = 68
        Me.Label24.Text = "Address(Singleline) : "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Arial Narrow", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(3, 280)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(568, 20)
        Me.Label23.TabIndex = 67
        Me.Label23.Text = "Contact Details"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Arial Narrow", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(3, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(568, 20)
        Me.Label22.TabIndex = 66
        Me.Label22.Text = "Business Details"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TxtCompTagLine
        '
        Me.TxtCompTagLine.After_Date = New Date(CType(0, Long))
        Me.TxtCompTagLine.After_Days = -1
        Me.TxtCompTagLine.Allow_Minus = False
        Me.TxtCompTagLine.Allow_UpperCase = False
        Me.TxtCompTagLine.AllowDouble_Quote = False
        Me.TxtCompTagLine.AllowSingle_Quote = False
        Me.TxtCompTagLine.Before_Date = New Date(CType(0, Long))
        Me.TxtCompTagLine.Before_Days = -1
        Me.TxtCompTagLine.Date_Validation_Error_Msg = ""
        Me.TxtCompTagLine.Date_Validation_Error_Msg_Title = ""
        Me.TxtCompTagLine.DecimalPlace = 0
        Me.TxtCompTagLine.DecimalRoundOff = 1.0!
        Me.TxtCompTagLine.DownKey_Move_NextControl = True
        Me.TxtCompTagLine.EnterKey_Move_NextControl = True
        Me.TxtCompTagLine.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCompTagLine.ForeColor = System.Drawing.Color.Gray
        Me.TxtCompTagLine.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtCompTagLine.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtCompTagLine.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtCompTagLine.Help_Message_Text = ""
        Me.TxtCompTagLine.Location = New System.Drawing.Point(131, 75)
        Me.TxtCompTagLine.MaimumValue = 0.0!
        Me.TxtCompTagLine.MaxLength = 100
        Me.TxtCompTagLine.Name = "TxtCompTagLine"
        Me.TxtCompTagLine.Regional_Language = ""
        Me.TxtCompTagLine.Restrict_Background_Color = False
        Me.TxtCompTagLine.Size = New System.Drawing.Size(440, 21)
        Me.TxtCompTagLine.TabIndex = 42
        Me.TxtCompTagLine.TextBackColor = System.Drawing.Color.White
        Me.TxtCompTagLine.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCompTagLine.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCompTagLine.TextForeColor = System.Drawing.Color.Black
        Me.TxtCompTagLine.UpKey_Move_NextControl = True
        Me.TxtCompTagLine.WaterMark_Text = ""
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(3, 75)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(131, 20)
        Me.Label21.TabIndex = 65
        Me.Label21.Text = "TagLine : "
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtContactWeb
        '
        Me.TxtContactWeb.After_Date = New Date(CType(0, Long))
        Me.TxtContactWeb.After_Days = -1
        Me.TxtContactWeb.Allow_Minus = False
        Me.TxtContactWeb.Allow_UpperCase = False
        Me.TxtContactWeb.AllowDouble_Quote = False
        Me.TxtContactWeb.AllowSingle_Quote = False
        Me.TxtContactWeb.Before_Date = New Date(CType(0, Long))
        Me.TxtContactWeb.Before_Days = -1
        Me.TxtContactWeb.Date_Validation_Error_Msg = ""
        Me.TxtContactWeb.Date_Validation_Error_Msg_Title = ""
        Me.TxtContactWeb.DecimalPlace = 0
        Me.TxtContactWeb.DecimalRoundOff = 1.0!
        Me.TxtContactWeb.DownKey_Move_NextControl = True
        Me.TxtContactWeb.EnterKey_Move_NextControl = True
        Me.TxtContactWeb.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtContactWeb.ForeColor = System.Drawing.Color.Gray
        Me.TxtContactWeb.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtContactWeb.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtContactWeb.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtContactWeb.Help_Message_Text = ""
        Me.TxtContactWeb.Location = New System.Drawing.Point(131, 355)
        Me.TxtContactWeb.MaimumValue = 0.0!
        Me.TxtContactWeb.MaxLength = 50
        Me.TxtContactWeb.Name = "TxtContactWeb"
        Me.TxtContactWeb.Regional_Language = ""
        Me.TxtContactWeb.Restrict_Background_Color = False
        Me.TxtContactWeb.Size = New System.Drawing.Size(440, 21)
        Me.TxtContactWeb.TabIndex = 58
        Me.TxtContactWeb.TextBackColor = System.Drawing.Color.White
        Me.TxtContactWeb.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtContactWeb.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtContactWeb.TextForeColor = System.Drawing.Color.Black
        Me.TxtContactWeb.UpKey_Move_NextControl = True
        Me.TxtContactWeb.WaterMark_Text = ""
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(3, 355)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(131, 20)
        Me.Label20.TabIndex = 64
        Me.Label20.Text = "Web Address : "
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtContactEmail
        '
        Me.TxtContactEmail.After_Date = New Date(CType(0, Long))
        Me.TxtContactEmail.After_Days = -1
        Me.TxtContactEmail.Allow_Minus = False
        Me.TxtContactEmail.Allow_UpperCase = False
        Me.TxtContactEmail.AllowDouble_Quote = False
        Me.TxtContactEmail.AllowSingle_Quote = False
        Me.TxtContactEmail.Before_Date = New Date(CType(0, Long))
        Me.TxtContactEmail.Before_Days = -1
        Me.TxtContactEmail.Date_Validation_Error_Msg = ""
        Me.TxtContactEmail.Date_Validation_Error_Msg_Title = ""
        Me.TxtContactEmail.DecimalPlace = 0
        Me.TxtContactEmail.DecimalRoundOff = 1.0!
        Me.TxtContactEmail.DownKey_Move_NextControl = True
        Me.TxtContactEmail.EnterKey_Move_NextControl = True
        Me.TxtContactEmail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtContactEmail.ForeColor = System.Drawing.Color.Gray
        Me.TxtContactEmail.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtContactEmail.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtContactEmail.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtContactEmail.Help_Message_Text = ""
        Me.TxtContactEmail.Location = New System.Drawing.Point(372, 329)
        Me.TxtContactEmail.MaimumValue = 0.0!
        Me.TxtContactEmail.MaxLength = 50
        Me.TxtContactEmail.Name = "TxtContactEmail"
        Me.TxtContactEmail.Regional_Language = ""
        Me.TxtContactEmail.Restrict_Background_Color = False
        Me.TxtContactEmail.Size = New System.Drawing.Size(199, 21)
        Me.TxtContactEmail.TabIndex = 57
        Me.TxtContactEmail.TextBackColor = System.Drawing.Color.White
        Me.TxtContactEmail.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtContactEmail.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtContactEmail.TextForeColor = System.Drawing.Color.Black
        Me.TxtContactEmail.UpKey_Move_NextControl = True
        Me.TxtContactEmail.WaterMark_Text = ""
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(320, 329)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(55, 20)
        Me.Label19.TabIndex = 63
        Me.Label19.Text = "Email : "
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtContactMobile
        '
        Me.TxtContactMobile.After_Date = New Date(CType(0, Long))
        Me.TxtContactMobile.After_Days = -1
        Me.TxtContactMobile.Allow_Minus = False
        Me.TxtContactMobile.Allow_UpperCase = False
        Me.TxtContactMobile.AllowDouble_Quote = False
        Me.TxtContactMobile.AllowSingle_Quote = False
        Me.TxtContactMobile.Before_Date = New Date(CType(0, Long))
        Me.TxtContactMobile.Before_Days = -1
        Me.TxtContactMobile.Date_Validation_Error_Msg = ""
        Me.TxtContactMobile.Date_Validation_Error_Msg_Title = ""
        Me.TxtContactMobile.DecimalPlace = 0
        Me.TxtContactMobile.DecimalRoundOff = 1.0!
        Me.TxtContactMobile.DownKey_Move_NextControl = True
        Me.TxtContactMobile.EnterKey_Move_NextControl = True
        Me.TxtContactMobile.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtContactMobile.ForeColor = System.Drawing.Color.Gray
        Me.TxtContactMobile.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtContactMobile.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtContactMobile.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtContactMobile.Help_Message_Text = ""
        Me.TxtContactMobile.Location = New System.Drawing.Point(131, 329)
        Me.TxtContactMobile.MaimumValue = 0.0!
        Me.TxtContactMobile.MaxLength = 50
        Me.TxtContactMobile.Name = "TxtContactMobile"
        Me.TxtContactMobile.Regional_Language = ""
        Me.TxtContactMobile.Restrict_Background_Color = False
        Me.TxtContactMobile.Size = New System.Drawing.Size(180, 21)
        Me.TxtContactMobile.TabIndex = 56
        Me.TxtContactMobile.TextBackColor = System.Drawing.Color.White
        Me.TxtContactMobile.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtContactMobile.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtContactMobile.TextForeColor = System.Drawing.Color.Black
        Me.TxtContactMobile.UpKey_Move_NextControl = True
        Me.TxtContactMobile.WaterMark_Text = ""
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(3, 329)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(131, 20)
        Me.Label18.TabIndex = 62
        Me.Label18.Text = "*Mobile : "
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtContactName
        '
        Me.TxtContactName.After_Date = New Date(CType(0, Long))
        Me.TxtContactName.After_Days = -1
        Me.TxtContactName.Allow_Minus = False
        Me.TxtContactName.Allow_UpperCase = False
        Me.TxtContactName.AllowDouble_Quote = False
        Me.TxtContactName.AllowSingle_Quote = False
        Me.TxtContactName.Before_Date = New Date(CType(0, Long))
        Me.TxtContactName.Before_Days = -1
        Me.TxtContactName.Date_Validation_Error_Msg = ""
        Me.TxtContactName.Date_Validation_Error_Msg_Title = ""
        Me.TxtContactName.DecimalPlace = 0
        Me.TxtContactName.DecimalRoundOff = 1.0!
        Me.TxtContactName.DownKey_Move_NextControl = True
        Me.TxtContactName.EnterKey_Move_NextControl = True
        Me.TxtContactName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtContactName.ForeColor = System.Drawing.Color.Gray
        Me.TxtContactName.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtContactName.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtContactName.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtContactName.Help_Message_Text = ""
        Me.TxtContactName.Location = New System.Drawing.Point(131, 303)
        Me.TxtContactName.MaimumValue = 0.0!
        Me.TxtContactName.MaxLength = 100
        Me.TxtContactName.Name = "TxtContactName"
        Me.TxtContactName.Regional_Language = ""
        Me.TxtContactName.Restrict_Background_Color = False
        Me.TxtContactName.Size = New System.Drawing.Size(440, 21)
        Me.TxtContactName.TabIndex = 55
        Me.TxtContactName.TextBackColor = System.Drawing.Color.White
        Me.TxtContactName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtContactName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtContactName.TextForeColor = System.Drawing.Color.Black
        Me.TxtContactName.UpKey_Move_NextControl = True
        Me.TxtContactName.WaterMark_Text = ""
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(3, 303)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(131, 20)
        Me.Label17.TabIndex = 61
        Me.Label17.Text = "*Contact Name : "
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCompTin
        '
        Me.TxtCompTin.After_Date = New Date(CType(0, Long))
        Me.TxtCompTin.After_Days = -1
        Me.TxtCompTin.Allow_Minus = False
        Me.TxtCompTin.Allow_UpperCase = False
        Me.TxtCompTin.AllowDouble_Quote = False
        Me.TxtCompTin.AllowSingle_Quote = False
        Me.TxtCompTin.Before_Date = New Date(CType(0, Long))
        Me.TxtCompTin.Before_Days = -1
        Me.TxtCompTin.Date_Validation_Error_Msg = ""
        Me.TxtCompTin.Date_Validation_Error_Msg_Title = ""
        Me.TxtCompTin.DecimalPlace = 0
        Me.TxtCompTin.DecimalRoundOff = 1.0!
        Me.TxtCompTin.DownKey_Move_NextControl = True
        Me.TxtCompTin.EnterKey_Move_NextControl = True
        Me.TxtCompTin.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCompTin.ForeColor = System.Drawing.Color.Gray
        Me.TxtCompTin.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtCompTin.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtCompTin.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtCompTin.Help_Message_Text = ""
        Me.TxtCompTin.Location = New System.Drawing.Point(131, 257)
        Me.TxtCompTin.MaimumValue = 0.0!
        Me.TxtCompTin.MaxLength = 25
        Me.TxtCompTin.Name = "TxtCompTin"
        Me.TxtCompTin.Regional_Language = ""
        Me.TxtCompTin.Restrict_Background_Color = False
        Me.TxtCompTin.Size = New System.Drawing.Size(440, 21)
        Me.TxtCompTin.TabIndex = 53
        Me.TxtCompTin.TextBackColor = System.Drawing.Color.White
        Me.TxtCompTin.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCompTin.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCompTin.TextForeColor = System.Drawing.Color.Black
        Me.TxtCompTin.UpKey_Move_NextControl = True
        Me.TxtCompTin.WaterMark_Text = ""
        '
        'TxtCompPhone
        '
        Me.TxtCompPhone.After_Date = New Date(CType(0, Long))
        Me.TxtCompPhone.After_Days = -1
        Me.TxtCompPhone.Allow_Minus = False
        Me.TxtCompPhone.Allow_UpperCase = False
        Me.TxtCompPhone.AllowDouble_Quote = False
        Me.TxtCompPhone.AllowSingle_Quote = False
        Me.TxtCompPhone.Before_Date = New Date(CType(0, Long))
        Me.TxtCompPhone.Before_Days = -1
        Me.TxtCompPhone.Date_Validation_Error_Msg = ""
        Me.TxtCompPhone.Date_Validation_Error_Msg_Title = ""
        Me.TxtCompPhone.DecimalPlace = 0
        Me.TxtCompPhone.DecimalRoundOff = 1.0!
        Me.TxtCompPhone.DownKey_Move_NextControl = True
        Me.TxtCompPhone.EnterKey_Move_NextControl = True
        Me.TxtCompPhone.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCompPhone.ForeColor = System.Drawing.Color.Gray
        Me.TxtCompPhone.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtCompPhone.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtCompPhone.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtCompPhone.Help_Message_Text = ""
        Me.TxtCompPhone.Location = New System.Drawing.Point(131, 231)
        Me.TxtCompPhone.MaimumValue = 0.0!
        Me.TxtCompPhone.MaxLength = 50
        Me.TxtCompPhone.Name = "TxtCompPhone"
        Me.TxtCompPhone.Regional_Language = ""
        Me.TxtCompPhone.Restrict_Background_Color = False
        Me.TxtCompPhone.Size = New System.Drawing.Size(440, 21)
        Me.TxtCompPhone.TabIndex = 52
        Me.TxtCompPhone.TextBackColor = System.Drawing.Color.White
        Me.TxtCompPhone.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCompPhone.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCompPhone.TextForeColor = System.Drawing.Color.Black
        Me.TxtCompPhone.UpKey_Move_NextControl = True
        Me.TxtCompPhone.WaterMark_Text = ""
        '
        'TxtCompPin
        '
        Me.TxtCompPin.After_Date = New Date(CType(0, Long))
        Me.TxtCompPin.After_Days = -1
        Me.TxtCompPin.Allow_Minus = False
        Me.TxtCompPin.Allow_UpperCase = False
        Me.TxtCompPin.AllowDouble_Quote = False
        Me.TxtCompPin.AllowSingle_Quote = False
        Me.TxtCompPin.Before_Date = New Date(CType(0, Long))
        Me.TxtCompPin.Before_Days = -1
        Me.TxtCompPin.Date_Validation_Error_Msg = ""
        Me.TxtCompPin.Date_Validation_Error_Msg_Title = ""
        Me.TxtCompPin.DecimalPlace = 0
        Me.TxtCompPin.DecimalRoundOff = 1.0!
        Me.TxtCompPin.DownKey_Move_NextControl = True
        Me.TxtCompPin.EnterKey_Move_NextControl = True
        Me.TxtCompPin.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCompPin.ForeColor = System.Drawing.Color.Gray
        Me.TxtCompPin.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtCompPin.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtCompPin.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtCompPin.Help_Message_Text = ""
        Me.TxtCompPin.Location = New System.Drawing.Point(131, 205)
        Me.TxtCompPin.MaimumValue = 0.0!
        Me.TxtCompPin.MaxLength = 6
        Me.TxtCompPin.Name = "TxtCompPin"
        Me.TxtCompPin.Regional_Language = ""
        Me.TxtCompPin.Restrict_Background_Color = False
        Me.TxtCompPin.Size = New System.Drawing.Size(440, 21)
        Me.TxtCompPin.TabIndex = 50
        Me.TxtCompPin.TextBackColor = System.Drawing.Color.White
        Me.TxtCompPin.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCompPin.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCompPin.TextForeColor = System.Drawing.Color.Black
        Me.TxtCompPin.UpKey_Move_NextControl = True
        Me.TxtCompPin.WaterMark_Text = ""
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, 257)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(131, 20)
        Me.Label10.TabIndex = 60
        Me.Label10.Text = "Tin : "
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCompCity
        '
        Me.TxtCompCity.After_Date = New Date(CType(0, Long))
        Me.TxtCompCity.After_Days = -1
        Me.TxtCompCity.Allow_Minus = False
        Me.TxtCompCity.Allow_UpperCase = False
        Me.TxtCompCity.AllowDouble_Quote = False
        Me.TxtCompCity.AllowSingle_Quote = False
        Me.TxtCompCity.Before_Date = New Date(CType(0, Long))
        Me.TxtCompCity.Before_Days = -1
        Me.TxtCompCity.Date_Validation_Error_Msg = ""
        Me.TxtCompCity.Date_Validation_Error_Msg_Title = ""
        Me.TxtCompCity.DecimalPlace = 0
        Me.TxtCompCity.DecimalRoundOff = 1.0!
        Me.TxtCompCity.DownKey_Move_NextControl = True
        Me.TxtCompCity.EnterKey_Move_NextControl = True
        Me.TxtCompCity.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCompCity.ForeColor = System.Drawing.Color.Gray
        Me.TxtCompCity.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtCompCity.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtCompCity.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtCompCity.Help_Message_Text = ""
        Me.TxtCompCity.Location = New System.Drawing.Point(131, 179)
        Me.TxtCompCity.MaimumValue = 0.0!
        Me.TxtCompCity.MaxLength = 25
        Me.TxtCompCity.Name = "TxtCompCity"
        Me.TxtCompCity.Regional_Language = ""
        Me.TxtCompCity.Restrict_Background_Color = False
        Me.TxtCompCity.Size = New System.Drawing.Size(440, 21)
        Me.TxtCompCity.TabIndex = 49
        Me.TxtCompCity.TextBackColor = System.Drawing.Color.White
        Me.TxtCompCity.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCompCity.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCompCity.TextForeColor = System.Drawing.Color.Black
        Me.TxtCompCity.UpKey_Move_NextControl = True
        Me.TxtCompCity.WaterMark_Text = ""
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(3, 231)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(131, 20)
        Me.Label11.TabIndex = 59
        Me.Label11.Text = "Phone : "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 205)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(131, 20)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "Pincode : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 179)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(131, 20)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "City : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCompPlace
        '
        Me.TxtCompPlace.After_Date = New Date(CType(0, Long))
        Me.TxtCompPlace.After_Days = -1
        Me.TxtCompPlace.Allow_Minus = False
        Me.TxtCompPlace.Allow_UpperCase = False
        Me.TxtCompPlace.AllowDouble_Quote = False
        Me.TxtCompPlace.AllowSingle_Quote = False
        Me.TxtCompPlace.Before_Date = New Date(CType(0, Long))
        Me.TxtCompPlace.Before_Days = -1
        Me.TxtCompPlace.Date_Validation_Error_Msg = ""
        Me.TxtCompPlace.Date_Validation_Error_Msg_Title = ""
        Me.TxtCompPlace.DecimalPlace = 0
        Me.TxtCompPlace.DecimalRoundOff = 1.0!
        Me.TxtCompPlace.DownKey_Move_NextControl = True
        Me.TxtCompPlace.EnterKey_Move_NextControl = True
        Me.TxtCompPlace.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCompPlace.ForeColor = System.Drawing.Color.Gray
        Me.TxtCompPlace.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtCompPlace.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtCompPlace.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtCompPlace.Help_Message_Text = ""
        Me.TxtCompPlace.Location = New System.Drawing.Point(131, 153)
        Me.TxtCompPlace.MaimumValue = 0.0!
        Me.TxtCompPlace.MaxLength = 100
        Me.TxtCompPlace.Name = "TxtCompPlace"
        Me.TxtCompPlace.Regional_Language = ""
        Me.TxtCompPlace.Restrict_Background_Color = False
        Me.TxtCompPlace.Size = New System.Drawing.Size(440, 21)
        Me.TxtCompPlace.TabIndex = 47
        Me.TxtCompPlace.TextBackColor = System.Drawing.Color.White
        Me.TxtCompPlace.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCompPlace.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCompPlace.TextForeColor = System.Drawing.Color.Black
        Me.TxtCompPlace.UpKey_Move_NextControl = True
        Me.TxtCompPlace.WaterMark_Text = ""
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 153)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 20)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Place : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCompAdd1
        '
        Me.TxtCompAdd1.After_Date = New Date(CType(0, Long))
        Me.TxtCompAdd1.After_Days = -1
        Me.TxtCompAdd1.Allow_Minus = False
        Me.TxtCompAdd1.Allow_UpperCase = False
        Me.TxtCompAdd1.AllowDouble_Quote = False
        Me.TxtCompAdd1.AllowSingle_Quote = False
        Me.TxtCompAdd1.Before_Date = New Date(CType(0, Long))
        Me.TxtCompAdd1.Before_Days = -1
        Me.TxtCompAdd1.Date_Validation_Error_Msg = ""
        Me.TxtCompAdd1.Date_Validation_Error_Msg_Title = ""
        Me.TxtCompAdd1.DecimalPlace = 0
        Me.TxtCompAdd1.DecimalRoundOff = 1.0!
        Me.TxtCompAdd1.DownKey_Move_NextControl = True
        Me.TxtCompAdd1.EnterKey_Move_NextControl = True
        Me.TxtCompAdd1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCompAdd1.ForeColor = System.Drawing.Color.Gray
        Me.TxtCompAdd1.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtCompAdd1.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtCompAdd1.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtCompAdd1.Help_Message_Text = ""
        Me.TxtCompAdd1.Location = New System.Drawing.Point(131, 127)
        Me.TxtCompAdd1.MaimumValue = 0.0!
        Me.TxtCompAdd1.MaxLength = 100
        Me.TxtCompAdd1.Name = "TxtCompAdd1"
        Me.TxtCompAdd1.Regional_Language = ""
        Me.TxtCompAdd1.Restrict_Background_Color = False
        Me.TxtCompAdd1.Size = New System.Drawing.Size(440, 21)
        Me.TxtCompAdd1.TabIndex = 46
        Me.TxtCompAdd1.TextBackColor = System.Drawing.Color.White
        Me.TxtCompAdd1.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCompAdd1.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCompAdd1.TextForeColor = System.Drawing.Color.Black
        Me.TxtCompAdd1.UpKey_Move_NextControl = True
        Me.TxtCompAdd1.WaterMark_Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 127)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 20)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Address : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCompName
        '
        Me.TxtCompName.After_Date = New Date(CType(0, Long))
        Me.TxtCompName.After_Days = -1
        Me.TxtCompName.Allow_Minus = False
        Me.TxtCompName.Allow_UpperCase = True
        Me.TxtCompName.AllowDouble_Quote = False
        Me.TxtCompName.AllowSingle_Quote = False
        Me.TxtCompName.Before_Date = New Date(CType(0, Long))
        Me.TxtCompName.Before_Days = -1
        Me.TxtCompName.Date_Validation_Error_Msg = ""
        Me.TxtCompName.Date_Validation_Error_Msg_Title = ""
        Me.TxtCompName.DecimalPlace = 0
        Me.TxtCompName.DecimalRoundOff = 1.0!
        Me.TxtCompName.DownKey_Move_NextControl = True
        Me.TxtCompName.EnterKey_Move_NextControl = True
        Me.TxtCompName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCompName.ForeColor = System.Drawing.Color.Gray
        Me.TxtCompName.Format = Bp_Textbox.Bp_Text_Format.AlphaNumeric
        Me.TxtCompName.Format_Hour = Bp_Textbox.Bp_Text_HourFormat.None
        Me.TxtCompName.Format_Year = Bp_Textbox.Bp_Text_YearFormat.None
        Me.TxtCompName.Help_Message_Text = ""
        Me.TxtCompName.Location = New System.Drawing.Point(131, 49)
        Me.TxtCompName.MaimumValue = 0.0!
        Me.TxtCompName.MaxLength = 100
        Me.TxtCompName.Name = "TxtCompName"
        Me.TxtCompName.Regional_Language = ""
        Me.TxtCompName.Restrict_Background_Color = False
        Me.TxtCompName.Size = New System.Drawing.Size(440, 21)
        Me.TxtCompName.TabIndex = 41
        Me.TxtCompName.TextBackColor = System.Drawing.Color.White
        Me.TxtCompName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtCompName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtCompName.TextForeColor = System.Drawing.Color.Black
        Me.TxtCompName.UpKey_Move_NextControl = True
        Me.TxtCompName.WaterMark_Text = ""
        '
        'LblCompName
        '
        Me.LblCompName.BackColor = System.Drawing.Color.Transparent
        Me.LblCompName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCompName.Location = New System.Drawing.Point(3, 49)
        Me.LblCompName.Name = "LblCompName"
        Me.LblCompName.Size = New System.Drawing.Size(131, 20)
        Me.LblCompName.TabIndex = 43
        Me.LblCompName.Text = "*Business Name : "
        Me.LblCompName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(3, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(131, 20)
        Me.Label12.TabIndex = 77
        Me.Label12.Text = "*Business Type : "
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_Top
        '
        Me.Pan_Top.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Top.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Top.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Top.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pan_Top.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Top.Location = New System.Drawing.Point(0, 0)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(853, 48)
        Me.Pan_Top.TabIndex = 38
        '
        'FrmRegister
        '
        Me.ClientSize = New System.Drawing.Size(853, 546)
        Me.Controls.Add(Me.Pan_Dtl)
        Me.Controls.Add(Me.Pan_Logo)
        Me.Controls.Add(Me.Pan_Bot)
        Me.Controls.Add(Me.Pan_Top)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "FrmRegister"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmRegister"
        Me.Pan_Bot.ResumeLayout(False)
        Me.Pan_Logo.ResumeLayout(False)
        CType(Me.PbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Dtl.ResumeLayout(False)
        Me.Pan_Activation.ResumeLayout(False)
        Me.Pan_Activation.PerformLayout()
        Me.Pan_Client.ResumeLayout(False)
        Me.Pan_Client.PerformLayout()
        Me.Pan_Server.ResumeLayout(False)
        Me.Pan_Server.PerformLayout()
        Me.Pan_Sub_Server.ResumeLayout(False)
        Me.Pan_Sub_Server.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pan_Bot As Bp_Panel.Bp_Panel
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Pan_Logo As Bp_Panel.Bp_Panel
    Friend WithEvents Pan_Dtl As Bp_Panel.Bp_Panel
    Friend WithEvents PbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents OptClient As System.Windows.Forms.RadioButton
    Friend WithEvents OptServer As System.Windows.Forms.RadioButton
    Friend WithEvents Pan_Top As Bp_Panel.Bp_Panel
    Friend WithEvents Pan_Server As System.Windows.Forms.Panel
    Friend WithEvents Pan_Client As System.Windows.Forms.Panel
    Friend WithEvents TxtCtrName As Bp_Textbox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtSQLPassword As Bp_Textbox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtSQLServer As Bp_Textbox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtSqlServerPassword As Bp_Textbox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Pan_Sub_Server As System.Windows.Forms.Panel
    Friend WithEvents TxtCompAddrSingleLine As Bp_Textbox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TxtCompTagLine As Bp_Textbox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TxtContactWeb As Bp_Textbox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TxtContactEmail As Bp_Textbox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TxtContactMobile As Bp_Textbox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TxtContactName As Bp_Textbox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TxtCompTin As Bp_Textbox
    Friend WithEvents TxtCompPhone As Bp_Textbox
    Friend WithEvents TxtCompPin As Bp_Textbox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtCompCity As Bp_Textbox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtCompPlace As Bp_Textbox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtCompAdd1 As Bp_Textbox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtCompName As Bp_Textbox
    Friend WithEvents LblCompName As System.Windows.Forms.Label
    Friend WithEvents Pan_Activation As System.Windows.Forms.Panel
    Friend WithEvents TxtClients As Bp_Textbox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TxtSqlServerServer As Bp_Textbox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BtnNext As System.Windows.Forms.Button
    Friend WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents CmbBusinessType As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
