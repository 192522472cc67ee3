Partial Class FrmDistributor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDistributor))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker9 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim cBlendItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker10 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.FuncKey_11 = New System.Windows.Forms.Button()
        Me.FuncKey_12 = New System.Windows.Forms.Button()
        Me.FuncKey_1 = New System.Windows.Forms.Button()
        Me.FuncKey_2 = New System.Windows.Forms.Button()
        Me.FuncKey_10 = New System.Windows.Forms.Button()
        Me.FuncKey_3 = New System.Windows.Forms.Button()
        Me.FuncKey_4 = New System.Windows.Forms.Button()
        Me.FuncKey_5 = New System.Windows.Forms.Button()
        Me.FuncKey_6 = New System.Windows.Forms.Button()
        Me.FuncKey_9 = New System.Windows.Forms.Button()
        Me.FuncKey_8 = New System.Windows.Forms.Button()
        Me.FuncKey_Type = New System.Windows.Forms.Button()
        Me.GrpFuncKey = New System.Windows.Forms.Panel()
        Me.FuncKey_7 = New System.Windows.Forms.Button()
        Me.Panel_Tab_Lov = New System.Windows.Forms.Panel()
        Me.Dist_Lov = New ZendeNo.Bp_Lov()
        Me.Panel_Tab_General = New System.Windows.Forms.Panel()
        Me.Panel_Register = New System.Windows.Forms.Panel()
        Me.TxtOrderDays = New ZendeNo.Bp_TextBox()
        Me.LblorderDays = New System.Windows.Forms.Label()
        Me.TxtreorderDays = New ZendeNo.Bp_TextBox()
        Me.LblReorderDays = New System.Windows.Forms.Label()
        Me.ChkCform = New System.Windows.Forms.CheckBox()
        Me.LblItemTaxInclusive = New System.Windows.Forms.Label()
        Me.CmbCstTax = New System.Windows.Forms.ComboBox()
        Me.LblItemSalTax = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ClbPaymColDays = New System.Windows.Forms.CheckedListBox()
        Me.ClbPurOrdDays = New System.Windows.Forms.CheckedListBox()
        Me.TxtDistCst = New ZendeNo.Bp_TextBox()
        Me.TxtDistTin = New ZendeNo.Bp_TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Panel_Contact = New System.Windows.Forms.Panel()
        Me.TxtDistEmail = New ZendeNo.Bp_TextBox()
        Me.TxtDistMobile2 = New ZendeNo.Bp_TextBox()
        Me.TxtDistMobile1 = New ZendeNo.Bp_TextBox()
        Me.TxtDistPhone2 = New ZendeNo.Bp_TextBox()
        Me.TxtDistPhone1 = New ZendeNo.Bp_TextBox()
        Me.TxtDistContName = New ZendeNo.Bp_TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Panel_Address = New System.Windows.Forms.Panel()
        Me.CmbState = New System.Windows.Forms.ComboBox()
        Me.LblState = New System.Windows.Forms.Label()
        Me.TxtDistPin = New ZendeNo.Bp_TextBox()
        Me.TxtDistCity = New ZendeNo.Bp_TextBox()
        Me.TxtDistPlace = New ZendeNo.Bp_TextBox()
        Me.TxtDistAddr3 = New ZendeNo.Bp_TextBox()
        Me.TxtDistAddr2 = New ZendeNo.Bp_TextBox()
        Me.TxtDistAddr1 = New ZendeNo.Bp_TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel_General = New System.Windows.Forms.Panel()
        Me.Lbl_IsConsigne = New System.Windows.Forms.Label()
        Me.ChkIsConsigne = New System.Windows.Forms.CheckBox()
        Me.TxtDistLeadDays = New ZendeNo.Bp_TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TxtDistFormula = New System.Windows.Forms.TextBox()
        Me.CmbDistArea = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.CmbDistType = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxtDistCreditDays = New ZendeNo.Bp_TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TxtDistPayName = New ZendeNo.Bp_TextBox()
        Me.TxtDistName = New ZendeNo.Bp_TextBox()
        Me.TxtDistId = New ZendeNo.Bp_TextBox()
        Me.CmbPurcType = New System.Windows.Forms.ComboBox()
        Me.CmbDistDefPayment = New System.Windows.Forms.ComboBox()
        Me.ChkDistStatus = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtDistCode = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblTitle_General = New CButtonLib.CButton()
        Me.LblTitle_Address = New CButtonLib.CButton()
        Me.LblTitle_Contact = New CButtonLib.CButton()
        Me.LblTitle_Registration = New CButtonLib.CButton()
        Me.Ts = New System.Windows.Forms.ToolStrip()
        Me.Ts_Tab_Search = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ts_Tab_General = New System.Windows.Forms.ToolStripButton()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.MastToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Dgv_Contact = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.GrpFuncKey.SuspendLayout()
        Me.Panel_Tab_Lov.SuspendLayout()
        Me.Panel_Tab_General.SuspendLayout()
        Me.Panel_Register.SuspendLayout()
        Me.Panel_Contact.SuspendLayout()
        Me.Panel_Address.SuspendLayout()
        Me.Panel_General.SuspendLayout()
        Me.Ts.SuspendLayout()
        CType(Me.Dgv_Contact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(0, 613)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 33
        Me.GrpFuncKey.Visible = False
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
        'Panel_Tab_Lov
        '
        Me.Panel_Tab_Lov.Controls.Add(Me.Dist_Lov)
        Me.Panel_Tab_Lov.Location = New System.Drawing.Point(480, 12)
        Me.Panel_Tab_Lov.Name = "Panel_Tab_Lov"
        Me.Panel_Tab_Lov.Size = New System.Drawing.Size(744, 28)
        Me.Panel_Tab_Lov.TabIndex = 43
        Me.Panel_Tab_Lov.Visible = False
        '
        'Dist_Lov
        '
        Me.Dist_Lov.Allow_Ctrl_Enter = False
        Me.Dist_Lov.Allow_Delete = False
        Me.Dist_Lov.Auto_Expand = False
        Me.Dist_Lov.BackColor = System.Drawing.SystemColors.Control
        Me.Dist_Lov.ChildLOV_AlignLeft = False
        Me.Dist_Lov.Column_Caption = Nothing
        Me.Dist_Lov.Column_MultiSelect = Nothing
        Me.Dist_Lov.Column_Sort = Nothing
        Me.Dist_Lov.Column_Sort_Order = Nothing
        Me.Dist_Lov.Column_Width = Nothing
        Me.Dist_Lov.DataTableName = Nothing
        Me.Dist_Lov.Default_Filter = Nothing
        Me.Dist_Lov.Display_SearchFilter = False
        Me.Dist_Lov.DisplayFormat = True
        Me.Dist_Lov.Height = 411
        Me.Dist_Lov.Location = New System.Drawing.Point(2, 2)
        Me.Dist_Lov.Name = "Dist_Lov"
        Me.Dist_Lov.Regional_FieldName = Nothing
        Me.Dist_Lov.Regional_Language = Nothing
        Me.Dist_Lov.Regional_Language_FontSize = 0
        Me.Dist_Lov.Return_By_Rows = False
        Me.Dist_Lov.Selected_Rows = ""
        Me.Dist_Lov.Show_Data_not_Found = False
        Me.Dist_Lov.Show_Search = True
        Me.Dist_Lov.Show_SortingColumn = True
        Me.Dist_Lov.Size = New System.Drawing.Size(737, 411)
        Me.Dist_Lov.Sql_DataView = Nothing
        Me.Dist_Lov.Sql_Query = Nothing
        Me.Dist_Lov.TabIndex = 0
        Me.Dist_Lov.Touch_Screen = False
        Me.Dist_Lov.Width = 737
        '
        'Panel_Tab_General
        '
        Me.Panel_Tab_General.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Tab_General.Controls.Add(Me.Panel_Register)
        Me.Panel_Tab_General.Controls.Add(Me.Panel_Contact)
        Me.Panel_Tab_General.Controls.Add(Me.Panel_Address)
        Me.Panel_Tab_General.Controls.Add(Me.Panel_General)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_General)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_Address)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_Contact)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_Registration)
        Me.Panel_Tab_General.Location = New System.Drawing.Point(7, 55)
        Me.Panel_Tab_General.Name = "Panel_Tab_General"
        Me.Panel_Tab_General.Size = New System.Drawing.Size(1007, 555)
        Me.Panel_Tab_General.TabIndex = 44
        '
        'Panel_Register
        '
        Me.Panel_Register.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Register.Controls.Add(Me.TxtOrderDays)
        Me.Panel_Register.Controls.Add(Me.LblorderDays)
        Me.Panel_Register.Controls.Add(Me.TxtreorderDays)
        Me.Panel_Register.Controls.Add(Me.LblReorderDays)
        Me.Panel_Register.Controls.Add(Me.ChkCform)
        Me.Panel_Register.Controls.Add(Me.LblItemTaxInclusive)
        Me.Panel_Register.Controls.Add(Me.CmbCstTax)
        Me.Panel_Register.Controls.Add(Me.LblItemSalTax)
        Me.Panel_Register.Controls.Add(Me.Label26)
        Me.Panel_Register.Controls.Add(Me.Label23)
        Me.Panel_Register.Controls.Add(Me.ClbPaymColDays)
        Me.Panel_Register.Controls.Add(Me.ClbPurOrdDays)
        Me.Panel_Register.Controls.Add(Me.TxtDistCst)
        Me.Panel_Register.Controls.Add(Me.TxtDistTin)
        Me.Panel_Register.Controls.Add(Me.Label24)
        Me.Panel_Register.Controls.Add(Me.Label25)
        Me.Panel_Register.Location = New System.Drawing.Point(511, 10)
        Me.Panel_Register.Name = "Panel_Register"
        Me.Panel_Register.Size = New System.Drawing.Size(490, 249)
        Me.Panel_Register.TabIndex = 43
        '
        'TxtOrderDays
        '
        Me.TxtOrderDays.After_Date = New Date(CType(0, Long))
        Me.TxtOrderDays.After_Days = -1
        Me.TxtOrderDays.Allow_Minus = False
        Me.TxtOrderDays.Allow_UpperCase = False
        Me.TxtOrderDays.AllowDouble_Quote = False
        Me.TxtOrderDays.AllowSingle_Quote = False
        Me.TxtOrderDays.Before_Date = New Date(CType(0, Long))
        Me.TxtOrderDays.Before_Days = -1
        Me.TxtOrderDays.Date_Validation_Error_Msg = ""
        Me.TxtOrderDays.Date_Validation_Error_Msg_Title = ""
        Me.TxtOrderDays.DecimalPlace = 0
        Me.TxtOrderDays.DecimalRoundOff = 1
        Me.TxtOrderDays.DownKey_Move_NextControl = True
        Me.TxtOrderDays.EnterKey_Move_NextControl = True
        Me.TxtOrderDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtOrderDays.ForeColor = System.Drawing.Color.Gray
        Me.TxtOrderDays.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer
        Me.TxtOrderDays.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtOrderDays.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtOrderDays.Help_Message_Text = ""
        Me.TxtOrderDays.Location = New System.Drawing.Point(360, 194)
        Me.TxtOrderDays.MaimumValue = 0R
        Me.TxtOrderDays.Name = "TxtOrderDays"
        Me.TxtOrderDays.Regional_Language = ""
        Me.TxtOrderDays.Restrict_Background_Color = False
        Me.TxtOrderDays.Size = New System.Drawing.Size(110, 21)
        Me.TxtOrderDays.TabIndex = 56
        Me.TxtOrderDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtOrderDays.TextBackColor = System.Drawing.Color.White
        Me.TxtOrderDays.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtOrderDays.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtOrderDays.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtOrderDays, "Enter Distributor Mobile Number.")
        Me.TxtOrderDays.UpKey_Move_NextControl = True
        Me.TxtOrderDays.WaterMark_Text = ""
        '
        'LblorderDays
        '
        Me.LblorderDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblorderDays.Location = New System.Drawing.Point(251, 193)
        Me.LblorderDays.Name = "LblorderDays"
        Me.LblorderDays.Size = New System.Drawing.Size(103, 21)
        Me.LblorderDays.TabIndex = 55
        Me.LblorderDays.Text = "Order Days"
        Me.LblorderDays.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtreorderDays
        '
        Me.TxtreorderDays.After_Date = New Date(CType(0, Long))
        Me.TxtreorderDays.After_Days = -1
        Me.TxtreorderDays.Allow_Minus = False
        Me.TxtreorderDays.Allow_UpperCase = False
        Me.TxtreorderDays.AllowDouble_Quote = False
        Me.TxtreorderDays.AllowSingle_Quote = False
        Me.TxtreorderDays.Before_Date = New Date(CType(0, Long))
        Me.TxtreorderDays.Before_Days = -1
        Me.TxtreorderDays.Date_Validation_Error_Msg = ""
        Me.TxtreorderDays.Date_Validation_Error_Msg_Title = ""
        Me.TxtreorderDays.DecimalPlace = 0
        Me.TxtreorderDays.DecimalRoundOff = 1
        Me.TxtreorderDays.DownKey_Move_NextControl = True
        Me.TxtreorderDays.EnterKey_Move_NextControl = True
        Me.TxtreorderDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtreorderDays.ForeColor = System.Drawing.Color.Gray
        Me.TxtreorderDays.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer
        Me.TxtreorderDays.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtreorderDays.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtreorderDays.Help_Message_Text = ""
        Me.TxtreorderDays.Location = New System.Drawing.Point(115, 195)
        Me.TxtreorderDays.MaimumValue = 0R
        Me.TxtreorderDays.Name = "TxtreorderDays"
        Me.TxtreorderDays.Regional_Language = ""
        Me.TxtreorderDays.Restrict_Background_Color = False
        Me.TxtreorderDays.Size = New System.Drawing.Size(110, 21)
        Me.TxtreorderDays.TabIndex = 54
        Me.TxtreorderDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtreorderDays.TextBackColor = System.Drawing.Color.White
        Me.TxtreorderDays.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtreorderDays.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtreorderDays.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtreorderDays, "Enter Distributor Mobile Number.")
        Me.TxtreorderDays.UpKey_Move_NextControl = True
        Me.TxtreorderDays.WaterMark_Text = ""
        '
        'LblReorderDays
        '
        Me.LblReorderDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReorderDays.Location = New System.Drawing.Point(6, 194)
        Me.LblReorderDays.Name = "LblReorderDays"
        Me.LblReorderDays.Size = New System.Drawing.Size(103, 21)
        Me.LblReorderDays.TabIndex = 53
        Me.LblReorderDays.Text = "ReOrder Days"
        Me.LblReorderDays.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkCform
        '
        Me.ChkCform.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkCform.Enabled = False
        Me.ChkCform.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkCform.Location = New System.Drawing.Point(450, 47)
        Me.ChkCform.Name = "ChkCform"
        Me.ChkCform.Size = New System.Drawing.Size(20, 20)
        Me.ChkCform.TabIndex = 9
        Me.MastToolTip.SetToolTip(Me.ChkCform, "Option to Enable/Disable with C Form.")
        Me.ChkCform.UseVisualStyleBackColor = True
        '
        'LblItemTaxInclusive
        '
        Me.LblItemTaxInclusive.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemTaxInclusive.Location = New System.Drawing.Point(342, 47)
        Me.LblItemTaxInclusive.Name = "LblItemTaxInclusive"
        Me.LblItemTaxInclusive.Size = New System.Drawing.Size(103, 21)
        Me.LblItemTaxInclusive.TabIndex = 52
        Me.LblItemTaxInclusive.Text = "with C Form"
        Me.LblItemTaxInclusive.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbCstTax
        '
        Me.CmbCstTax.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbCstTax.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbCstTax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCstTax.Enabled = False
        Me.CmbCstTax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbCstTax.FormattingEnabled = True
        Me.CmbCstTax.Location = New System.Drawing.Point(114, 47)
        Me.CmbCstTax.Name = "CmbCstTax"
        Me.CmbCstTax.Size = New System.Drawing.Size(159, 21)
        Me.CmbCstTax.TabIndex = 8
        Me.MastToolTip.SetToolTip(Me.CmbCstTax, "Select CST Tax Perc")
        '
        'LblItemSalTax
        '
        Me.LblItemSalTax.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemSalTax.Location = New System.Drawing.Point(6, 47)
        Me.LblItemSalTax.Name = "LblItemSalTax"
        Me.LblItemSalTax.Size = New System.Drawing.Size(103, 21)
        Me.LblItemSalTax.TabIndex = 50
        Me.LblItemSalTax.Text = "Cst Tax"
        Me.LblItemSalTax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(251, 73)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(103, 35)
        Me.Label26.TabIndex = 11
        Me.Label26.Text = "Payment Collection Days"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(6, 73)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(103, 35)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "Purchase Order Days"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ClbPaymColDays
        '
        Me.ClbPaymColDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClbPaymColDays.FormattingEnabled = True
        Me.ClbPaymColDays.Location = New System.Drawing.Point(360, 73)
        Me.ClbPaymColDays.Name = "ClbPaymColDays"
        Me.ClbPaymColDays.Size = New System.Drawing.Size(110, 116)
        Me.ClbPaymColDays.TabIndex = 11
        Me.MastToolTip.SetToolTip(Me.ClbPaymColDays, "Select distributor Payment collection day(s)")
        '
        'ClbPurOrdDays
        '
        Me.ClbPurOrdDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClbPurOrdDays.FormattingEnabled = True
        Me.ClbPurOrdDays.Location = New System.Drawing.Point(115, 73)
        Me.ClbPurOrdDays.Name = "ClbPurOrdDays"
        Me.ClbPurOrdDays.Size = New System.Drawing.Size(110, 116)
        Me.ClbPurOrdDays.TabIndex = 10
        Me.MastToolTip.SetToolTip(Me.ClbPurOrdDays, "Select distributor purchase order collection day(s)")
        '
        'TxtDistCst
        '
        Me.TxtDistCst.After_Date = New Date(CType(0, Long))
        Me.TxtDistCst.After_Days = -1
        Me.TxtDistCst.Allow_Minus = False
        Me.TxtDistCst.Allow_UpperCase = False
        Me.TxtDistCst.AllowDouble_Quote = False
        Me.TxtDistCst.AllowSingle_Quote = False
        Me.TxtDistCst.Before_Date = New Date(CType(0, Long))
        Me.TxtDistCst.Before_Days = -1
        Me.TxtDistCst.Date_Validation_Error_Msg = ""
        Me.TxtDistCst.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistCst.DecimalPlace = 0
        Me.TxtDistCst.DecimalRoundOff = 1
        Me.TxtDistCst.DownKey_Move_NextControl = True
        Me.TxtDistCst.EnterKey_Move_NextControl = True
        Me.TxtDistCst.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistCst.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistCst.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistCst.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistCst.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistCst.Help_Message_Text = ""
        Me.TxtDistCst.Location = New System.Drawing.Point(310, 21)
        Me.TxtDistCst.MaimumValue = 0R
        Me.TxtDistCst.Name = "TxtDistCst"
        Me.TxtDistCst.Regional_Language = ""
        Me.TxtDistCst.Restrict_Background_Color = False
        Me.TxtDistCst.Size = New System.Drawing.Size(160, 21)
        Me.TxtDistCst.TabIndex = 7
        Me.TxtDistCst.TextBackColor = System.Drawing.Color.White
        Me.TxtDistCst.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistCst.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistCst.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistCst, "Enter Distributor CST Number.")
        Me.TxtDistCst.UpKey_Move_NextControl = True
        Me.TxtDistCst.WaterMark_Text = ""
        '
        'TxtDistTin
        '
        Me.TxtDistTin.After_Date = New Date(CType(0, Long))
        Me.TxtDistTin.After_Days = -1
        Me.TxtDistTin.Allow_Minus = False
        Me.TxtDistTin.Allow_UpperCase = False
        Me.TxtDistTin.AllowDouble_Quote = False
        Me.TxtDistTin.AllowSingle_Quote = False
        Me.TxtDistTin.Before_Date = New Date(CType(0, Long))
        Me.TxtDistTin.Before_Days = -1
        Me.TxtDistTin.Date_Validation_Error_Msg = ""
        Me.TxtDistTin.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistTin.DecimalPlace = 0
        Me.TxtDistTin.DecimalRoundOff = 1
        Me.TxtDistTin.DownKey_Move_NextControl = True
        Me.TxtDistTin.EnterKey_Move_NextControl = True
        Me.TxtDistTin.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistTin.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistTin.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistTin.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistTin.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistTin.Help_Message_Text = ""
        Me.TxtDistTin.Location = New System.Drawing.Point(113, 23)
        Me.TxtDistTin.MaimumValue = 0R
        Me.TxtDistTin.Name = "TxtDistTin"
        Me.TxtDistTin.Regional_Language = ""
        Me.TxtDistTin.Restrict_Background_Color = False
        Me.TxtDistTin.Size = New System.Drawing.Size(160, 21)
        Me.TxtDistTin.TabIndex = 6
        Me.TxtDistTin.TextBackColor = System.Drawing.Color.White
        Me.TxtDistTin.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistTin.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistTin.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistTin, "Enter Distributor TIN Number, Empty cannot be entered.")
        Me.TxtDistTin.UpKey_Move_NextControl = True
        Me.TxtDistTin.WaterMark_Text = ""
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(274, 21)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(34, 21)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "CST"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(5, 21)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(103, 21)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "* Gst Number"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_Contact
        '
        Me.Panel_Contact.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Contact.Controls.Add(Me.Dgv_Contact)
        Me.Panel_Contact.Controls.Add(Me.TxtDistEmail)
        Me.Panel_Contact.Controls.Add(Me.TxtDistMobile2)
        Me.Panel_Contact.Controls.Add(Me.TxtDistMobile1)
        Me.Panel_Contact.Controls.Add(Me.TxtDistPhone2)
        Me.Panel_Contact.Controls.Add(Me.TxtDistPhone1)
        Me.Panel_Contact.Controls.Add(Me.TxtDistContName)
        Me.Panel_Contact.Controls.Add(Me.Label8)
        Me.Panel_Contact.Controls.Add(Me.Label16)
        Me.Panel_Contact.Controls.Add(Me.Label18)
        Me.Panel_Contact.Controls.Add(Me.Label19)
        Me.Panel_Contact.Location = New System.Drawing.Point(508, 293)
        Me.Panel_Contact.Name = "Panel_Contact"
        Me.Panel_Contact.Size = New System.Drawing.Size(490, 278)
        Me.Panel_Contact.TabIndex = 44
        '
        'TxtDistEmail
        '
        Me.TxtDistEmail.After_Date = New Date(CType(0, Long))
        Me.TxtDistEmail.After_Days = -1
        Me.TxtDistEmail.Allow_Minus = False
        Me.TxtDistEmail.Allow_UpperCase = False
        Me.TxtDistEmail.AllowDouble_Quote = False
        Me.TxtDistEmail.AllowSingle_Quote = False
        Me.TxtDistEmail.Before_Date = New Date(CType(0, Long))
        Me.TxtDistEmail.Before_Days = -1
        Me.TxtDistEmail.Date_Validation_Error_Msg = ""
        Me.TxtDistEmail.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistEmail.DecimalPlace = 0
        Me.TxtDistEmail.DecimalRoundOff = 1
        Me.TxtDistEmail.DownKey_Move_NextControl = True
        Me.TxtDistEmail.EnterKey_Move_NextControl = True
        Me.TxtDistEmail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistEmail.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistEmail.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistEmail.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistEmail.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistEmail.Help_Message_Text = ""
        Me.TxtDistEmail.Location = New System.Drawing.Point(114, 100)
        Me.TxtDistEmail.MaimumValue = 0R
        Me.TxtDistEmail.Name = "TxtDistEmail"
        Me.TxtDistEmail.Regional_Language = ""
        Me.TxtDistEmail.Restrict_Background_Color = False
        Me.TxtDistEmail.Size = New System.Drawing.Size(360, 21)
        Me.TxtDistEmail.TabIndex = 19
        Me.TxtDistEmail.TextBackColor = System.Drawing.Color.White
        Me.TxtDistEmail.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistEmail.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistEmail.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistEmail, "Enter Distributor Email Address.")
        Me.TxtDistEmail.UpKey_Move_NextControl = True
        Me.TxtDistEmail.WaterMark_Text = ""
        '
        'TxtDistMobile2
        '
        Me.TxtDistMobile2.After_Date = New Date(CType(0, Long))
        Me.TxtDistMobile2.After_Days = -1
        Me.TxtDistMobile2.Allow_Minus = False
        Me.TxtDistMobile2.Allow_UpperCase = False
        Me.TxtDistMobile2.AllowDouble_Quote = False
        Me.TxtDistMobile2.AllowSingle_Quote = False
        Me.TxtDistMobile2.Before_Date = New Date(CType(0, Long))
        Me.TxtDistMobile2.Before_Days = -1
        Me.TxtDistMobile2.Date_Validation_Error_Msg = ""
        Me.TxtDistMobile2.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistMobile2.DecimalPlace = 0
        Me.TxtDistMobile2.DecimalRoundOff = 1
        Me.TxtDistMobile2.DownKey_Move_NextControl = True
        Me.TxtDistMobile2.EnterKey_Move_NextControl = True
        Me.TxtDistMobile2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistMobile2.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistMobile2.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer
        Me.TxtDistMobile2.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistMobile2.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistMobile2.Help_Message_Text = ""
        Me.TxtDistMobile2.Location = New System.Drawing.Point(309, 73)
        Me.TxtDistMobile2.MaimumValue = 0R
        Me.TxtDistMobile2.Name = "TxtDistMobile2"
        Me.TxtDistMobile2.Regional_Language = ""
        Me.TxtDistMobile2.Restrict_Background_Color = False
        Me.TxtDistMobile2.Size = New System.Drawing.Size(165, 21)
        Me.TxtDistMobile2.TabIndex = 18
        Me.TxtDistMobile2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDistMobile2.TextBackColor = System.Drawing.Color.White
        Me.TxtDistMobile2.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistMobile2.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistMobile2.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistMobile2, "Enter Distributor Mobile Number.")
        Me.TxtDistMobile2.UpKey_Move_NextControl = True
        Me.TxtDistMobile2.WaterMark_Text = ""
        '
        'TxtDistMobile1
        '
        Me.TxtDistMobile1.After_Date = New Date(CType(0, Long))
        Me.TxtDistMobile1.After_Days = -1
        Me.TxtDistMobile1.Allow_Minus = False
        Me.TxtDistMobile1.Allow_UpperCase = False
        Me.TxtDistMobile1.AllowDouble_Quote = False
        Me.TxtDistMobile1.AllowSingle_Quote = False
        Me.TxtDistMobile1.Before_Date = New Date(CType(0, Long))
        Me.TxtDistMobile1.Before_Days = -1
        Me.TxtDistMobile1.Date_Validation_Error_Msg = ""
        Me.TxtDistMobile1.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistMobile1.DecimalPlace = 0
        Me.TxtDistMobile1.DecimalRoundOff = 1
        Me.TxtDistMobile1.DownKey_Move_NextControl = True
        Me.TxtDistMobile1.EnterKey_Move_NextControl = True
        Me.TxtDistMobile1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistMobile1.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistMobile1.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer
        Me.TxtDistMobile1.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistMobile1.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistMobile1.Help_Message_Text = ""
        Me.TxtDistMobile1.Location = New System.Drawing.Point(114, 73)
        Me.TxtDistMobile1.MaimumValue = 0R
        Me.TxtDistMobile1.Name = "TxtDistMobile1"
        Me.TxtDistMobile1.Regional_Language = ""
        Me.TxtDistMobile1.Restrict_Background_Color = False
        Me.TxtDistMobile1.Size = New System.Drawing.Size(189, 21)
        Me.TxtDistMobile1.TabIndex = 17
        Me.TxtDistMobile1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDistMobile1.TextBackColor = System.Drawing.Color.White
        Me.TxtDistMobile1.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistMobile1.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistMobile1.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistMobile1, "Enter Distributor Mobile Number.")
        Me.TxtDistMobile1.UpKey_Move_NextControl = True
        Me.TxtDistMobile1.WaterMark_Text = ""
        '
        'TxtDistPhone2
        '
        Me.TxtDistPhone2.After_Date = New Date(CType(0, Long))
        Me.TxtDistPhone2.After_Days = -1
        Me.TxtDistPhone2.Allow_Minus = False
        Me.TxtDistPhone2.Allow_UpperCase = False
        Me.TxtDistPhone2.AllowDouble_Quote = False
        Me.TxtDistPhone2.AllowSingle_Quote = False
        Me.TxtDistPhone2.Before_Date = New Date(CType(0, Long))
        Me.TxtDistPhone2.Before_Days = -1
        Me.TxtDistPhone2.Date_Validation_Error_Msg = ""
        Me.TxtDistPhone2.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistPhone2.DecimalPlace = 0
        Me.TxtDistPhone2.DecimalRoundOff = 1
        Me.TxtDistPhone2.DownKey_Move_NextControl = True
        Me.TxtDistPhone2.EnterKey_Move_NextControl = True
        Me.TxtDistPhone2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistPhone2.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistPhone2.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer
        Me.TxtDistPhone2.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistPhone2.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistPhone2.Help_Message_Text = ""
        Me.TxtDistPhone2.Location = New System.Drawing.Point(309, 47)
        Me.TxtDistPhone2.MaimumValue = 0R
        Me.TxtDistPhone2.Name = "TxtDistPhone2"
        Me.TxtDistPhone2.Regional_Language = ""
        Me.TxtDistPhone2.Restrict_Background_Color = False
        Me.TxtDistPhone2.Size = New System.Drawing.Size(165, 21)
        Me.TxtDistPhone2.TabIndex = 16
        Me.TxtDistPhone2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDistPhone2.TextBackColor = System.Drawing.Color.White
        Me.TxtDistPhone2.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistPhone2.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistPhone2.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistPhone2, "Enter Distributor Alternate Phone Number.")
        Me.TxtDistPhone2.UpKey_Move_NextControl = True
        Me.TxtDistPhone2.WaterMark_Text = ""
        '
        'TxtDistPhone1
        '
        Me.TxtDistPhone1.After_Date = New Date(CType(0, Long))
        Me.TxtDistPhone1.After_Days = -1
        Me.TxtDistPhone1.Allow_Minus = False
        Me.TxtDistPhone1.Allow_UpperCase = False
        Me.TxtDistPhone1.AllowDouble_Quote = False
        Me.TxtDistPhone1.AllowSingle_Quote = False
        Me.TxtDistPhone1.Before_Date = New Date(CType(0, Long))
        Me.TxtDistPhone1.Before_Days = -1
        Me.TxtDistPhone1.Date_Validation_Error_Msg = ""
        Me.TxtDistPhone1.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistPhone1.DecimalPlace = 0
        Me.TxtDistPhone1.DecimalRoundOff = 1
        Me.TxtDistPhone1.DownKey_Move_NextControl = True
        Me.TxtDistPhone1.EnterKey_Move_NextControl = True
        Me.TxtDistPhone1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistPhone1.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistPhone1.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer
        Me.TxtDistPhone1.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistPhone1.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistPhone1.Help_Message_Text = ""
        Me.TxtDistPhone1.Location = New System.Drawing.Point(114, 47)
        Me.TxtDistPhone1.MaimumValue = 0R
        Me.TxtDistPhone1.Name = "TxtDistPhone1"
        Me.TxtDistPhone1.Regional_Language = ""
        Me.TxtDistPhone1.Restrict_Background_Color = False
        Me.TxtDistPhone1.Size = New System.Drawing.Size(189, 21)
        Me.TxtDistPhone1.TabIndex = 15
        Me.TxtDistPhone1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDistPhone1.TextBackColor = System.Drawing.Color.White
        Me.TxtDistPhone1.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistPhone1.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistPhone1.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistPhone1, "Enter Distributor Phone Number. Empty cannot be entered.")
        Me.TxtDistPhone1.UpKey_Move_NextControl = True
        Me.TxtDistPhone1.WaterMark_Text = ""
        '
        'TxtDistContName
        '
        Me.TxtDistContName.After_Date = New Date(CType(0, Long))
        Me.TxtDistContName.After_Days = -1
        Me.TxtDistContName.Allow_Minus = False
        Me.TxtDistContName.Allow_UpperCase = True
        Me.TxtDistContName.AllowDouble_Quote = False
        Me.TxtDistContName.AllowSingle_Quote = False
        Me.TxtDistContName.Before_Date = New Date(CType(0, Long))
        Me.TxtDistContName.Before_Days = -1
        Me.TxtDistContName.Date_Validation_Error_Msg = ""
        Me.TxtDistContName.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistContName.DecimalPlace = 0
        Me.TxtDistContName.DecimalRoundOff = 1
        Me.TxtDistContName.DownKey_Move_NextControl = True
        Me.TxtDistContName.EnterKey_Move_NextControl = True
        Me.TxtDistContName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistContName.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistContName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistContName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistContName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistContName.Help_Message_Text = ""
        Me.TxtDistContName.Location = New System.Drawing.Point(114, 21)
        Me.TxtDistContName.MaimumValue = 0R
        Me.TxtDistContName.Name = "TxtDistContName"
        Me.TxtDistContName.Regional_Language = ""
        Me.TxtDistContName.Restrict_Background_Color = False
        Me.TxtDistContName.Size = New System.Drawing.Size(360, 21)
        Me.TxtDistContName.TabIndex = 14
        Me.TxtDistContName.TextBackColor = System.Drawing.Color.White
        Me.TxtDistContName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistContName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistContName.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistContName, "Enter Distributor Contact Person Name. Empty cannot be entered.")
        Me.TxtDistContName.UpKey_Move_NextControl = True
        Me.TxtDistContName.WaterMark_Text = ""
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(5, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(103, 21)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Email"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(5, 73)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(103, 21)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "Mobile 1"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(5, 47)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(103, 21)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "* Phone 1"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(5, 21)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(103, 21)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "* Contact Name"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_Address
        '
        Me.Panel_Address.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Address.Controls.Add(Me.CmbState)
        Me.Panel_Address.Controls.Add(Me.LblState)
        Me.Panel_Address.Controls.Add(Me.TxtDistPin)
        Me.Panel_Address.Controls.Add(Me.TxtDistCity)
        Me.Panel_Address.Controls.Add(Me.TxtDistPlace)
        Me.Panel_Address.Controls.Add(Me.TxtDistAddr3)
        Me.Panel_Address.Controls.Add(Me.TxtDistAddr2)
        Me.Panel_Address.Controls.Add(Me.TxtDistAddr1)
        Me.Panel_Address.Controls.Add(Me.Label9)
        Me.Panel_Address.Controls.Add(Me.Label10)
        Me.Panel_Address.Controls.Add(Me.Label11)
        Me.Panel_Address.Controls.Add(Me.Label12)
        Me.Panel_Address.Controls.Add(Me.Label13)
        Me.Panel_Address.Controls.Add(Me.Label14)
        Me.Panel_Address.Location = New System.Drawing.Point(5, 293)
        Me.Panel_Address.Name = "Panel_Address"
        Me.Panel_Address.Size = New System.Drawing.Size(490, 236)
        Me.Panel_Address.TabIndex = 41
        '
        'CmbState
        '
        Me.CmbState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbState.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbState.FormattingEnabled = True
        Me.CmbState.Location = New System.Drawing.Point(113, 154)
        Me.CmbState.Name = "CmbState"
        Me.CmbState.Size = New System.Drawing.Size(189, 21)
        Me.CmbState.TabIndex = 15
        Me.MastToolTip.SetToolTip(Me.CmbState, "Select Distributor Purchase Type.")
        '
        'LblState
        '
        Me.LblState.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblState.Location = New System.Drawing.Point(5, 153)
        Me.LblState.Name = "LblState"
        Me.LblState.Size = New System.Drawing.Size(103, 21)
        Me.LblState.TabIndex = 14
        Me.LblState.Text = "State"
        Me.LblState.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDistPin
        '
        Me.TxtDistPin.After_Date = New Date(CType(0, Long))
        Me.TxtDistPin.After_Days = -1
        Me.TxtDistPin.Allow_Minus = False
        Me.TxtDistPin.Allow_UpperCase = False
        Me.TxtDistPin.AllowDouble_Quote = False
        Me.TxtDistPin.AllowSingle_Quote = False
        Me.TxtDistPin.Before_Date = New Date(CType(0, Long))
        Me.TxtDistPin.Before_Days = -1
        Me.TxtDistPin.Date_Validation_Error_Msg = ""
        Me.TxtDistPin.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistPin.DecimalPlace = 0
        Me.TxtDistPin.DecimalRoundOff = 1
        Me.TxtDistPin.DownKey_Move_NextControl = True
        Me.TxtDistPin.EnterKey_Move_NextControl = True
        Me.TxtDistPin.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistPin.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistPin.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer
        Me.TxtDistPin.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistPin.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistPin.Help_Message_Text = ""
        Me.TxtDistPin.Location = New System.Drawing.Point(114, 181)
        Me.TxtDistPin.MaimumValue = 999999.0R
        Me.TxtDistPin.MaxLength = 6
        Me.TxtDistPin.Name = "TxtDistPin"
        Me.TxtDistPin.Regional_Language = ""
        Me.TxtDistPin.Restrict_Background_Color = False
        Me.TxtDistPin.Size = New System.Drawing.Size(189, 21)
        Me.TxtDistPin.TabIndex = 13
        Me.TxtDistPin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDistPin.TextBackColor = System.Drawing.Color.White
        Me.TxtDistPin.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistPin.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistPin.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistPin, "Enter Distributor Pincode.")
        Me.TxtDistPin.UpKey_Move_NextControl = True
        Me.TxtDistPin.WaterMark_Text = ""
        '
        'TxtDistCity
        '
        Me.TxtDistCity.After_Date = New Date(CType(0, Long))
        Me.TxtDistCity.After_Days = -1
        Me.TxtDistCity.Allow_Minus = False
        Me.TxtDistCity.Allow_UpperCase = False
        Me.TxtDistCity.AllowDouble_Quote = False
        Me.TxtDistCity.AllowSingle_Quote = False
        Me.TxtDistCity.Before_Date = New Date(CType(0, Long))
        Me.TxtDistCity.Before_Days = -1
        Me.TxtDistCity.Date_Validation_Error_Msg = ""
        Me.TxtDistCity.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistCity.DecimalPlace = 0
        Me.TxtDistCity.DecimalRoundOff = 1
        Me.TxtDistCity.DownKey_Move_NextControl = True
        Me.TxtDistCity.EnterKey_Move_NextControl = True
        Me.TxtDistCity.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistCity.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistCity.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistCity.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistCity.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistCity.Help_Message_Text = ""
        Me.TxtDistCity.Location = New System.Drawing.Point(114, 127)
        Me.TxtDistCity.MaimumValue = 0R
        Me.TxtDistCity.MaxLength = 20
        Me.TxtDistCity.Name = "TxtDistCity"
        Me.TxtDistCity.Regional_Language = ""
        Me.TxtDistCity.Restrict_Background_Color = False
        Me.TxtDistCity.Size = New System.Drawing.Size(189, 21)
        Me.TxtDistCity.TabIndex = 12
        Me.TxtDistCity.TextBackColor = System.Drawing.Color.White
        Me.TxtDistCity.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistCity.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistCity.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistCity, "Enter Distributor City.")
        Me.TxtDistCity.UpKey_Move_NextControl = True
        Me.TxtDistCity.WaterMark_Text = ""
        '
        'TxtDistPlace
        '
        Me.TxtDistPlace.After_Date = New Date(CType(0, Long))
        Me.TxtDistPlace.After_Days = -1
        Me.TxtDistPlace.Allow_Minus = False
        Me.TxtDistPlace.Allow_UpperCase = False
        Me.TxtDistPlace.AllowDouble_Quote = False
        Me.TxtDistPlace.AllowSingle_Quote = False
        Me.TxtDistPlace.Before_Date = New Date(CType(0, Long))
        Me.TxtDistPlace.Before_Days = -1
        Me.TxtDistPlace.Date_Validation_Error_Msg = ""
        Me.TxtDistPlace.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistPlace.DecimalPlace = 0
        Me.TxtDistPlace.DecimalRoundOff = 1
        Me.TxtDistPlace.DownKey_Move_NextControl = True
        Me.TxtDistPlace.EnterKey_Move_NextControl = True
        Me.TxtDistPlace.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistPlace.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistPlace.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistPlace.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistPlace.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistPlace.Help_Message_Text = ""
        Me.TxtDistPlace.Location = New System.Drawing.Point(114, 100)
        Me.TxtDistPlace.MaimumValue = 0R
        Me.TxtDistPlace.MaxLength = 20
        Me.TxtDistPlace.Name = "TxtDistPlace"
        Me.TxtDistPlace.Regional_Language = ""
        Me.TxtDistPlace.Restrict_Background_Color = False
        Me.TxtDistPlace.Size = New System.Drawing.Size(189, 21)
        Me.TxtDistPlace.TabIndex = 11
        Me.TxtDistPlace.TextBackColor = System.Drawing.Color.White
        Me.TxtDistPlace.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistPlace.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistPlace.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistPlace, "Enter Distributor Place.")
        Me.TxtDistPlace.UpKey_Move_NextControl = True
        Me.TxtDistPlace.WaterMark_Text = ""
        '
        'TxtDistAddr3
        '
        Me.TxtDistAddr3.After_Date = New Date(CType(0, Long))
        Me.TxtDistAddr3.After_Days = -1
        Me.TxtDistAddr3.Allow_Minus = False
        Me.TxtDistAddr3.Allow_UpperCase = False
        Me.TxtDistAddr3.AllowDouble_Quote = False
        Me.TxtDistAddr3.AllowSingle_Quote = False
        Me.TxtDistAddr3.Before_Date = New Date(CType(0, Long))
        Me.TxtDistAddr3.Before_Days = -1
        Me.TxtDistAddr3.Date_Validation_Error_Msg = ""
        Me.TxtDistAddr3.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistAddr3.DecimalPlace = 0
        Me.TxtDistAddr3.DecimalRoundOff = 1
        Me.TxtDistAddr3.DownKey_Move_NextControl = True
        Me.TxtDistAddr3.EnterKey_Move_NextControl = True
        Me.TxtDistAddr3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistAddr3.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistAddr3.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistAddr3.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistAddr3.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistAddr3.Help_Message_Text = ""
        Me.TxtDistAddr3.Location = New System.Drawing.Point(114, 73)
        Me.TxtDistAddr3.MaimumValue = 0R
        Me.TxtDistAddr3.MaxLength = 50
        Me.TxtDistAddr3.Name = "TxtDistAddr3"
        Me.TxtDistAddr3.Regional_Language = ""
        Me.TxtDistAddr3.Restrict_Background_Color = False
        Me.TxtDistAddr3.Size = New System.Drawing.Size(360, 21)
        Me.TxtDistAddr3.TabIndex = 10
        Me.TxtDistAddr3.TextBackColor = System.Drawing.Color.White
        Me.TxtDistAddr3.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistAddr3.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistAddr3.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistAddr3, "Enter Distributor Address.")
        Me.TxtDistAddr3.UpKey_Move_NextControl = True
        Me.TxtDistAddr3.WaterMark_Text = ""
        '
        'TxtDistAddr2
        '
        Me.TxtDistAddr2.After_Date = New Date(CType(0, Long))
        Me.TxtDistAddr2.After_Days = -1
        Me.TxtDistAddr2.Allow_Minus = False
        Me.TxtDistAddr2.Allow_UpperCase = False
        Me.TxtDistAddr2.AllowDouble_Quote = False
        Me.TxtDistAddr2.AllowSingle_Quote = False
        Me.TxtDistAddr2.Before_Date = New Date(CType(0, Long))
        Me.TxtDistAddr2.Before_Days = -1
        Me.TxtDistAddr2.Date_Validation_Error_Msg = ""
        Me.TxtDistAddr2.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistAddr2.DecimalPlace = 0
        Me.TxtDistAddr2.DecimalRoundOff = 1
        Me.TxtDistAddr2.DownKey_Move_NextControl = True
        Me.TxtDistAddr2.EnterKey_Move_NextControl = True
        Me.TxtDistAddr2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistAddr2.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistAddr2.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistAddr2.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistAddr2.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistAddr2.Help_Message_Text = ""
        Me.TxtDistAddr2.Location = New System.Drawing.Point(114, 47)
        Me.TxtDistAddr2.MaimumValue = 0R
        Me.TxtDistAddr2.MaxLength = 50
        Me.TxtDistAddr2.Name = "TxtDistAddr2"
        Me.TxtDistAddr2.Regional_Language = ""
        Me.TxtDistAddr2.Restrict_Background_Color = False
        Me.TxtDistAddr2.Size = New System.Drawing.Size(360, 21)
        Me.TxtDistAddr2.TabIndex = 9
        Me.TxtDistAddr2.TextBackColor = System.Drawing.Color.White
        Me.TxtDistAddr2.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistAddr2.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistAddr2.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistAddr2, "Enter Distributor Address.")
        Me.TxtDistAddr2.UpKey_Move_NextControl = True
        Me.TxtDistAddr2.WaterMark_Text = ""
        '
        'TxtDistAddr1
        '
        Me.TxtDistAddr1.After_Date = New Date(CType(0, Long))
        Me.TxtDistAddr1.After_Days = -1
        Me.TxtDistAddr1.Allow_Minus = False
        Me.TxtDistAddr1.Allow_UpperCase = False
        Me.TxtDistAddr1.AllowDouble_Quote = False
        Me.TxtDistAddr1.AllowSingle_Quote = False
        Me.TxtDistAddr1.Before_Date = New Date(CType(0, Long))
        Me.TxtDistAddr1.Before_Days = -1
        Me.TxtDistAddr1.Date_Validation_Error_Msg = ""
        Me.TxtDistAddr1.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistAddr1.DecimalPlace = 0
        Me.TxtDistAddr1.DecimalRoundOff = 1
        Me.TxtDistAddr1.DownKey_Move_NextControl = True
        Me.TxtDistAddr1.EnterKey_Move_NextControl = True
        Me.TxtDistAddr1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistAddr1.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistAddr1.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistAddr1.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistAddr1.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistAddr1.Help_Message_Text = ""
        Me.TxtDistAddr1.Location = New System.Drawing.Point(114, 21)
        Me.TxtDistAddr1.MaimumValue = 0R
        Me.TxtDistAddr1.MaxLength = 50
        Me.TxtDistAddr1.Name = "TxtDistAddr1"
        Me.TxtDistAddr1.Regional_Language = ""
        Me.TxtDistAddr1.Restrict_Background_Color = False
        Me.TxtDistAddr1.Size = New System.Drawing.Size(360, 21)
        Me.TxtDistAddr1.TabIndex = 8
        Me.TxtDistAddr1.TextBackColor = System.Drawing.Color.White
        Me.TxtDistAddr1.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistAddr1.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistAddr1.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistAddr1, "Enter Distributor Address.")
        Me.TxtDistAddr1.UpKey_Move_NextControl = True
        Me.TxtDistAddr1.WaterMark_Text = ""
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(7, 180)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 21)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "PinCode"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(5, 127)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 21)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "City"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(5, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(103, 21)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Place"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(5, 73)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(103, 21)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Address 3"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(5, 47)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(103, 21)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Address 2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(5, 21)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(103, 21)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Address 1"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_General
        '
        Me.Panel_General.BackColor = System.Drawing.Color.Transparent
        Me.Panel_General.Controls.Add(Me.Lbl_IsConsigne)
        Me.Panel_General.Controls.Add(Me.ChkIsConsigne)
        Me.Panel_General.Controls.Add(Me.TxtDistLeadDays)
        Me.Panel_General.Controls.Add(Me.Label15)
        Me.Panel_General.Controls.Add(Me.TxtDistFormula)
        Me.Panel_General.Controls.Add(Me.CmbDistArea)
        Me.Panel_General.Controls.Add(Me.Label22)
        Me.Panel_General.Controls.Add(Me.CmbDistType)
        Me.Panel_General.Controls.Add(Me.Label21)
        Me.Panel_General.Controls.Add(Me.TxtDistCreditDays)
        Me.Panel_General.Controls.Add(Me.Label20)
        Me.Panel_General.Controls.Add(Me.TxtDistPayName)
        Me.Panel_General.Controls.Add(Me.TxtDistName)
        Me.Panel_General.Controls.Add(Me.TxtDistId)
        Me.Panel_General.Controls.Add(Me.CmbPurcType)
        Me.Panel_General.Controls.Add(Me.CmbDistDefPayment)
        Me.Panel_General.Controls.Add(Me.ChkDistStatus)
        Me.Panel_General.Controls.Add(Me.Label7)
        Me.Panel_General.Controls.Add(Me.Label6)
        Me.Panel_General.Controls.Add(Me.Label5)
        Me.Panel_General.Controls.Add(Me.Label4)
        Me.Panel_General.Controls.Add(Me.TxtDistCode)
        Me.Panel_General.Controls.Add(Me.Label3)
        Me.Panel_General.Controls.Add(Me.Label2)
        Me.Panel_General.Controls.Add(Me.Label1)
        Me.Panel_General.Location = New System.Drawing.Point(5, 22)
        Me.Panel_General.Name = "Panel_General"
        Me.Panel_General.Size = New System.Drawing.Size(490, 221)
        Me.Panel_General.TabIndex = 39
        '
        'Lbl_IsConsigne
        '
        Me.Lbl_IsConsigne.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_IsConsigne.ForeColor = System.Drawing.Color.Red
        Me.Lbl_IsConsigne.Location = New System.Drawing.Point(281, 21)
        Me.Lbl_IsConsigne.Name = "Lbl_IsConsigne"
        Me.Lbl_IsConsigne.Size = New System.Drawing.Size(193, 21)
        Me.Lbl_IsConsigne.TabIndex = 32
        Me.Lbl_IsConsigne.Text = "Consignee payment"
        Me.Lbl_IsConsigne.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Lbl_IsConsigne.Visible = False
        '
        'ChkIsConsigne
        '
        Me.ChkIsConsigne.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkIsConsigne.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkIsConsigne.Location = New System.Drawing.Point(454, 180)
        Me.ChkIsConsigne.Name = "ChkIsConsigne"
        Me.ChkIsConsigne.Size = New System.Drawing.Size(20, 20)
        Me.ChkIsConsigne.TabIndex = 31
        Me.MastToolTip.SetToolTip(Me.ChkIsConsigne, "Select Distributor Status.")
        Me.ChkIsConsigne.UseVisualStyleBackColor = True
        Me.ChkIsConsigne.Visible = False
        '
        'TxtDistLeadDays
        '
        Me.TxtDistLeadDays.After_Date = New Date(CType(0, Long))
        Me.TxtDistLeadDays.After_Days = -1
        Me.TxtDistLeadDays.Allow_Minus = False
        Me.TxtDistLeadDays.Allow_UpperCase = False
        Me.TxtDistLeadDays.AllowDouble_Quote = False
        Me.TxtDistLeadDays.AllowSingle_Quote = False
        Me.TxtDistLeadDays.Before_Date = New Date(CType(0, Long))
        Me.TxtDistLeadDays.Before_Days = -1
        Me.TxtDistLeadDays.Date_Validation_Error_Msg = ""
        Me.TxtDistLeadDays.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistLeadDays.DecimalPlace = 0
        Me.TxtDistLeadDays.DecimalRoundOff = 1
        Me.TxtDistLeadDays.DownKey_Move_NextControl = True
        Me.TxtDistLeadDays.EnterKey_Move_NextControl = True
        Me.TxtDistLeadDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistLeadDays.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistLeadDays.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer
        Me.TxtDistLeadDays.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistLeadDays.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistLeadDays.Help_Message_Text = ""
        Me.TxtDistLeadDays.Location = New System.Drawing.Point(439, 100)
        Me.TxtDistLeadDays.MaimumValue = 365.0R
        Me.TxtDistLeadDays.Name = "TxtDistLeadDays"
        Me.TxtDistLeadDays.Regional_Language = ""
        Me.TxtDistLeadDays.Restrict_Background_Color = False
        Me.TxtDistLeadDays.Size = New System.Drawing.Size(34, 21)
        Me.TxtDistLeadDays.TabIndex = 5
        Me.TxtDistLeadDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDistLeadDays.TextBackColor = System.Drawing.Color.White
        Me.TxtDistLeadDays.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistLeadDays.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistLeadDays.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistLeadDays, "Enter Lead days to calculate purchase order expiry days")
        Me.TxtDistLeadDays.UpKey_Move_NextControl = True
        Me.TxtDistLeadDays.WaterMark_Text = ""
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(369, 100)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(67, 21)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Lead Days"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDistFormula
        '
        Me.TxtDistFormula.Location = New System.Drawing.Point(389, 180)
        Me.TxtDistFormula.Name = "TxtDistFormula"
        Me.TxtDistFormula.Size = New System.Drawing.Size(50, 20)
        Me.TxtDistFormula.TabIndex = 28
        Me.TxtDistFormula.Visible = False
        '
        'CmbDistArea
        '
        Me.CmbDistArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDistArea.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbDistArea.FormattingEnabled = True
        Me.CmbDistArea.Location = New System.Drawing.Point(348, 154)
        Me.CmbDistArea.Name = "CmbDistArea"
        Me.CmbDistArea.Size = New System.Drawing.Size(126, 21)
        Me.CmbDistArea.TabIndex = 8
        Me.MastToolTip.SetToolTip(Me.CmbDistArea, "Select Distributor Purchase Type.")
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(265, 154)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(77, 21)
        Me.Label22.TabIndex = 27
        Me.Label22.Text = "Area"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbDistType
        '
        Me.CmbDistType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDistType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbDistType.FormattingEnabled = True
        Me.CmbDistType.Location = New System.Drawing.Point(114, 154)
        Me.CmbDistType.Name = "CmbDistType"
        Me.CmbDistType.Size = New System.Drawing.Size(145, 21)
        Me.CmbDistType.TabIndex = 7
        Me.MastToolTip.SetToolTip(Me.CmbDistType, "Select Distributor Purchase Type.")
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(5, 154)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(103, 21)
        Me.Label21.TabIndex = 25
        Me.Label21.Text = "Distributor Type"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDistCreditDays
        '
        Me.TxtDistCreditDays.After_Date = New Date(CType(0, Long))
        Me.TxtDistCreditDays.After_Days = -1
        Me.TxtDistCreditDays.Allow_Minus = False
        Me.TxtDistCreditDays.Allow_UpperCase = False
        Me.TxtDistCreditDays.AllowDouble_Quote = False
        Me.TxtDistCreditDays.AllowSingle_Quote = False
        Me.TxtDistCreditDays.Before_Date = New Date(CType(0, Long))
        Me.TxtDistCreditDays.Before_Days = -1
        Me.TxtDistCreditDays.Date_Validation_Error_Msg = ""
        Me.TxtDistCreditDays.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistCreditDays.DecimalPlace = 0
        Me.TxtDistCreditDays.DecimalRoundOff = 1
        Me.TxtDistCreditDays.DownKey_Move_NextControl = True
        Me.TxtDistCreditDays.EnterKey_Move_NextControl = True
        Me.TxtDistCreditDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistCreditDays.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistCreditDays.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer
        Me.TxtDistCreditDays.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistCreditDays.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistCreditDays.Help_Message_Text = ""
        Me.TxtDistCreditDays.Location = New System.Drawing.Point(325, 100)
        Me.TxtDistCreditDays.MaimumValue = 365.0R
        Me.TxtDistCreditDays.Name = "TxtDistCreditDays"
        Me.TxtDistCreditDays.Regional_Language = ""
        Me.TxtDistCreditDays.Restrict_Background_Color = False
        Me.TxtDistCreditDays.Size = New System.Drawing.Size(34, 21)
        Me.TxtDistCreditDays.TabIndex = 4
        Me.TxtDistCreditDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDistCreditDays.TextBackColor = System.Drawing.Color.White
        Me.TxtDistCreditDays.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistCreditDays.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistCreditDays.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistCreditDays, "Enter Credit Days to calculate due date from date of purchase")
        Me.TxtDistCreditDays.UpKey_Move_NextControl = True
        Me.TxtDistCreditDays.WaterMark_Text = ""
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(265, 100)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(54, 21)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "Cr Days"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDistPayName
        '
        Me.TxtDistPayName.After_Date = New Date(CType(0, Long))
        Me.TxtDistPayName.After_Days = -1
        Me.TxtDistPayName.Allow_Minus = False
        Me.TxtDistPayName.Allow_UpperCase = True
        Me.TxtDistPayName.AllowDouble_Quote = False
        Me.TxtDistPayName.AllowSingle_Quote = False
        Me.TxtDistPayName.Before_Date = New Date(CType(0, Long))
        Me.TxtDistPayName.Before_Days = -1
        Me.TxtDistPayName.Date_Validation_Error_Msg = ""
        Me.TxtDistPayName.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistPayName.DecimalPlace = 0
        Me.TxtDistPayName.DecimalRoundOff = 1
        Me.TxtDistPayName.DownKey_Move_NextControl = True
        Me.TxtDistPayName.EnterKey_Move_NextControl = True
        Me.TxtDistPayName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistPayName.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistPayName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistPayName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistPayName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistPayName.Help_Message_Text = ""
        Me.TxtDistPayName.Location = New System.Drawing.Point(114, 73)
        Me.TxtDistPayName.MaimumValue = 0R
        Me.TxtDistPayName.Name = "TxtDistPayName"
        Me.TxtDistPayName.Regional_Language = ""
        Me.TxtDistPayName.Restrict_Background_Color = False
        Me.TxtDistPayName.Size = New System.Drawing.Size(360, 21)
        Me.TxtDistPayName.TabIndex = 2
        Me.TxtDistPayName.TextBackColor = System.Drawing.Color.White
        Me.TxtDistPayName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistPayName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistPayName.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistPayName, "Enter Distributor Payable Name, Empty cannot be entered.")
        Me.TxtDistPayName.UpKey_Move_NextControl = True
        Me.TxtDistPayName.WaterMark_Text = ""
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
        Me.TxtDistName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistName.Help_Message_Text = ""
        Me.TxtDistName.Location = New System.Drawing.Point(114, 47)
        Me.TxtDistName.MaimumValue = 0R
        Me.TxtDistName.Name = "TxtDistName"
        Me.TxtDistName.Regional_Language = ""
        Me.TxtDistName.Restrict_Background_Color = False
        Me.TxtDistName.Size = New System.Drawing.Size(360, 21)
        Me.TxtDistName.TabIndex = 1
        Me.TxtDistName.TextBackColor = System.Drawing.Color.White
        Me.TxtDistName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistName.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistName, "Enter Distributor Name, Empty cannot be entered.")
        Me.TxtDistName.UpKey_Move_NextControl = True
        Me.TxtDistName.WaterMark_Text = ""
        '
        'TxtDistId
        '
        Me.TxtDistId.After_Date = New Date(CType(0, Long))
        Me.TxtDistId.After_Days = -1
        Me.TxtDistId.Allow_Minus = False
        Me.TxtDistId.Allow_UpperCase = True
        Me.TxtDistId.AllowDouble_Quote = False
        Me.TxtDistId.AllowSingle_Quote = False
        Me.TxtDistId.Before_Date = New Date(CType(0, Long))
        Me.TxtDistId.Before_Days = -1
        Me.TxtDistId.Date_Validation_Error_Msg = ""
        Me.TxtDistId.Date_Validation_Error_Msg_Title = ""
        Me.TxtDistId.DecimalPlace = 0
        Me.TxtDistId.DecimalRoundOff = 1
        Me.TxtDistId.DownKey_Move_NextControl = True
        Me.TxtDistId.EnterKey_Move_NextControl = True
        Me.TxtDistId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDistId.ForeColor = System.Drawing.Color.Gray
        Me.TxtDistId.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Lettered_String
        Me.TxtDistId.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.TwentyFour
        Me.TxtDistId.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.TwoDigit
        Me.TxtDistId.Help_Message_Text = ""
        Me.TxtDistId.Location = New System.Drawing.Point(114, 21)
        Me.TxtDistId.MaimumValue = 0R
        Me.TxtDistId.Name = "TxtDistId"
        Me.TxtDistId.Regional_Language = ""
        Me.TxtDistId.Restrict_Background_Color = False
        Me.TxtDistId.Size = New System.Drawing.Size(146, 21)
        Me.TxtDistId.TabIndex = 0
        Me.TxtDistId.TextBackColor = System.Drawing.Color.White
        Me.TxtDistId.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtDistId.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtDistId.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtDistId, "Enter Distributor ID, Leave Empty to auto generate.")
        Me.TxtDistId.UpKey_Move_NextControl = True
        Me.TxtDistId.WaterMark_Text = ""
        '
        'CmbPurcType
        '
        Me.CmbPurcType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPurcType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbPurcType.FormattingEnabled = True
        Me.CmbPurcType.Location = New System.Drawing.Point(114, 127)
        Me.CmbPurcType.Name = "CmbPurcType"
        Me.CmbPurcType.Size = New System.Drawing.Size(360, 21)
        Me.CmbPurcType.TabIndex = 6
        Me.MastToolTip.SetToolTip(Me.CmbPurcType, "Select Distributor Purchase Type.")
        '
        'CmbDistDefPayment
        '
        Me.CmbDistDefPayment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDistDefPayment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbDistDefPayment.FormattingEnabled = True
        Me.CmbDistDefPayment.Location = New System.Drawing.Point(114, 100)
        Me.CmbDistDefPayment.Name = "CmbDistDefPayment"
        Me.CmbDistDefPayment.Size = New System.Drawing.Size(145, 21)
        Me.CmbDistDefPayment.TabIndex = 3
        Me.MastToolTip.SetToolTip(Me.CmbDistDefPayment, "Select Distributor Payment Type.")
        '
        'ChkDistStatus
        '
        Me.ChkDistStatus.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkDistStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkDistStatus.Location = New System.Drawing.Point(113, 181)
        Me.ChkDistStatus.Name = "ChkDistStatus"
        Me.ChkDistStatus.Size = New System.Drawing.Size(20, 20)
        Me.ChkDistStatus.TabIndex = 9
        Me.MastToolTip.SetToolTip(Me.ChkDistStatus, "Select Distributor Status.")
        Me.ChkDistStatus.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(7, 181)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 20)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Active"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(5, 127)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 21)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Purchase Type"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(5, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 21)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Def Payment"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(5, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 21)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "* Payable Name"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDistCode
        '
        Me.TxtDistCode.Location = New System.Drawing.Point(318, 180)
        Me.TxtDistCode.Name = "TxtDistCode"
        Me.TxtDistCode.Size = New System.Drawing.Size(50, 20)
        Me.TxtDistCode.TabIndex = 3
        Me.TxtDistCode.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 21)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "* Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 21)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "User Defined Id"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(265, 180)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Code"
        Me.Label1.Visible = False
        '
        'LblTitle_General
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_General.ColorFillBlend = cBlendItems1
        Me.LblTitle_General.Corners.All = CType(-1, Short)
        Me.LblTitle_General.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_General.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_General.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_General.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_General.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.FocusPtTracker = DesignerRectTracker2
        Me.LblTitle_General.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_General.ImageIndex = 0
        Me.LblTitle_General.LabelType = True
        Me.LblTitle_General.Location = New System.Drawing.Point(5, 3)
        Me.LblTitle_General.Name = "LblTitle_General"
        Me.LblTitle_General.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_General.TabIndex = 49
        Me.LblTitle_General.Text = ""
        '
        'LblTitle_Address
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Address.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems2.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Address.ColorFillBlend = cBlendItems2
        Me.LblTitle_Address.Corners.All = CType(-1, Short)
        Me.LblTitle_Address.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_Address.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_Address.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Address.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Address.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Address.FocusPtTracker = DesignerRectTracker4
        Me.LblTitle_Address.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_Address.ImageIndex = 0
        Me.LblTitle_Address.LabelType = True
        Me.LblTitle_Address.Location = New System.Drawing.Point(5, 267)
        Me.LblTitle_Address.Name = "LblTitle_Address"
        Me.LblTitle_Address.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_Address.TabIndex = 50
        Me.LblTitle_Address.Text = ""
        '
        'LblTitle_Contact
        '
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Contact.CenterPtTracker = DesignerRectTracker5
        cBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems3.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Contact.ColorFillBlend = cBlendItems3
        Me.LblTitle_Contact.Corners.All = CType(-1, Short)
        Me.LblTitle_Contact.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_Contact.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_Contact.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Contact.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Contact.Enabled = False
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Contact.FocusPtTracker = DesignerRectTracker6
        Me.LblTitle_Contact.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_Contact.ImageIndex = 0
        Me.LblTitle_Contact.LabelType = True
        Me.LblTitle_Contact.Location = New System.Drawing.Point(508, 281)
        Me.LblTitle_Contact.Name = "LblTitle_Contact"
        Me.LblTitle_Contact.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_Contact.TabIndex = 52
        Me.LblTitle_Contact.Text = ""
        '
        'LblTitle_Registration
        '
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Registration.CenterPtTracker = DesignerRectTracker7
        cBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems4.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Registration.ColorFillBlend = cBlendItems4
        Me.LblTitle_Registration.Corners.All = CType(-1, Short)
        Me.LblTitle_Registration.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_Registration.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_Registration.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Registration.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Registration.Enabled = False
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Registration.FocusPtTracker = DesignerRectTracker8
        Me.LblTitle_Registration.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_Registration.ImageIndex = 0
        Me.LblTitle_Registration.LabelType = True
        Me.LblTitle_Registration.Location = New System.Drawing.Point(511, 3)
        Me.LblTitle_Registration.Name = "LblTitle_Registration"
        Me.LblTitle_Registration.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_Registration.TabIndex = 51
        Me.LblTitle_Registration.Text = ""
        '
        'Ts
        '
        Me.Ts.AutoSize = False
        Me.Ts.BackColor = System.Drawing.Color.Transparent
        Me.Ts.Dock = System.Windows.Forms.DockStyle.None
        Me.Ts.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Ts.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Ts_Tab_Search, Me.ToolStripLabel1, Me.Ts_Tab_General})
        Me.Ts.Location = New System.Drawing.Point(0, 21)
        Me.Ts.Name = "Ts"
        Me.Ts.Size = New System.Drawing.Size(295, 25)
        Me.Ts.TabIndex = 47
        Me.Ts.Text = "ToolStrip1"
        '
        'Ts_Tab_Search
        '
        Me.Ts_Tab_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Ts_Tab_Search.Image = CType(resources.GetObject("Ts_Tab_Search.Image"), System.Drawing.Image)
        Me.Ts_Tab_Search.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Ts_Tab_Search.Name = "Ts_Tab_Search"
        Me.Ts_Tab_Search.Size = New System.Drawing.Size(61, 22)
        Me.Ts_Tab_Search.Text = " &1. Search"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(6, 25)
        '
        'Ts_Tab_General
        '
        Me.Ts_Tab_General.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Ts_Tab_General.Image = CType(resources.GetObject("Ts_Tab_General.Image"), System.Drawing.Image)
        Me.Ts_Tab_General.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Ts_Tab_General.Name = "Ts_Tab_General"
        Me.Ts_Tab_General.Size = New System.Drawing.Size(66, 22)
        Me.Ts_Tab_General.Text = " &2. General"
        '
        'Lblformhead
        '
        DesignerRectTracker9.IsActive = False
        DesignerRectTracker9.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker9.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker9
        cBlendItems5.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems5.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems5
        Me.Lblformhead.Enabled = False
        DesignerRectTracker10.IsActive = False
        DesignerRectTracker10.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker10.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker10
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(90, 20)
        Me.Lblformhead.TabIndex = 48
        Me.Lblformhead.Text = "CButton1"
        '
        'MastToolTip
        '
        Me.MastToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'Dgv_Contact
        '
        Me.Dgv_Contact.Allow_AlternateColour = False
        Me.Dgv_Contact.AllowUserToAddRows = False
        Me.Dgv_Contact.AllowUserToDeleteRows = False
        Me.Dgv_Contact.AllowUserToResizeRows = False
        Me.Dgv_Contact.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_Contact.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Contact.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn1})
        Me.Dgv_Contact.Enable_Cell_Formating = True
        Me.Dgv_Contact.EnableHeadersVisualStyles = False
        Me.Dgv_Contact.First_Column = ""
        Me.Dgv_Contact.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_Contact.Location = New System.Drawing.Point(17, 127)
        Me.Dgv_Contact.Name = "Dgv_Contact"
        Me.Dgv_Contact.Redraw = True
        Me.Dgv_Contact.Restrict_New_Rows = False
        Me.Dgv_Contact.RowHeadersVisible = False
        Me.Dgv_Contact.Size = New System.Drawing.Size(457, 127)
        Me.Dgv_Contact.Sno_Name = ""
        Me.Dgv_Contact.StandardTab = True
        Me.Dgv_Contact.TabIndex = 20
        Me.Dgv_Contact.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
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
        'FrmDistributor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 651)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Panel_Tab_Lov)
        Me.Controls.Add(Me.Ts)
        Me.Controls.Add(Me.Panel_Tab_General)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.KeyPreview = True
        Me.Name = "FrmDistributor"
        Me.Text = "FrmDistributor"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Panel_Tab_Lov.ResumeLayout(False)
        Me.Panel_Tab_General.ResumeLayout(False)
        Me.Panel_Register.ResumeLayout(False)
        Me.Panel_Register.PerformLayout()
        Me.Panel_Contact.ResumeLayout(False)
        Me.Panel_Contact.PerformLayout()
        Me.Panel_Address.ResumeLayout(False)
        Me.Panel_Address.PerformLayout()
        Me.Panel_General.ResumeLayout(False)
        Me.Panel_General.PerformLayout()
        Me.Ts.ResumeLayout(False)
        Me.Ts.PerformLayout()
        CType(Me.Dgv_Contact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
