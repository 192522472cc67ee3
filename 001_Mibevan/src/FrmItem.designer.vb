Imports CButtonLib
Imports ZendeNo
Partial Class FrmItem
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmItem))
        Dim DesignerRectTracker11 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker12 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker5 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker6 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DesignerRectTracker7 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim CBlendItems5 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker8 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Ts_Tab_General = New System.Windows.Forms.ToolStripButton()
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
        Me.Panel_Address = New System.Windows.Forms.Panel()
        Me.TxtHsnDesc = New ZendeNo.Bp_TextBox()
        Me.TxtItemCommodity = New ZendeNo.Bp_TextBox()
        Me.Lblitemcommodity = New System.Windows.Forms.Label()
        Me.TxtItemDecimal = New ZendeNo.Bp_TextBox()
        Me.LblItemDecimal = New System.Windows.Forms.Label()
        Me.TxtItemMaxStk = New ZendeNo.Bp_TextBox()
        Me.LblItemMaxStk = New System.Windows.Forms.Label()
        Me.TxtItemMinStk = New ZendeNo.Bp_TextBox()
        Me.LblItemMinStk = New System.Windows.Forms.Label()
        Me.TxtItemShelf = New ZendeNo.Bp_TextBox()
        Me.LblItemShelf = New System.Windows.Forms.Label()
        Me.TxtItemRack = New ZendeNo.Bp_TextBox()
        Me.LblItemRack = New System.Windows.Forms.Label()
        Me.TxtItemMinShelfLife = New ZendeNo.Bp_TextBox()
        Me.LblItemMinShelfLife = New System.Windows.Forms.Label()
        Me.TxtItemShelfLife = New ZendeNo.Bp_TextBox()
        Me.LblItemShelfLife = New System.Windows.Forms.Label()
        Me.CmbItemExpConf = New System.Windows.Forms.ComboBox()
        Me.LblItemExpConf = New System.Windows.Forms.Label()
        Me.CmbItemPkdConf = New System.Windows.Forms.ComboBox()
        Me.LblItemPkdConf = New System.Windows.Forms.Label()
        Me.ChkItemBatchConf = New System.Windows.Forms.CheckBox()
        Me.LblItemBatchConf = New System.Windows.Forms.Label()
        Me.CmbItemSalTax = New System.Windows.Forms.ComboBox()
        Me.LblItemSalTax = New System.Windows.Forms.Label()
        Me.CmbItemPurTax = New System.Windows.Forms.ComboBox()
        Me.LblItemPurTax = New System.Windows.Forms.Label()
        Me.ChkItemTaxInclusive = New System.Windows.Forms.CheckBox()
        Me.LblItemTaxInclusive = New System.Windows.Forms.Label()
        Me.ChkItemTaxable = New System.Windows.Forms.CheckBox()
        Me.LblItemTaxable = New System.Windows.Forms.Label()
        Me.LblitemWarrantymonths = New System.Windows.Forms.Label()
        Me.LblItemWarranty = New System.Windows.Forms.Label()
        Me.ChqItemWarranty = New System.Windows.Forms.CheckBox()
        Me.LblCustomerId = New System.Windows.Forms.Label()
        Me.ChqitemCustomerid = New System.Windows.Forms.CheckBox()
        Me.TxtItemWarranty = New ZendeNo.Bp_TextBox()
        Me.Panel_Personal = New System.Windows.Forms.Panel()
        Me.txt_Recycle = New ZendeNo.Bp_TextBox()
        Me.lblrecycle = New System.Windows.Forms.Label()
        Me.ChkSalesman = New System.Windows.Forms.CheckBox()
        Me.lbl_salesman = New System.Windows.Forms.Label()
        Me.TxtAddlCessamt = New ZendeNo.Bp_TextBox()
        Me.lbladdlcess = New System.Windows.Forms.Label()
        Me.ChkItemEcommerce = New System.Windows.Forms.CheckBox()
        Me.LblitemEcom = New System.Windows.Forms.Label()
        Me.TxtLevyAmt = New ZendeNo.Bp_TextBox()
        Me.LblLevy = New System.Windows.Forms.Label()
        Me.ChkItemDiscount = New System.Windows.Forms.CheckBox()
        Me.LblitemallowDiscount = New System.Windows.Forms.Label()
        Me.TxtItemReceipe = New ZendeNo.Bp_TextBox()
        Me.LblItemReceipes = New System.Windows.Forms.Label()
        Me.ChkItemKitchen = New System.Windows.Forms.CheckBox()
        Me.Lblkitchen = New System.Windows.Forms.Label()
        Me.ChkItemnonSales = New System.Windows.Forms.CheckBox()
        Me.LblItemnonSales = New System.Windows.Forms.Label()
        Me.ChkItemMeter = New System.Windows.Forms.CheckBox()
        Me.LblItemMeter = New System.Windows.Forms.Label()
        Me.ChkItemLoyalty = New System.Windows.Forms.CheckBox()
        Me.LblItemLoyalty = New System.Windows.Forms.Label()
        Me.ChkItemSingleSelling = New System.Windows.Forms.CheckBox()
        Me.LblItemSingleSelling = New System.Windows.Forms.Label()
        Me.ChkItemRemind = New System.Windows.Forms.CheckBox()
        Me.TxtItemRemindQty = New ZendeNo.Bp_TextBox()
        Me.LblItemRemindQty = New System.Windows.Forms.Label()
        Me.LblItemRemind = New System.Windows.Forms.Label()
        Me.ChkItemNegStock = New System.Windows.Forms.CheckBox()
        Me.LblItemNegStock = New System.Windows.Forms.Label()
        Me.ChkItemRateEdit = New System.Windows.Forms.CheckBox()
        Me.LblItemRateEdit = New System.Windows.Forms.Label()
        Me.ChkItemWeighable = New System.Windows.Forms.CheckBox()
        Me.LblItemWeighable = New System.Windows.Forms.Label()
        Me.ChkItemBarPrint = New System.Windows.Forms.CheckBox()
        Me.LblItemBarPrint = New System.Windows.Forms.Label()
        Me.CmbItemType = New System.Windows.Forms.ComboBox()
        Me.LblTitle_Personal = New CButtonLib.CButton()
        Me.Panel_General = New System.Windows.Forms.Panel()
        Me.CmbItemSerialType = New System.Windows.Forms.ComboBox()
        Me.LblItemSerialtype = New System.Windows.Forms.Label()
        Me.CmbItemCompany = New System.Windows.Forms.ComboBox()
        Me.LblCompany = New System.Windows.Forms.Label()
        Me.TxtItemLngPrintName = New ZendeNo.Bp_TextBox()
        Me.CmbItemBulk = New System.Windows.Forms.ComboBox()
        Me.TxtItemWeight = New ZendeNo.Bp_TextBox()
        Me.LblItemWeight = New System.Windows.Forms.Label()
        Me.LblBulkItem = New System.Windows.Forms.Label()
        Me.TxtItemName = New ZendeNo.Bp_TextBox()
        Me.LblName = New System.Windows.Forms.Label()
        Me.TxtItemAliasCode = New ZendeNo.Bp_TextBox()
        Me.LblAliasCode = New System.Windows.Forms.Label()
        Me.LblType = New System.Windows.Forms.Label()
        Me.TxtItemPrintName = New ZendeNo.Bp_TextBox()
        Me.TxtItemId = New ZendeNo.Bp_TextBox()
        Me.ChkItemStatus = New System.Windows.Forms.CheckBox()
        Me.LblActive = New System.Windows.Forms.Label()
        Me.LblPrintName = New System.Windows.Forms.Label()
        Me.TxtItemCode = New System.Windows.Forms.TextBox()
        Me.LblUdId = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LblTitle_Address = New CButtonLib.CButton()
        Me.MastToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmbItemMfr = New System.Windows.Forms.ComboBox()
        Me.CmbItemBrand = New System.Windows.Forms.ComboBox()
        Me.CmbItemMajor = New System.Windows.Forms.ComboBox()
        Me.CmbItemInter = New System.Windows.Forms.ComboBox()
        Me.CmbItemMinor = New System.Windows.Forms.ComboBox()
        Me.CmbItemDistributor = New System.Windows.Forms.ComboBox()
        Me.CmbItemUom = New System.Windows.Forms.ComboBox()
        Me.CmbItemFloor = New System.Windows.Forms.ComboBox()
        Me.CmbItemDiscType = New System.Windows.Forms.ComboBox()
        Me.TxtItemDiscPerc = New ZendeNo.Bp_TextBox()
        Me.TxtItemEancode = New ZendeNo.Bp_TextBox()
        Me.TxtItemMinROI = New ZendeNo.Bp_TextBox()
        Me.TxtItemMrp = New ZendeNo.Bp_TextBox()
        Me.TxtItemNetCost = New ZendeNo.Bp_TextBox()
        Me.TxtItemBasicCost = New ZendeNo.Bp_TextBox()
        Me.TxtItemSelling = New ZendeNo.Bp_TextBox()
        Me.CmbDistDept = New System.Windows.Forms.ComboBox()
        Me.CmbItemKitchen = New System.Windows.Forms.ComboBox()
        Me.TxtItemStock = New ZendeNo.Bp_TextBox()
        Me.TxtItemAcPrice = New ZendeNo.Bp_TextBox()
        Me.TxtItemDelivPrice = New ZendeNo.Bp_TextBox()
        Me.Ts_Tab_Search = New System.Windows.Forms.ToolStripButton()
        Me.Panel_Setting = New System.Windows.Forms.Panel()
        Me.LblitemDelivPrice = New System.Windows.Forms.Label()
        Me.LblItemAcPrice = New System.Windows.Forms.Label()
        Me.LblItemStock = New System.Windows.Forms.Label()
        Me.LblItemKitchen = New System.Windows.Forms.Label()
        Me.LblDistDept = New System.Windows.Forms.Label()
        Me.LblItemFloor = New System.Windows.Forms.Label()
        Me.LblItemDiscPerc = New System.Windows.Forms.Label()
        Me.LblItemUom = New System.Windows.Forms.Label()
        Me.LblItemEancode = New System.Windows.Forms.Label()
        Me.LblItemDistributor = New System.Windows.Forms.Label()
        Me.LblItemMinROI = New System.Windows.Forms.Label()
        Me.LblItemMrp = New System.Windows.Forms.Label()
        Me.LblItemNetCost = New System.Windows.Forms.Label()
        Me.LblItemBasicCost = New System.Windows.Forms.Label()
        Me.LblItemSelling = New System.Windows.Forms.Label()
        Me.LblItemInter = New System.Windows.Forms.Label()
        Me.LblItemMinor = New System.Windows.Forms.Label()
        Me.LblItemMajor = New System.Windows.Forms.Label()
        Me.LblItemBrand = New System.Windows.Forms.Label()
        Me.LblItemMfr = New System.Windows.Forms.Label()
        Me.LblTitle_General = New CButtonLib.CButton()
        Me.Ts = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ts_Tab_Eancode = New System.Windows.Forms.ToolStripButton()
        Me.Panel_Tab_General = New System.Windows.Forms.Panel()
        Me.LblTitle_Setting = New CButtonLib.CButton()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.Panel_Tab_Lov = New System.Windows.Forms.Panel()
        Me.Item_Lov = New ZendeNo.Bp_Lov()
        Me.Panel_Tab_Eancode = New System.Windows.Forms.Panel()
        Me.Eancode_Lov = New ZendeNo.Bp_Lov()
        Me.cmbinvflowtype = New System.Windows.Forms.ComboBox()
        Me.lblinvflowtype = New System.Windows.Forms.Label()
        Me.GrpFuncKey.SuspendLayout()
        Me.Panel_Address.SuspendLayout()
        Me.Panel_Personal.SuspendLayout()
        Me.Panel_General.SuspendLayout()
        Me.Panel_Setting.SuspendLayout()
        Me.Ts.SuspendLayout()
        Me.Panel_Tab_General.SuspendLayout()
        Me.Panel_Tab_Lov.SuspendLayout()
        Me.Panel_Tab_Eancode.SuspendLayout()
        Me.SuspendLayout()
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(0, 608)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 54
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
        Me.FuncKey_7.BackColor = System.Drawing.SystemColors.ButtonHighlight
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
        Me.FuncKey_8.BackColor = System.Drawing.SystemColors.ButtonHighlight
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
        Me.FuncKey_9.BackColor = System.Drawing.SystemColors.ButtonHighlight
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
        Me.FuncKey_10.BackColor = System.Drawing.SystemColors.ButtonHighlight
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
        'Panel_Address
        '
        Me.Panel_Address.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Address.Controls.Add(Me.TxtHsnDesc)
        Me.Panel_Address.Controls.Add(Me.TxtItemCommodity)
        Me.Panel_Address.Controls.Add(Me.Lblitemcommodity)
        Me.Panel_Address.Controls.Add(Me.TxtItemDecimal)
        Me.Panel_Address.Controls.Add(Me.LblItemDecimal)
        Me.Panel_Address.Controls.Add(Me.TxtItemMaxStk)
        Me.Panel_Address.Controls.Add(Me.LblItemMaxStk)
        Me.Panel_Address.Controls.Add(Me.TxtItemMinStk)
        Me.Panel_Address.Controls.Add(Me.LblItemMinStk)
        Me.Panel_Address.Controls.Add(Me.TxtItemShelf)
        Me.Panel_Address.Controls.Add(Me.LblItemShelf)
        Me.Panel_Address.Controls.Add(Me.TxtItemRack)
        Me.Panel_Address.Controls.Add(Me.LblItemRack)
        Me.Panel_Address.Controls.Add(Me.TxtItemMinShelfLife)
        Me.Panel_Address.Controls.Add(Me.LblItemMinShelfLife)
        Me.Panel_Address.Controls.Add(Me.TxtItemShelfLife)
        Me.Panel_Address.Controls.Add(Me.LblItemShelfLife)
        Me.Panel_Address.Controls.Add(Me.CmbItemExpConf)
        Me.Panel_Address.Controls.Add(Me.LblItemExpConf)
        Me.Panel_Address.Controls.Add(Me.CmbItemPkdConf)
        Me.Panel_Address.Controls.Add(Me.LblItemPkdConf)
        Me.Panel_Address.Controls.Add(Me.ChkItemBatchConf)
        Me.Panel_Address.Controls.Add(Me.LblItemBatchConf)
        Me.Panel_Address.Controls.Add(Me.CmbItemSalTax)
        Me.Panel_Address.Controls.Add(Me.LblItemSalTax)
        Me.Panel_Address.Controls.Add(Me.CmbItemPurTax)
        Me.Panel_Address.Controls.Add(Me.LblItemPurTax)
        Me.Panel_Address.Controls.Add(Me.ChkItemTaxInclusive)
        Me.Panel_Address.Controls.Add(Me.LblItemTaxInclusive)
        Me.Panel_Address.Controls.Add(Me.ChkItemTaxable)
        Me.Panel_Address.Controls.Add(Me.LblItemTaxable)
        Me.Panel_Address.Controls.Add(Me.LblitemWarrantymonths)
        Me.Panel_Address.Controls.Add(Me.LblItemWarranty)
        Me.Panel_Address.Controls.Add(Me.ChqItemWarranty)
        Me.Panel_Address.Controls.Add(Me.LblCustomerId)
        Me.Panel_Address.Controls.Add(Me.ChqitemCustomerid)
        Me.Panel_Address.Controls.Add(Me.TxtItemWarranty)
        Me.Panel_Address.Location = New System.Drawing.Point(511, 22)
        Me.Panel_Address.Name = "Panel_Address"
        Me.Panel_Address.Size = New System.Drawing.Size(490, 238)
        Me.Panel_Address.TabIndex = 43
        '
        'TxtHsnDesc
        '
        Me.TxtHsnDesc.After_Date = New Date(CType(0, Long))
        Me.TxtHsnDesc.After_Days = -1
        Me.TxtHsnDesc.Allow_Minus = False
        Me.TxtHsnDesc.Allow_UpperCase = False
        Me.TxtHsnDesc.AllowDouble_Quote = False
        Me.TxtHsnDesc.AllowSingle_Quote = False
        Me.TxtHsnDesc.Before_Date = New Date(CType(0, Long))
        Me.TxtHsnDesc.Before_Days = -1
        Me.TxtHsnDesc.Date_Validation_Error_Msg = ""
        Me.TxtHsnDesc.Date_Validation_Error_Msg_Title = ""
        Me.TxtHsnDesc.DecimalPlace = 0
        Me.TxtHsnDesc.DecimalRoundOff = CType(1, Short)
        Me.TxtHsnDesc.DownKey_Move_NextControl = True
        Me.TxtHsnDesc.EnterKey_Move_NextControl = True
        Me.TxtHsnDesc.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtHsnDesc.ForeColor = System.Drawing.Color.Gray
        Me.TxtHsnDesc.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtHsnDesc.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtHsnDesc.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtHsnDesc.Help_Message_Text = ""
        Me.TxtHsnDesc.Location = New System.Drawing.Point(224, 210)
        Me.TxtHsnDesc.MaimumValue = 0R
        Me.TxtHsnDesc.Name = "TxtHsnDesc"
        Me.TxtHsnDesc.Regional_Language = ""
        Me.TxtHsnDesc.Restrict_Background_Color = False
        Me.TxtHsnDesc.Size = New System.Drawing.Size(256, 21)
        Me.TxtHsnDesc.TabIndex = 120
        Me.TxtHsnDesc.TextBackColor = System.Drawing.Color.White
        Me.TxtHsnDesc.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtHsnDesc.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtHsnDesc.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtHsnDesc, "Enter Minimum Shelf Life of the Item. It will help to validate the shelf life whil" &
        "e doing purchase or in stock in transactions.")
        Me.TxtHsnDesc.UpKey_Move_NextControl = True
        Me.TxtHsnDesc.WaterMark_Text = ""
        '
        'TxtItemCommodity
        '
        Me.TxtItemCommodity.After_Date = New Date(CType(0, Long))
        Me.TxtItemCommodity.After_Days = -1
        Me.TxtItemCommodity.Allow_Minus = False
        Me.TxtItemCommodity.Allow_UpperCase = False
        Me.TxtItemCommodity.AllowDouble_Quote = False
        Me.TxtItemCommodity.AllowSingle_Quote = False
        Me.TxtItemCommodity.Before_Date = New Date(CType(0, Long))
        Me.TxtItemCommodity.Before_Days = -1
        Me.TxtItemCommodity.Date_Validation_Error_Msg = ""
        Me.TxtItemCommodity.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemCommodity.DecimalPlace = 0
        Me.TxtItemCommodity.DecimalRoundOff = CType(1, Short)
        Me.TxtItemCommodity.DownKey_Move_NextControl = True
        Me.TxtItemCommodity.EnterKey_Move_NextControl = True
        Me.TxtItemCommodity.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemCommodity.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemCommodity.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemCommodity.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemCommodity.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemCommodity.Help_Message_Text = ""
        Me.TxtItemCommodity.Location = New System.Drawing.Point(113, 210)
        Me.TxtItemCommodity.MaimumValue = 0R
        Me.TxtItemCommodity.Name = "TxtItemCommodity"
        Me.TxtItemCommodity.Regional_Language = ""
        Me.TxtItemCommodity.Restrict_Background_Color = False
        Me.TxtItemCommodity.Size = New System.Drawing.Size(102, 21)
        Me.TxtItemCommodity.TabIndex = 119
        Me.TxtItemCommodity.TextBackColor = System.Drawing.Color.White
        Me.TxtItemCommodity.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemCommodity.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemCommodity.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemCommodity, "Enter Minimum Shelf Life of the Item. It will help to validate the shelf life whil" &
        "e doing purchase or in stock in transactions.")
        Me.TxtItemCommodity.UpKey_Move_NextControl = True
        Me.TxtItemCommodity.WaterMark_Text = ""
        '
        'Lblitemcommodity
        '
        Me.Lblitemcommodity.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblitemcommodity.Location = New System.Drawing.Point(14, 210)
        Me.Lblitemcommodity.Name = "Lblitemcommodity"
        Me.Lblitemcommodity.Size = New System.Drawing.Size(95, 21)
        Me.Lblitemcommodity.TabIndex = 118
        Me.Lblitemcommodity.Text = "HSN Code"
        Me.Lblitemcommodity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemDecimal
        '
        Me.TxtItemDecimal.After_Date = New Date(CType(0, Long))
        Me.TxtItemDecimal.After_Days = -1
        Me.TxtItemDecimal.Allow_Minus = False
        Me.TxtItemDecimal.Allow_UpperCase = False
        Me.TxtItemDecimal.AllowDouble_Quote = False
        Me.TxtItemDecimal.AllowSingle_Quote = False
        Me.TxtItemDecimal.Before_Date = New Date(CType(0, Long))
        Me.TxtItemDecimal.Before_Days = -1
        Me.TxtItemDecimal.Date_Validation_Error_Msg = ""
        Me.TxtItemDecimal.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemDecimal.DecimalPlace = 0
        Me.TxtItemDecimal.DecimalRoundOff = CType(1, Short)
        Me.TxtItemDecimal.DownKey_Move_NextControl = True
        Me.TxtItemDecimal.EnterKey_Move_NextControl = True
        Me.TxtItemDecimal.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemDecimal.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemDecimal.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_Only
        Me.TxtItemDecimal.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemDecimal.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemDecimal.Help_Message_Text = ""
        Me.TxtItemDecimal.Location = New System.Drawing.Point(375, 73)
        Me.TxtItemDecimal.MaimumValue = 999999.0R
        Me.TxtItemDecimal.Name = "TxtItemDecimal"
        Me.TxtItemDecimal.Regional_Language = ""
        Me.TxtItemDecimal.Restrict_Background_Color = False
        Me.TxtItemDecimal.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemDecimal.TabIndex = 30
        Me.TxtItemDecimal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemDecimal.TextBackColor = System.Drawing.Color.White
        Me.TxtItemDecimal.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemDecimal.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemDecimal.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemDecimal, "Enter Decimal value of the item")
        Me.TxtItemDecimal.UpKey_Move_NextControl = True
        Me.TxtItemDecimal.WaterMark_Text = ""
        '
        'LblItemDecimal
        '
        Me.LblItemDecimal.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemDecimal.Location = New System.Drawing.Point(315, 73)
        Me.LblItemDecimal.Name = "LblItemDecimal"
        Me.LblItemDecimal.Size = New System.Drawing.Size(54, 21)
        Me.LblItemDecimal.TabIndex = 108
        Me.LblItemDecimal.Text = "Decimal"
        Me.LblItemDecimal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemMaxStk
        '
        Me.TxtItemMaxStk.After_Date = New Date(CType(0, Long))
        Me.TxtItemMaxStk.After_Days = -1
        Me.TxtItemMaxStk.Allow_Minus = False
        Me.TxtItemMaxStk.Allow_UpperCase = False
        Me.TxtItemMaxStk.AllowDouble_Quote = False
        Me.TxtItemMaxStk.AllowSingle_Quote = False
        Me.TxtItemMaxStk.Before_Date = New Date(CType(0, Long))
        Me.TxtItemMaxStk.Before_Days = -1
        Me.TxtItemMaxStk.Date_Validation_Error_Msg = ""
        Me.TxtItemMaxStk.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemMaxStk.DecimalPlace = 0
        Me.TxtItemMaxStk.DecimalRoundOff = CType(1, Short)
        Me.TxtItemMaxStk.DownKey_Move_NextControl = True
        Me.TxtItemMaxStk.EnterKey_Move_NextControl = True
        Me.TxtItemMaxStk.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemMaxStk.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemMaxStk.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_Only
        Me.TxtItemMaxStk.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemMaxStk.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemMaxStk.Help_Message_Text = ""
        Me.TxtItemMaxStk.Location = New System.Drawing.Point(375, 175)
        Me.TxtItemMaxStk.MaimumValue = 999999.0R
        Me.TxtItemMaxStk.Name = "TxtItemMaxStk"
        Me.TxtItemMaxStk.Regional_Language = ""
        Me.TxtItemMaxStk.Restrict_Background_Color = False
        Me.TxtItemMaxStk.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemMaxStk.TabIndex = 34
        Me.TxtItemMaxStk.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemMaxStk.TextBackColor = System.Drawing.Color.White
        Me.TxtItemMaxStk.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemMaxStk.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemMaxStk.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemMaxStk, "Enter Order Level to help place order in Re-Order screen.")
        Me.TxtItemMaxStk.UpKey_Move_NextControl = True
        Me.TxtItemMaxStk.WaterMark_Text = ""
        '
        'LblItemMaxStk
        '
        Me.LblItemMaxStk.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMaxStk.Location = New System.Drawing.Point(277, 175)
        Me.LblItemMaxStk.Name = "LblItemMaxStk"
        Me.LblItemMaxStk.Size = New System.Drawing.Size(91, 21)
        Me.LblItemMaxStk.TabIndex = 106
        Me.LblItemMaxStk.Text = "Order Level"
        Me.LblItemMaxStk.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemMinStk
        '
        Me.TxtItemMinStk.After_Date = New Date(CType(0, Long))
        Me.TxtItemMinStk.After_Days = -1
        Me.TxtItemMinStk.Allow_Minus = False
        Me.TxtItemMinStk.Allow_UpperCase = False
        Me.TxtItemMinStk.AllowDouble_Quote = False
        Me.TxtItemMinStk.AllowSingle_Quote = False
        Me.TxtItemMinStk.Before_Date = New Date(CType(0, Long))
        Me.TxtItemMinStk.Before_Days = -1
        Me.TxtItemMinStk.Date_Validation_Error_Msg = ""
        Me.TxtItemMinStk.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemMinStk.DecimalPlace = 0
        Me.TxtItemMinStk.DecimalRoundOff = CType(1, Short)
        Me.TxtItemMinStk.DownKey_Move_NextControl = True
        Me.TxtItemMinStk.EnterKey_Move_NextControl = True
        Me.TxtItemMinStk.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemMinStk.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemMinStk.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_Only
        Me.TxtItemMinStk.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemMinStk.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemMinStk.Help_Message_Text = ""
        Me.TxtItemMinStk.Location = New System.Drawing.Point(375, 148)
        Me.TxtItemMinStk.MaimumValue = 999999.0R
        Me.TxtItemMinStk.Name = "TxtItemMinStk"
        Me.TxtItemMinStk.Regional_Language = ""
        Me.TxtItemMinStk.Restrict_Background_Color = False
        Me.TxtItemMinStk.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemMinStk.TabIndex = 33
        Me.TxtItemMinStk.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemMinStk.TextBackColor = System.Drawing.Color.White
        Me.TxtItemMinStk.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemMinStk.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemMinStk.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemMinStk, "Enter Re-Order Level to help place order in Re-Order screen.")
        Me.TxtItemMinStk.UpKey_Move_NextControl = True
        Me.TxtItemMinStk.WaterMark_Text = ""
        '
        'LblItemMinStk
        '
        Me.LblItemMinStk.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMinStk.Location = New System.Drawing.Point(274, 148)
        Me.LblItemMinStk.Name = "LblItemMinStk"
        Me.LblItemMinStk.Size = New System.Drawing.Size(94, 21)
        Me.LblItemMinStk.TabIndex = 104
        Me.LblItemMinStk.Text = "ReOrder Level"
        Me.LblItemMinStk.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemShelf
        '
        Me.TxtItemShelf.After_Date = New Date(CType(0, Long))
        Me.TxtItemShelf.After_Days = -1
        Me.TxtItemShelf.Allow_Minus = False
        Me.TxtItemShelf.Allow_UpperCase = False
        Me.TxtItemShelf.AllowDouble_Quote = False
        Me.TxtItemShelf.AllowSingle_Quote = False
        Me.TxtItemShelf.Before_Date = New Date(CType(0, Long))
        Me.TxtItemShelf.Before_Days = -1
        Me.TxtItemShelf.Date_Validation_Error_Msg = ""
        Me.TxtItemShelf.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemShelf.DecimalPlace = 0
        Me.TxtItemShelf.DecimalRoundOff = CType(1, Short)
        Me.TxtItemShelf.DownKey_Move_NextControl = True
        Me.TxtItemShelf.EnterKey_Move_NextControl = True
        Me.TxtItemShelf.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemShelf.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemShelf.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemShelf.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemShelf.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemShelf.Help_Message_Text = ""
        Me.TxtItemShelf.Location = New System.Drawing.Point(373, 122)
        Me.TxtItemShelf.MaimumValue = 0R
        Me.TxtItemShelf.Name = "TxtItemShelf"
        Me.TxtItemShelf.Regional_Language = ""
        Me.TxtItemShelf.Restrict_Background_Color = False
        Me.TxtItemShelf.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemShelf.TabIndex = 32
        Me.TxtItemShelf.TextBackColor = System.Drawing.Color.White
        Me.TxtItemShelf.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemShelf.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemShelf.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemShelf, "Enter Shelf Number.")
        Me.TxtItemShelf.UpKey_Move_NextControl = True
        Me.TxtItemShelf.WaterMark_Text = ""
        '
        'LblItemShelf
        '
        Me.LblItemShelf.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemShelf.Location = New System.Drawing.Point(313, 122)
        Me.LblItemShelf.Name = "LblItemShelf"
        Me.LblItemShelf.Size = New System.Drawing.Size(54, 21)
        Me.LblItemShelf.TabIndex = 102
        Me.LblItemShelf.Text = "Shelf"
        Me.LblItemShelf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemRack
        '
        Me.TxtItemRack.After_Date = New Date(CType(0, Long))
        Me.TxtItemRack.After_Days = -1
        Me.TxtItemRack.Allow_Minus = False
        Me.TxtItemRack.Allow_UpperCase = False
        Me.TxtItemRack.AllowDouble_Quote = False
        Me.TxtItemRack.AllowSingle_Quote = False
        Me.TxtItemRack.Before_Date = New Date(CType(0, Long))
        Me.TxtItemRack.Before_Days = -1
        Me.TxtItemRack.Date_Validation_Error_Msg = ""
        Me.TxtItemRack.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemRack.DecimalPlace = 0
        Me.TxtItemRack.DecimalRoundOff = CType(1, Short)
        Me.TxtItemRack.DownKey_Move_NextControl = True
        Me.TxtItemRack.EnterKey_Move_NextControl = True
        Me.TxtItemRack.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemRack.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemRack.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemRack.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemRack.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemRack.Help_Message_Text = ""
        Me.TxtItemRack.Location = New System.Drawing.Point(374, 98)
        Me.TxtItemRack.MaimumValue = 0R
        Me.TxtItemRack.Name = "TxtItemRack"
        Me.TxtItemRack.Regional_Language = ""
        Me.TxtItemRack.Restrict_Background_Color = False
        Me.TxtItemRack.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemRack.TabIndex = 31
        Me.TxtItemRack.TextBackColor = System.Drawing.Color.White
        Me.TxtItemRack.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemRack.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemRack.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemRack, "Enter Rack Number.")
        Me.TxtItemRack.UpKey_Move_NextControl = True
        Me.TxtItemRack.WaterMark_Text = ""
        '
        'LblItemRack
        '
        Me.LblItemRack.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemRack.Location = New System.Drawing.Point(314, 98)
        Me.LblItemRack.Name = "LblItemRack"
        Me.LblItemRack.Size = New System.Drawing.Size(54, 21)
        Me.LblItemRack.TabIndex = 100
        Me.LblItemRack.Text = "Rack"
        Me.LblItemRack.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemMinShelfLife
        '
        Me.TxtItemMinShelfLife.After_Date = New Date(CType(0, Long))
        Me.TxtItemMinShelfLife.After_Days = -1
        Me.TxtItemMinShelfLife.Allow_Minus = False
        Me.TxtItemMinShelfLife.Allow_UpperCase = False
        Me.TxtItemMinShelfLife.AllowDouble_Quote = False
        Me.TxtItemMinShelfLife.AllowSingle_Quote = False
        Me.TxtItemMinShelfLife.Before_Date = New Date(CType(0, Long))
        Me.TxtItemMinShelfLife.Before_Days = -1
        Me.TxtItemMinShelfLife.Date_Validation_Error_Msg = ""
        Me.TxtItemMinShelfLife.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemMinShelfLife.DecimalPlace = 0
        Me.TxtItemMinShelfLife.DecimalRoundOff = CType(1, Short)
        Me.TxtItemMinShelfLife.DownKey_Move_NextControl = True
        Me.TxtItemMinShelfLife.Enabled = False
        Me.TxtItemMinShelfLife.EnterKey_Move_NextControl = True
        Me.TxtItemMinShelfLife.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemMinShelfLife.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemMinShelfLife.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_Only
        Me.TxtItemMinShelfLife.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemMinShelfLife.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemMinShelfLife.Help_Message_Text = ""
        Me.TxtItemMinShelfLife.Location = New System.Drawing.Point(115, 175)
        Me.TxtItemMinShelfLife.MaimumValue = 999999.0R
        Me.TxtItemMinShelfLife.Name = "TxtItemMinShelfLife"
        Me.TxtItemMinShelfLife.Regional_Language = ""
        Me.TxtItemMinShelfLife.Restrict_Background_Color = False
        Me.TxtItemMinShelfLife.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemMinShelfLife.TabIndex = 29
        Me.TxtItemMinShelfLife.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemMinShelfLife.TextBackColor = System.Drawing.Color.White
        Me.TxtItemMinShelfLife.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemMinShelfLife.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemMinShelfLife.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemMinShelfLife, "Enter Minimum Shelf Life of the Item. It will help to validate the shelf life whil" &
        "e doing purchase or in stock in transactions.")
        Me.TxtItemMinShelfLife.UpKey_Move_NextControl = True
        Me.TxtItemMinShelfLife.WaterMark_Text = ""
        '
        'LblItemMinShelfLife
        '
        Me.LblItemMinShelfLife.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMinShelfLife.Location = New System.Drawing.Point(13, 175)
        Me.LblItemMinShelfLife.Name = "LblItemMinShelfLife"
        Me.LblItemMinShelfLife.Size = New System.Drawing.Size(95, 21)
        Me.LblItemMinShelfLife.TabIndex = 80
        Me.LblItemMinShelfLife.Text = "Min Shelf Life"
        Me.LblItemMinShelfLife.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemShelfLife
        '
        Me.TxtItemShelfLife.After_Date = New Date(CType(0, Long))
        Me.TxtItemShelfLife.After_Days = -1
        Me.TxtItemShelfLife.Allow_Minus = False
        Me.TxtItemShelfLife.Allow_UpperCase = False
        Me.TxtItemShelfLife.AllowDouble_Quote = False
        Me.TxtItemShelfLife.AllowSingle_Quote = False
        Me.TxtItemShelfLife.Before_Date = New Date(CType(0, Long))
        Me.TxtItemShelfLife.Before_Days = -1
        Me.TxtItemShelfLife.Date_Validation_Error_Msg = ""
        Me.TxtItemShelfLife.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemShelfLife.DecimalPlace = 0
        Me.TxtItemShelfLife.DecimalRoundOff = CType(1, Short)
        Me.TxtItemShelfLife.DownKey_Move_NextControl = True
        Me.TxtItemShelfLife.Enabled = False
        Me.TxtItemShelfLife.EnterKey_Move_NextControl = True
        Me.TxtItemShelfLife.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemShelfLife.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemShelfLife.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_Only
        Me.TxtItemShelfLife.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemShelfLife.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemShelfLife.Help_Message_Text = ""
        Me.TxtItemShelfLife.Location = New System.Drawing.Point(115, 148)
        Me.TxtItemShelfLife.MaimumValue = 999999.0R
        Me.TxtItemShelfLife.Name = "TxtItemShelfLife"
        Me.TxtItemShelfLife.Regional_Language = ""
        Me.TxtItemShelfLife.Restrict_Background_Color = False
        Me.TxtItemShelfLife.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemShelfLife.TabIndex = 28
        Me.TxtItemShelfLife.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemShelfLife.TextBackColor = System.Drawing.Color.White
        Me.TxtItemShelfLife.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemShelfLife.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemShelfLife.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemShelfLife, "Enter Shelf Life of the Item.")
        Me.TxtItemShelfLife.UpKey_Move_NextControl = True
        Me.TxtItemShelfLife.WaterMark_Text = ""
        '
        'LblItemShelfLife
        '
        Me.LblItemShelfLife.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemShelfLife.Location = New System.Drawing.Point(13, 148)
        Me.LblItemShelfLife.Name = "LblItemShelfLife"
        Me.LblItemShelfLife.Size = New System.Drawing.Size(95, 21)
        Me.LblItemShelfLife.TabIndex = 78
        Me.LblItemShelfLife.Text = "Shelf Life"
        Me.LblItemShelfLife.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbItemExpConf
        '
        Me.CmbItemExpConf.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemExpConf.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemExpConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemExpConf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemExpConf.FormattingEnabled = True
        Me.CmbItemExpConf.Location = New System.Drawing.Point(117, 125)
        Me.CmbItemExpConf.Name = "CmbItemExpConf"
        Me.CmbItemExpConf.Size = New System.Drawing.Size(101, 21)
        Me.CmbItemExpConf.TabIndex = 27
        Me.MastToolTip.SetToolTip(Me.CmbItemExpConf, "Select Expired Date by Moth wise, Date wise or Not required.")
        '
        'LblItemExpConf
        '
        Me.LblItemExpConf.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemExpConf.Location = New System.Drawing.Point(57, 125)
        Me.LblItemExpConf.Name = "LblItemExpConf"
        Me.LblItemExpConf.Size = New System.Drawing.Size(54, 21)
        Me.LblItemExpConf.TabIndex = 77
        Me.LblItemExpConf.Text = "Exp Req"
        Me.LblItemExpConf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbItemPkdConf
        '
        Me.CmbItemPkdConf.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemPkdConf.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemPkdConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemPkdConf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemPkdConf.FormattingEnabled = True
        Me.CmbItemPkdConf.Location = New System.Drawing.Point(118, 98)
        Me.CmbItemPkdConf.Name = "CmbItemPkdConf"
        Me.CmbItemPkdConf.Size = New System.Drawing.Size(101, 21)
        Me.CmbItemPkdConf.TabIndex = 26
        Me.MastToolTip.SetToolTip(Me.CmbItemPkdConf, "Select Packed Date by Moth wise, Date wise or Not required.")
        '
        'LblItemPkdConf
        '
        Me.LblItemPkdConf.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemPkdConf.Location = New System.Drawing.Point(58, 98)
        Me.LblItemPkdConf.Name = "LblItemPkdConf"
        Me.LblItemPkdConf.Size = New System.Drawing.Size(54, 21)
        Me.LblItemPkdConf.TabIndex = 75
        Me.LblItemPkdConf.Text = "Pkd Req"
        Me.LblItemPkdConf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemBatchConf
        '
        Me.ChkItemBatchConf.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemBatchConf.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemBatchConf.Location = New System.Drawing.Point(119, 72)
        Me.ChkItemBatchConf.Name = "ChkItemBatchConf"
        Me.ChkItemBatchConf.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemBatchConf.TabIndex = 25
        Me.MastToolTip.SetToolTip(Me.ChkItemBatchConf, "Option to Enable/Disable Batch number required.")
        Me.ChkItemBatchConf.UseVisualStyleBackColor = True
        '
        'LblItemBatchConf
        '
        Me.LblItemBatchConf.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemBatchConf.Location = New System.Drawing.Point(11, 72)
        Me.LblItemBatchConf.Name = "LblItemBatchConf"
        Me.LblItemBatchConf.Size = New System.Drawing.Size(103, 21)
        Me.LblItemBatchConf.TabIndex = 73
        Me.LblItemBatchConf.Text = "Batch Required"
        Me.LblItemBatchConf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbItemSalTax
        '
        Me.CmbItemSalTax.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemSalTax.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemSalTax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemSalTax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemSalTax.FormattingEnabled = True
        Me.CmbItemSalTax.Location = New System.Drawing.Point(253, 47)
        Me.CmbItemSalTax.Name = "CmbItemSalTax"
        Me.CmbItemSalTax.Size = New System.Drawing.Size(221, 21)
        Me.CmbItemSalTax.TabIndex = 24
        Me.MastToolTip.SetToolTip(Me.CmbItemSalTax, "Select Sales Tax Perc")
        '
        'LblItemSalTax
        '
        Me.LblItemSalTax.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemSalTax.Location = New System.Drawing.Point(144, 47)
        Me.LblItemSalTax.Name = "LblItemSalTax"
        Me.LblItemSalTax.Size = New System.Drawing.Size(103, 21)
        Me.LblItemSalTax.TabIndex = 48
        Me.LblItemSalTax.Text = "Sales Tax"
        Me.LblItemSalTax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbItemPurTax
        '
        Me.CmbItemPurTax.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemPurTax.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemPurTax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemPurTax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemPurTax.FormattingEnabled = True
        Me.CmbItemPurTax.Location = New System.Drawing.Point(252, 20)
        Me.CmbItemPurTax.Name = "CmbItemPurTax"
        Me.CmbItemPurTax.Size = New System.Drawing.Size(222, 21)
        Me.CmbItemPurTax.TabIndex = 23
        Me.MastToolTip.SetToolTip(Me.CmbItemPurTax, "Select Purchase Tax Perc")
        '
        'LblItemPurTax
        '
        Me.LblItemPurTax.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemPurTax.Location = New System.Drawing.Point(143, 20)
        Me.LblItemPurTax.Name = "LblItemPurTax"
        Me.LblItemPurTax.Size = New System.Drawing.Size(103, 21)
        Me.LblItemPurTax.TabIndex = 46
        Me.LblItemPurTax.Text = "Purchase Tax"
        Me.LblItemPurTax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemTaxInclusive
        '
        Me.ChkItemTaxInclusive.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemTaxInclusive.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemTaxInclusive.Location = New System.Drawing.Point(114, 47)
        Me.ChkItemTaxInclusive.Name = "ChkItemTaxInclusive"
        Me.ChkItemTaxInclusive.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemTaxInclusive.TabIndex = 22
        Me.ChkItemTaxInclusive.TabStop = False
        Me.MastToolTip.SetToolTip(Me.ChkItemTaxInclusive, "Option to Enable/Disable Tax Inclusive.")
        Me.ChkItemTaxInclusive.UseVisualStyleBackColor = True
        '
        'LblItemTaxInclusive
        '
        Me.LblItemTaxInclusive.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemTaxInclusive.Location = New System.Drawing.Point(6, 47)
        Me.LblItemTaxInclusive.Name = "LblItemTaxInclusive"
        Me.LblItemTaxInclusive.Size = New System.Drawing.Size(103, 21)
        Me.LblItemTaxInclusive.TabIndex = 34
        Me.LblItemTaxInclusive.Text = "Tax Inclusive"
        Me.LblItemTaxInclusive.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemTaxable
        '
        Me.ChkItemTaxable.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemTaxable.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemTaxable.Location = New System.Drawing.Point(113, 21)
        Me.ChkItemTaxable.Name = "ChkItemTaxable"
        Me.ChkItemTaxable.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemTaxable.TabIndex = 21
        Me.MastToolTip.SetToolTip(Me.ChkItemTaxable, "Option to select Taxable or Excempted Item.")
        Me.ChkItemTaxable.UseVisualStyleBackColor = True
        '
        'LblItemTaxable
        '
        Me.LblItemTaxable.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemTaxable.Location = New System.Drawing.Point(5, 21)
        Me.LblItemTaxable.Name = "LblItemTaxable"
        Me.LblItemTaxable.Size = New System.Drawing.Size(103, 21)
        Me.LblItemTaxable.TabIndex = 32
        Me.LblItemTaxable.Text = "Taxable"
        Me.LblItemTaxable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblitemWarrantymonths
        '
        Me.LblitemWarrantymonths.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LblitemWarrantymonths.Location = New System.Drawing.Point(215, 78)
        Me.LblitemWarrantymonths.Name = "LblitemWarrantymonths"
        Me.LblitemWarrantymonths.Size = New System.Drawing.Size(94, 21)
        Me.LblitemWarrantymonths.TabIndex = 114
        Me.LblitemWarrantymonths.Text = "( In Months )"
        Me.LblitemWarrantymonths.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblitemWarrantymonths.Visible = False
        '
        'LblItemWarranty
        '
        Me.LblItemWarranty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemWarranty.Location = New System.Drawing.Point(196, 189)
        Me.LblItemWarranty.Name = "LblItemWarranty"
        Me.LblItemWarranty.Size = New System.Drawing.Size(103, 21)
        Me.LblItemWarranty.TabIndex = 110
        Me.LblItemWarranty.Text = "Warranty"
        Me.LblItemWarranty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblItemWarranty.Visible = False
        '
        'ChqItemWarranty
        '
        Me.ChqItemWarranty.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChqItemWarranty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChqItemWarranty.Location = New System.Drawing.Point(319, 190)
        Me.ChqItemWarranty.Name = "ChqItemWarranty"
        Me.ChqItemWarranty.Size = New System.Drawing.Size(20, 20)
        Me.ChqItemWarranty.TabIndex = 115
        Me.MastToolTip.SetToolTip(Me.ChqItemWarranty, "Option to select Taxable or Excempted Item.")
        Me.ChqItemWarranty.UseVisualStyleBackColor = True
        Me.ChqItemWarranty.Visible = False
        '
        'LblCustomerId
        '
        Me.LblCustomerId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCustomerId.Location = New System.Drawing.Point(185, 169)
        Me.LblCustomerId.Name = "LblCustomerId"
        Me.LblCustomerId.Size = New System.Drawing.Size(103, 20)
        Me.LblCustomerId.TabIndex = 117
        Me.LblCustomerId.Text = "Id Proof Required"
        Me.LblCustomerId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblCustomerId.Visible = False
        '
        'ChqitemCustomerid
        '
        Me.ChqitemCustomerid.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChqitemCustomerid.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChqitemCustomerid.Location = New System.Drawing.Point(294, 102)
        Me.ChqitemCustomerid.Name = "ChqitemCustomerid"
        Me.ChqitemCustomerid.Size = New System.Drawing.Size(20, 20)
        Me.ChqitemCustomerid.TabIndex = 111
        Me.MastToolTip.SetToolTip(Me.ChqitemCustomerid, "Option to select Taxable or Excempted Item.")
        Me.ChqitemCustomerid.UseVisualStyleBackColor = True
        Me.ChqitemCustomerid.Visible = False
        '
        'TxtItemWarranty
        '
        Me.TxtItemWarranty.After_Date = New Date(CType(0, Long))
        Me.TxtItemWarranty.After_Days = -1
        Me.TxtItemWarranty.Allow_Minus = False
        Me.TxtItemWarranty.Allow_UpperCase = False
        Me.TxtItemWarranty.AllowDouble_Quote = False
        Me.TxtItemWarranty.AllowSingle_Quote = False
        Me.TxtItemWarranty.Before_Date = New Date(CType(0, Long))
        Me.TxtItemWarranty.Before_Days = -1
        Me.TxtItemWarranty.Date_Validation_Error_Msg = ""
        Me.TxtItemWarranty.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemWarranty.DecimalPlace = 0
        Me.TxtItemWarranty.DecimalRoundOff = CType(1, Short)
        Me.TxtItemWarranty.DownKey_Move_NextControl = True
        Me.TxtItemWarranty.Enabled = False
        Me.TxtItemWarranty.EnterKey_Move_NextControl = True
        Me.TxtItemWarranty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemWarranty.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemWarranty.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemWarranty.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemWarranty.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemWarranty.Help_Message_Text = ""
        Me.TxtItemWarranty.Location = New System.Drawing.Point(224, 122)
        Me.TxtItemWarranty.MaimumValue = 0R
        Me.TxtItemWarranty.Name = "TxtItemWarranty"
        Me.TxtItemWarranty.Regional_Language = ""
        Me.TxtItemWarranty.Restrict_Background_Color = False
        Me.TxtItemWarranty.Size = New System.Drawing.Size(64, 21)
        Me.TxtItemWarranty.TabIndex = 116
        Me.TxtItemWarranty.TextBackColor = System.Drawing.Color.White
        Me.TxtItemWarranty.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemWarranty.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemWarranty.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemWarranty, "Enter Shelf Number.")
        Me.TxtItemWarranty.UpKey_Move_NextControl = True
        Me.TxtItemWarranty.Visible = False
        Me.TxtItemWarranty.WaterMark_Text = ""
        '
        'Panel_Personal
        '
        Me.Panel_Personal.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Personal.Controls.Add(Me.cmbinvflowtype)
        Me.Panel_Personal.Controls.Add(Me.lblinvflowtype)
        Me.Panel_Personal.Controls.Add(Me.txt_Recycle)
        Me.Panel_Personal.Controls.Add(Me.lblrecycle)
        Me.Panel_Personal.Controls.Add(Me.ChkSalesman)
        Me.Panel_Personal.Controls.Add(Me.lbl_salesman)
        Me.Panel_Personal.Controls.Add(Me.TxtAddlCessamt)
        Me.Panel_Personal.Controls.Add(Me.lbladdlcess)
        Me.Panel_Personal.Controls.Add(Me.ChkItemEcommerce)
        Me.Panel_Personal.Controls.Add(Me.LblitemEcom)
        Me.Panel_Personal.Controls.Add(Me.TxtLevyAmt)
        Me.Panel_Personal.Controls.Add(Me.LblLevy)
        Me.Panel_Personal.Controls.Add(Me.ChkItemDiscount)
        Me.Panel_Personal.Controls.Add(Me.LblitemallowDiscount)
        Me.Panel_Personal.Controls.Add(Me.TxtItemReceipe)
        Me.Panel_Personal.Controls.Add(Me.LblItemReceipes)
        Me.Panel_Personal.Controls.Add(Me.ChkItemKitchen)
        Me.Panel_Personal.Controls.Add(Me.Lblkitchen)
        Me.Panel_Personal.Controls.Add(Me.ChkItemnonSales)
        Me.Panel_Personal.Controls.Add(Me.LblItemnonSales)
        Me.Panel_Personal.Controls.Add(Me.ChkItemMeter)
        Me.Panel_Personal.Controls.Add(Me.LblItemMeter)
        Me.Panel_Personal.Controls.Add(Me.ChkItemLoyalty)
        Me.Panel_Personal.Controls.Add(Me.LblItemLoyalty)
        Me.Panel_Personal.Controls.Add(Me.ChkItemSingleSelling)
        Me.Panel_Personal.Controls.Add(Me.LblItemSingleSelling)
        Me.Panel_Personal.Controls.Add(Me.ChkItemRemind)
        Me.Panel_Personal.Controls.Add(Me.TxtItemRemindQty)
        Me.Panel_Personal.Controls.Add(Me.LblItemRemindQty)
        Me.Panel_Personal.Controls.Add(Me.LblItemRemind)
        Me.Panel_Personal.Controls.Add(Me.ChkItemNegStock)
        Me.Panel_Personal.Controls.Add(Me.LblItemNegStock)
        Me.Panel_Personal.Controls.Add(Me.ChkItemRateEdit)
        Me.Panel_Personal.Controls.Add(Me.LblItemRateEdit)
        Me.Panel_Personal.Controls.Add(Me.ChkItemWeighable)
        Me.Panel_Personal.Controls.Add(Me.LblItemWeighable)
        Me.Panel_Personal.Controls.Add(Me.ChkItemBarPrint)
        Me.Panel_Personal.Controls.Add(Me.LblItemBarPrint)
        Me.Panel_Personal.Location = New System.Drawing.Point(511, 281)
        Me.Panel_Personal.Name = "Panel_Personal"
        Me.Panel_Personal.Size = New System.Drawing.Size(490, 251)
        Me.Panel_Personal.TabIndex = 44
        '
        'txt_Recycle
        '
        Me.txt_Recycle.After_Date = New Date(CType(0, Long))
        Me.txt_Recycle.After_Days = -1
        Me.txt_Recycle.Allow_Minus = False
        Me.txt_Recycle.Allow_UpperCase = False
        Me.txt_Recycle.AllowDouble_Quote = False
        Me.txt_Recycle.AllowSingle_Quote = False
        Me.txt_Recycle.Before_Date = New Date(CType(0, Long))
        Me.txt_Recycle.Before_Days = -1
        Me.txt_Recycle.Date_Validation_Error_Msg = ""
        Me.txt_Recycle.Date_Validation_Error_Msg_Title = ""
        Me.txt_Recycle.DecimalPlace = 0
        Me.txt_Recycle.DecimalRoundOff = CType(1, Short)
        Me.txt_Recycle.DownKey_Move_NextControl = True
        Me.txt_Recycle.EnterKey_Move_NextControl = True
        Me.txt_Recycle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Recycle.ForeColor = System.Drawing.Color.Gray
        Me.txt_Recycle.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_Only
        Me.txt_Recycle.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.txt_Recycle.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.txt_Recycle.Help_Message_Text = ""
        Me.txt_Recycle.Location = New System.Drawing.Point(112, 133)
        Me.txt_Recycle.MaimumValue = 999999.0R
        Me.txt_Recycle.Name = "txt_Recycle"
        Me.txt_Recycle.Regional_Language = ""
        Me.txt_Recycle.Restrict_Background_Color = False
        Me.txt_Recycle.Size = New System.Drawing.Size(103, 21)
        Me.txt_Recycle.TabIndex = 108
        Me.txt_Recycle.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt_Recycle.TextBackColor = System.Drawing.Color.White
        Me.txt_Recycle.TextFocusbackColor = System.Drawing.Color.White
        Me.txt_Recycle.TextFocusForeColor = System.Drawing.Color.Black
        Me.txt_Recycle.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.txt_Recycle, "Enter Remind Qty in Bill Receipt Printing.")
        Me.txt_Recycle.UpKey_Move_NextControl = True
        Me.txt_Recycle.WaterMark_Text = ""
        '
        'lblrecycle
        '
        Me.lblrecycle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblrecycle.Location = New System.Drawing.Point(7, 133)
        Me.lblrecycle.Name = "lblrecycle"
        Me.lblrecycle.Size = New System.Drawing.Size(99, 21)
        Me.lblrecycle.TabIndex = 109
        Me.lblrecycle.Text = "Recycle Days"
        Me.lblrecycle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkSalesman
        '
        Me.ChkSalesman.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkSalesman.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSalesman.Location = New System.Drawing.Point(114, 205)
        Me.ChkSalesman.Name = "ChkSalesman"
        Me.ChkSalesman.Size = New System.Drawing.Size(20, 20)
        Me.ChkSalesman.TabIndex = 102
        Me.MastToolTip.SetToolTip(Me.ChkSalesman, "Option to Enable/Disable to calculate Loyalty points in billing.")
        Me.ChkSalesman.UseVisualStyleBackColor = True
        Me.ChkSalesman.Visible = False
        '
        'lbl_salesman
        '
        Me.lbl_salesman.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_salesman.Location = New System.Drawing.Point(5, 202)
        Me.lbl_salesman.Name = "lbl_salesman"
        Me.lbl_salesman.Size = New System.Drawing.Size(103, 21)
        Me.lbl_salesman.TabIndex = 107
        Me.lbl_salesman.Text = "Salesman"
        Me.lbl_salesman.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_salesman.Visible = False
        '
        'TxtAddlCessamt
        '
        Me.TxtAddlCessamt.After_Date = New Date(CType(0, Long))
        Me.TxtAddlCessamt.After_Days = -1
        Me.TxtAddlCessamt.Allow_Minus = False
        Me.TxtAddlCessamt.Allow_UpperCase = False
        Me.TxtAddlCessamt.AllowDouble_Quote = False
        Me.TxtAddlCessamt.AllowSingle_Quote = False
        Me.TxtAddlCessamt.Before_Date = New Date(CType(0, Long))
        Me.TxtAddlCessamt.Before_Days = -1
        Me.TxtAddlCessamt.Date_Validation_Error_Msg = ""
        Me.TxtAddlCessamt.Date_Validation_Error_Msg_Title = ""
        Me.TxtAddlCessamt.DecimalPlace = 2
        Me.TxtAddlCessamt.DecimalRoundOff = CType(1, Short)
        Me.TxtAddlCessamt.DownKey_Move_NextControl = True
        Me.TxtAddlCessamt.EnterKey_Move_NextControl = True
        Me.TxtAddlCessamt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAddlCessamt.ForeColor = System.Drawing.Color.Gray
        Me.TxtAddlCessamt.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtAddlCessamt.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtAddlCessamt.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtAddlCessamt.Help_Message_Text = ""
        Me.TxtAddlCessamt.Location = New System.Drawing.Point(113, 104)
        Me.TxtAddlCessamt.MaimumValue = 999999.0R
        Me.TxtAddlCessamt.Name = "TxtAddlCessamt"
        Me.TxtAddlCessamt.Regional_Language = ""
        Me.TxtAddlCessamt.Restrict_Background_Color = False
        Me.TxtAddlCessamt.Size = New System.Drawing.Size(103, 21)
        Me.TxtAddlCessamt.TabIndex = 104
        Me.TxtAddlCessamt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtAddlCessamt.TextBackColor = System.Drawing.Color.White
        Me.TxtAddlCessamt.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtAddlCessamt.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtAddlCessamt.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtAddlCessamt, "Enter Remind Qty in Bill Receipt Printing.")
        Me.TxtAddlCessamt.UpKey_Move_NextControl = True
        Me.TxtAddlCessamt.WaterMark_Text = ""
        '
        'lbladdlcess
        '
        Me.lbladdlcess.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbladdlcess.Location = New System.Drawing.Point(8, 104)
        Me.lbladdlcess.Name = "lbladdlcess"
        Me.lbladdlcess.Size = New System.Drawing.Size(99, 21)
        Me.lbladdlcess.TabIndex = 105
        Me.lbladdlcess.Text = "Addl Cess Amt"
        Me.lbladdlcess.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemEcommerce
        '
        Me.ChkItemEcommerce.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemEcommerce.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemEcommerce.Location = New System.Drawing.Point(114, 231)
        Me.ChkItemEcommerce.Name = "ChkItemEcommerce"
        Me.ChkItemEcommerce.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemEcommerce.TabIndex = 101
        Me.MastToolTip.SetToolTip(Me.ChkItemEcommerce, "Option to Enable/Disable to calculate Loyalty points in billing.")
        Me.ChkItemEcommerce.UseVisualStyleBackColor = True
        '
        'LblitemEcom
        '
        Me.LblitemEcom.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblitemEcom.Location = New System.Drawing.Point(5, 230)
        Me.LblitemEcom.Name = "LblitemEcom"
        Me.LblitemEcom.Size = New System.Drawing.Size(103, 21)
        Me.LblitemEcom.TabIndex = 103
        Me.LblitemEcom.Text = "Ecommerce"
        Me.LblitemEcom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtLevyAmt
        '
        Me.TxtLevyAmt.After_Date = New Date(CType(0, Long))
        Me.TxtLevyAmt.After_Days = -1
        Me.TxtLevyAmt.Allow_Minus = False
        Me.TxtLevyAmt.Allow_UpperCase = False
        Me.TxtLevyAmt.AllowDouble_Quote = False
        Me.TxtLevyAmt.AllowSingle_Quote = False
        Me.TxtLevyAmt.Before_Date = New Date(CType(0, Long))
        Me.TxtLevyAmt.Before_Days = -1
        Me.TxtLevyAmt.Date_Validation_Error_Msg = ""
        Me.TxtLevyAmt.Date_Validation_Error_Msg_Title = ""
        Me.TxtLevyAmt.DecimalPlace = 2
        Me.TxtLevyAmt.DecimalRoundOff = CType(1, Short)
        Me.TxtLevyAmt.DownKey_Move_NextControl = True
        Me.TxtLevyAmt.EnterKey_Move_NextControl = True
        Me.TxtLevyAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLevyAmt.ForeColor = System.Drawing.Color.Gray
        Me.TxtLevyAmt.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtLevyAmt.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtLevyAmt.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtLevyAmt.Help_Message_Text = ""
        Me.TxtLevyAmt.Location = New System.Drawing.Point(113, 75)
        Me.TxtLevyAmt.MaimumValue = 999999.0R
        Me.TxtLevyAmt.Name = "TxtLevyAmt"
        Me.TxtLevyAmt.Regional_Language = ""
        Me.TxtLevyAmt.Restrict_Background_Color = False
        Me.TxtLevyAmt.Size = New System.Drawing.Size(103, 21)
        Me.TxtLevyAmt.TabIndex = 101
        Me.TxtLevyAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtLevyAmt.TextBackColor = System.Drawing.Color.White
        Me.TxtLevyAmt.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtLevyAmt.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtLevyAmt.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtLevyAmt, "Enter Remind Qty in Bill Receipt Printing.")
        Me.TxtLevyAmt.UpKey_Move_NextControl = True
        Me.TxtLevyAmt.Visible = False
        Me.TxtLevyAmt.WaterMark_Text = ""
        '
        'LblLevy
        '
        Me.LblLevy.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLevy.Location = New System.Drawing.Point(8, 75)
        Me.LblLevy.Name = "LblLevy"
        Me.LblLevy.Size = New System.Drawing.Size(99, 21)
        Me.LblLevy.TabIndex = 102
        Me.LblLevy.Text = "Levy Amt"
        Me.LblLevy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblLevy.Visible = False
        '
        'ChkItemDiscount
        '
        Me.ChkItemDiscount.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemDiscount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemDiscount.Location = New System.Drawing.Point(460, 231)
        Me.ChkItemDiscount.Name = "ChkItemDiscount"
        Me.ChkItemDiscount.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemDiscount.TabIndex = 100
        Me.MastToolTip.SetToolTip(Me.ChkItemDiscount, "Option to Enable/Disable to calculate Loyalty points in billing.")
        Me.ChkItemDiscount.UseVisualStyleBackColor = True
        '
        'LblitemallowDiscount
        '
        Me.LblitemallowDiscount.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblitemallowDiscount.Location = New System.Drawing.Point(320, 230)
        Me.LblitemallowDiscount.Name = "LblitemallowDiscount"
        Me.LblitemallowDiscount.Size = New System.Drawing.Size(134, 21)
        Me.LblitemallowDiscount.TabIndex = 99
        Me.LblitemallowDiscount.Text = "Allow Discount"
        Me.LblitemallowDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemReceipe
        '
        Me.TxtItemReceipe.After_Date = New Date(CType(0, Long))
        Me.TxtItemReceipe.After_Days = -1
        Me.TxtItemReceipe.Allow_Minus = False
        Me.TxtItemReceipe.Allow_UpperCase = False
        Me.TxtItemReceipe.AllowDouble_Quote = False
        Me.TxtItemReceipe.AllowSingle_Quote = False
        Me.TxtItemReceipe.Before_Date = New Date(CType(0, Long))
        Me.TxtItemReceipe.Before_Days = -1
        Me.TxtItemReceipe.Date_Validation_Error_Msg = ""
        Me.TxtItemReceipe.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemReceipe.DecimalPlace = 0
        Me.TxtItemReceipe.DecimalRoundOff = CType(1, Short)
        Me.TxtItemReceipe.DownKey_Move_NextControl = True
        Me.TxtItemReceipe.EnterKey_Move_NextControl = True
        Me.TxtItemReceipe.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemReceipe.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemReceipe.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemReceipe.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemReceipe.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemReceipe.Help_Message_Text = ""
        Me.TxtItemReceipe.Location = New System.Drawing.Point(112, 66)
        Me.TxtItemReceipe.MaimumValue = 0R
        Me.TxtItemReceipe.MaxLength = 200
        Me.TxtItemReceipe.Multiline = True
        Me.TxtItemReceipe.Name = "TxtItemReceipe"
        Me.TxtItemReceipe.Regional_Language = ""
        Me.TxtItemReceipe.Restrict_Background_Color = False
        Me.TxtItemReceipe.Size = New System.Drawing.Size(363, 88)
        Me.TxtItemReceipe.TabIndex = 39
        Me.TxtItemReceipe.TextBackColor = System.Drawing.Color.White
        Me.TxtItemReceipe.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemReceipe.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemReceipe.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemReceipe, "Enter Remind Qty in Bill Receipt Printing.")
        Me.TxtItemReceipe.UpKey_Move_NextControl = True
        Me.TxtItemReceipe.Visible = False
        Me.TxtItemReceipe.WaterMark_Text = ""
        '
        'LblItemReceipes
        '
        Me.LblItemReceipes.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemReceipes.Location = New System.Drawing.Point(5, 74)
        Me.LblItemReceipes.Name = "LblItemReceipes"
        Me.LblItemReceipes.Size = New System.Drawing.Size(103, 21)
        Me.LblItemReceipes.TabIndex = 98
        Me.LblItemReceipes.Text = "Receipe"
        Me.LblItemReceipes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblItemReceipes.Visible = False
        '
        'ChkItemKitchen
        '
        Me.ChkItemKitchen.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemKitchen.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemKitchen.Location = New System.Drawing.Point(114, 22)
        Me.ChkItemKitchen.Name = "ChkItemKitchen"
        Me.ChkItemKitchen.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemKitchen.TabIndex = 37
        Me.MastToolTip.SetToolTip(Me.ChkItemKitchen, "Option to Enable/Disable Print Barcode Labels.")
        Me.ChkItemKitchen.UseVisualStyleBackColor = True
        Me.ChkItemKitchen.Visible = False
        '
        'Lblkitchen
        '
        Me.Lblkitchen.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblkitchen.Location = New System.Drawing.Point(5, 22)
        Me.Lblkitchen.Name = "Lblkitchen"
        Me.Lblkitchen.Size = New System.Drawing.Size(103, 21)
        Me.Lblkitchen.TabIndex = 97
        Me.Lblkitchen.Text = "Vegetarian"
        Me.Lblkitchen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Lblkitchen.Visible = False
        '
        'ChkItemnonSales
        '
        Me.ChkItemnonSales.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemnonSales.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemnonSales.Location = New System.Drawing.Point(460, 204)
        Me.ChkItemnonSales.Name = "ChkItemnonSales"
        Me.ChkItemnonSales.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemnonSales.TabIndex = 94
        Me.MastToolTip.SetToolTip(Me.ChkItemnonSales, "Option to Enable/Disable to calculate Loyalty points in billing.")
        Me.ChkItemnonSales.UseVisualStyleBackColor = True
        '
        'LblItemnonSales
        '
        Me.LblItemnonSales.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemnonSales.Location = New System.Drawing.Point(320, 204)
        Me.LblItemnonSales.Name = "LblItemnonSales"
        Me.LblItemnonSales.Size = New System.Drawing.Size(134, 21)
        Me.LblItemnonSales.TabIndex = 95
        Me.LblItemnonSales.Text = "Item Sales Exclude"
        Me.LblItemnonSales.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemMeter
        '
        Me.ChkItemMeter.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemMeter.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemMeter.Location = New System.Drawing.Point(460, 178)
        Me.ChkItemMeter.Name = "ChkItemMeter"
        Me.ChkItemMeter.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemMeter.TabIndex = 91
        Me.MastToolTip.SetToolTip(Me.ChkItemMeter, "Option to Enable/Disable to calculate Loyalty points in billing.")
        Me.ChkItemMeter.UseVisualStyleBackColor = True
        '
        'LblItemMeter
        '
        Me.LblItemMeter.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMeter.Location = New System.Drawing.Point(320, 178)
        Me.LblItemMeter.Name = "LblItemMeter"
        Me.LblItemMeter.Size = New System.Drawing.Size(134, 21)
        Me.LblItemMeter.TabIndex = 93
        Me.LblItemMeter.Text = "Allow Meter Sales"
        Me.LblItemMeter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemLoyalty
        '
        Me.ChkItemLoyalty.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemLoyalty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemLoyalty.Location = New System.Drawing.Point(454, 152)
        Me.ChkItemLoyalty.Name = "ChkItemLoyalty"
        Me.ChkItemLoyalty.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemLoyalty.TabIndex = 90
        Me.MastToolTip.SetToolTip(Me.ChkItemLoyalty, "Option to Enable/Disable to calculate Loyalty points in billing.")
        Me.ChkItemLoyalty.UseVisualStyleBackColor = True
        '
        'LblItemLoyalty
        '
        Me.LblItemLoyalty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemLoyalty.Location = New System.Drawing.Point(313, 152)
        Me.LblItemLoyalty.Name = "LblItemLoyalty"
        Me.LblItemLoyalty.Size = New System.Drawing.Size(134, 21)
        Me.LblItemLoyalty.TabIndex = 91
        Me.LblItemLoyalty.Text = "Allow Loyalty"
        Me.LblItemLoyalty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemSingleSelling
        '
        Me.ChkItemSingleSelling.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemSingleSelling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemSingleSelling.Location = New System.Drawing.Point(452, 122)
        Me.ChkItemSingleSelling.Name = "ChkItemSingleSelling"
        Me.ChkItemSingleSelling.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemSingleSelling.TabIndex = 88
        Me.MastToolTip.SetToolTip(Me.ChkItemSingleSelling, "Option to Enable/Disable Single selling maintenance.")
        Me.ChkItemSingleSelling.UseVisualStyleBackColor = True
        '
        'LblItemSingleSelling
        '
        Me.LblItemSingleSelling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemSingleSelling.Location = New System.Drawing.Point(313, 122)
        Me.LblItemSingleSelling.Name = "LblItemSingleSelling"
        Me.LblItemSingleSelling.Size = New System.Drawing.Size(134, 21)
        Me.LblItemSingleSelling.TabIndex = 89
        Me.LblItemSingleSelling.Text = "Allow Single Selling"
        Me.LblItemSingleSelling.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemRemind
        '
        Me.ChkItemRemind.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemRemind.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemRemind.Location = New System.Drawing.Point(117, 15)
        Me.ChkItemRemind.Name = "ChkItemRemind"
        Me.ChkItemRemind.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemRemind.TabIndex = 35
        Me.MastToolTip.SetToolTip(Me.ChkItemRemind, "Option to Enable/Disable Remind in Bill Receipt Printing.")
        Me.ChkItemRemind.UseVisualStyleBackColor = True
        '
        'TxtItemRemindQty
        '
        Me.TxtItemRemindQty.After_Date = New Date(CType(0, Long))
        Me.TxtItemRemindQty.After_Days = -1
        Me.TxtItemRemindQty.Allow_Minus = False
        Me.TxtItemRemindQty.Allow_UpperCase = False
        Me.TxtItemRemindQty.AllowDouble_Quote = False
        Me.TxtItemRemindQty.AllowSingle_Quote = False
        Me.TxtItemRemindQty.Before_Date = New Date(CType(0, Long))
        Me.TxtItemRemindQty.Before_Days = -1
        Me.TxtItemRemindQty.Date_Validation_Error_Msg = ""
        Me.TxtItemRemindQty.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemRemindQty.DecimalPlace = 0
        Me.TxtItemRemindQty.DecimalRoundOff = CType(1, Short)
        Me.TxtItemRemindQty.DownKey_Move_NextControl = True
        Me.TxtItemRemindQty.Enabled = False
        Me.TxtItemRemindQty.EnterKey_Move_NextControl = True
        Me.TxtItemRemindQty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemRemindQty.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemRemindQty.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_Only
        Me.TxtItemRemindQty.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemRemindQty.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemRemindQty.Help_Message_Text = ""
        Me.TxtItemRemindQty.Location = New System.Drawing.Point(113, 40)
        Me.TxtItemRemindQty.MaimumValue = 999999.0R
        Me.TxtItemRemindQty.Name = "TxtItemRemindQty"
        Me.TxtItemRemindQty.Regional_Language = ""
        Me.TxtItemRemindQty.Restrict_Background_Color = False
        Me.TxtItemRemindQty.Size = New System.Drawing.Size(103, 21)
        Me.TxtItemRemindQty.TabIndex = 36
        Me.TxtItemRemindQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemRemindQty.TextBackColor = System.Drawing.Color.White
        Me.TxtItemRemindQty.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemRemindQty.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemRemindQty.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemRemindQty, "Enter Remind Qty in Bill Receipt Printing.")
        Me.TxtItemRemindQty.UpKey_Move_NextControl = True
        Me.TxtItemRemindQty.WaterMark_Text = ""
        '
        'LblItemRemindQty
        '
        Me.LblItemRemindQty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemRemindQty.Location = New System.Drawing.Point(8, 40)
        Me.LblItemRemindQty.Name = "LblItemRemindQty"
        Me.LblItemRemindQty.Size = New System.Drawing.Size(99, 21)
        Me.LblItemRemindQty.TabIndex = 87
        Me.LblItemRemindQty.Text = "Remind Qty"
        Me.LblItemRemindQty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemRemind
        '
        Me.LblItemRemind.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemRemind.Location = New System.Drawing.Point(8, 14)
        Me.LblItemRemind.Name = "LblItemRemind"
        Me.LblItemRemind.Size = New System.Drawing.Size(103, 21)
        Me.LblItemRemind.TabIndex = 86
        Me.LblItemRemind.Text = "Remind in Print"
        Me.LblItemRemind.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemNegStock
        '
        Me.ChkItemNegStock.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemNegStock.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemNegStock.Location = New System.Drawing.Point(453, 66)
        Me.ChkItemNegStock.Name = "ChkItemNegStock"
        Me.ChkItemNegStock.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemNegStock.TabIndex = 39
        Me.MastToolTip.SetToolTip(Me.ChkItemNegStock, "Option to Enable/Disable Negative stock.")
        Me.ChkItemNegStock.UseVisualStyleBackColor = True
        '
        'LblItemNegStock
        '
        Me.LblItemNegStock.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemNegStock.Location = New System.Drawing.Point(314, 66)
        Me.LblItemNegStock.Name = "LblItemNegStock"
        Me.LblItemNegStock.Size = New System.Drawing.Size(134, 21)
        Me.LblItemNegStock.TabIndex = 85
        Me.LblItemNegStock.Text = "Allow Negative Stock"
        Me.LblItemNegStock.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemRateEdit
        '
        Me.ChkItemRateEdit.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemRateEdit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemRateEdit.Location = New System.Drawing.Point(452, 93)
        Me.ChkItemRateEdit.Name = "ChkItemRateEdit"
        Me.ChkItemRateEdit.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemRateEdit.TabIndex = 40
        Me.MastToolTip.SetToolTip(Me.ChkItemRateEdit, "Option to Enable/Disable Rate edit in billing.")
        Me.ChkItemRateEdit.UseVisualStyleBackColor = True
        '
        'LblItemRateEdit
        '
        Me.LblItemRateEdit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemRateEdit.Location = New System.Drawing.Point(313, 93)
        Me.LblItemRateEdit.Name = "LblItemRateEdit"
        Me.LblItemRateEdit.Size = New System.Drawing.Size(134, 21)
        Me.LblItemRateEdit.TabIndex = 83
        Me.LblItemRateEdit.Text = "Allow Rate Edit"
        Me.LblItemRateEdit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemWeighable
        '
        Me.ChkItemWeighable.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemWeighable.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemWeighable.Location = New System.Drawing.Point(453, 40)
        Me.ChkItemWeighable.Name = "ChkItemWeighable"
        Me.ChkItemWeighable.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemWeighable.TabIndex = 38
        Me.MastToolTip.SetToolTip(Me.ChkItemWeighable, "Option to Enable/Disable Weighing scale Integration.")
        Me.ChkItemWeighable.UseVisualStyleBackColor = True
        '
        'LblItemWeighable
        '
        Me.LblItemWeighable.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemWeighable.Location = New System.Drawing.Point(316, 40)
        Me.LblItemWeighable.Name = "LblItemWeighable"
        Me.LblItemWeighable.Size = New System.Drawing.Size(134, 21)
        Me.LblItemWeighable.TabIndex = 81
        Me.LblItemWeighable.Text = "Weighing Scale"
        Me.LblItemWeighable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkItemBarPrint
        '
        Me.ChkItemBarPrint.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemBarPrint.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemBarPrint.Location = New System.Drawing.Point(453, 15)
        Me.ChkItemBarPrint.Name = "ChkItemBarPrint"
        Me.ChkItemBarPrint.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemBarPrint.TabIndex = 37
        Me.MastToolTip.SetToolTip(Me.ChkItemBarPrint, "Option to Enable/Disable Print Barcode Labels.")
        Me.ChkItemBarPrint.UseVisualStyleBackColor = True
        '
        'LblItemBarPrint
        '
        Me.LblItemBarPrint.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemBarPrint.Location = New System.Drawing.Point(345, 15)
        Me.LblItemBarPrint.Name = "LblItemBarPrint"
        Me.LblItemBarPrint.Size = New System.Drawing.Size(103, 21)
        Me.LblItemBarPrint.TabIndex = 77
        Me.LblItemBarPrint.Text = "BarCode Print"
        Me.LblItemBarPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbItemType
        '
        Me.CmbItemType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemType.FormattingEnabled = True
        Me.CmbItemType.Location = New System.Drawing.Point(114, 126)
        Me.CmbItemType.Name = "CmbItemType"
        Me.CmbItemType.Size = New System.Drawing.Size(189, 21)
        Me.CmbItemType.TabIndex = 5
        Me.MastToolTip.SetToolTip(Me.CmbItemType, "Select Item Type.")
        '
        'LblTitle_Personal
        '
        DesignerRectTracker11.IsActive = False
        DesignerRectTracker11.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker11.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Personal.CenterPtTracker = DesignerRectTracker11
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems1.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Personal.ColorFillBlend = CBlendItems1
        Me.LblTitle_Personal.Corners.All = CType(-1, Short)
        Me.LblTitle_Personal.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_Personal.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_Personal.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Personal.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Personal.Enabled = False
        DesignerRectTracker12.IsActive = False
        DesignerRectTracker12.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker12.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Personal.FocusPtTracker = DesignerRectTracker12
        Me.LblTitle_Personal.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_Personal.ImageIndex = 0
        Me.LblTitle_Personal.LabelType = True
        Me.LblTitle_Personal.Location = New System.Drawing.Point(511, 262)
        Me.LblTitle_Personal.Name = "LblTitle_Personal"
        Me.LblTitle_Personal.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_Personal.TabIndex = 52
        Me.LblTitle_Personal.Text = ""
        '
        'Panel_General
        '
        Me.Panel_General.BackColor = System.Drawing.Color.Transparent
        Me.Panel_General.Controls.Add(Me.CmbItemSerialType)
        Me.Panel_General.Controls.Add(Me.LblItemSerialtype)
        Me.Panel_General.Controls.Add(Me.CmbItemCompany)
        Me.Panel_General.Controls.Add(Me.LblCompany)
        Me.Panel_General.Controls.Add(Me.TxtItemLngPrintName)
        Me.Panel_General.Controls.Add(Me.CmbItemBulk)
        Me.Panel_General.Controls.Add(Me.TxtItemWeight)
        Me.Panel_General.Controls.Add(Me.LblItemWeight)
        Me.Panel_General.Controls.Add(Me.LblBulkItem)
        Me.Panel_General.Controls.Add(Me.TxtItemName)
        Me.Panel_General.Controls.Add(Me.LblName)
        Me.Panel_General.Controls.Add(Me.TxtItemAliasCode)
        Me.Panel_General.Controls.Add(Me.LblAliasCode)
        Me.Panel_General.Controls.Add(Me.CmbItemType)
        Me.Panel_General.Controls.Add(Me.LblType)
        Me.Panel_General.Controls.Add(Me.TxtItemPrintName)
        Me.Panel_General.Controls.Add(Me.TxtItemId)
        Me.Panel_General.Controls.Add(Me.ChkItemStatus)
        Me.Panel_General.Controls.Add(Me.LblActive)
        Me.Panel_General.Controls.Add(Me.LblPrintName)
        Me.Panel_General.Controls.Add(Me.TxtItemCode)
        Me.Panel_General.Controls.Add(Me.LblUdId)
        Me.Panel_General.Controls.Add(Me.Label1)
        Me.Panel_General.Location = New System.Drawing.Point(5, 23)
        Me.Panel_General.Name = "Panel_General"
        Me.Panel_General.Size = New System.Drawing.Size(490, 238)
        Me.Panel_General.TabIndex = 39
        '
        'CmbItemSerialType
        '
        Me.CmbItemSerialType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemSerialType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemSerialType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemSerialType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemSerialType.FormattingEnabled = True
        Me.CmbItemSerialType.Location = New System.Drawing.Point(114, 152)
        Me.CmbItemSerialType.Name = "CmbItemSerialType"
        Me.CmbItemSerialType.Size = New System.Drawing.Size(360, 21)
        Me.CmbItemSerialType.TabIndex = 79
        Me.MastToolTip.SetToolTip(Me.CmbItemSerialType, "Select Customer Type.")
        Me.CmbItemSerialType.Visible = False
        '
        'LblItemSerialtype
        '
        Me.LblItemSerialtype.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemSerialtype.Location = New System.Drawing.Point(5, 152)
        Me.LblItemSerialtype.Name = "LblItemSerialtype"
        Me.LblItemSerialtype.Size = New System.Drawing.Size(103, 21)
        Me.LblItemSerialtype.TabIndex = 80
        Me.LblItemSerialtype.Text = "Serial Type"
        Me.LblItemSerialtype.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblItemSerialtype.Visible = False
        '
        'CmbItemCompany
        '
        Me.CmbItemCompany.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemCompany.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemCompany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemCompany.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemCompany.FormattingEnabled = True
        Me.CmbItemCompany.Location = New System.Drawing.Point(305, 179)
        Me.CmbItemCompany.Name = "CmbItemCompany"
        Me.CmbItemCompany.Size = New System.Drawing.Size(169, 21)
        Me.CmbItemCompany.TabIndex = 8
        Me.MastToolTip.SetToolTip(Me.CmbItemCompany, "Select Company Name.")
        Me.CmbItemCompany.Visible = False
        '
        'LblCompany
        '
        Me.LblCompany.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCompany.Location = New System.Drawing.Point(196, 179)
        Me.LblCompany.Name = "LblCompany"
        Me.LblCompany.Size = New System.Drawing.Size(103, 21)
        Me.LblCompany.TabIndex = 78
        Me.LblCompany.Text = "Company"
        Me.LblCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblCompany.Visible = False
        '
        'TxtItemLngPrintName
        '
        Me.TxtItemLngPrintName.After_Date = New Date(CType(0, Long))
        Me.TxtItemLngPrintName.After_Days = -1
        Me.TxtItemLngPrintName.Allow_Minus = False
        Me.TxtItemLngPrintName.Allow_UpperCase = False
        Me.TxtItemLngPrintName.AllowDouble_Quote = True
        Me.TxtItemLngPrintName.AllowSingle_Quote = True
        Me.TxtItemLngPrintName.Before_Date = New Date(CType(0, Long))
        Me.TxtItemLngPrintName.Before_Days = -1
        Me.TxtItemLngPrintName.Date_Validation_Error_Msg = ""
        Me.TxtItemLngPrintName.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemLngPrintName.DecimalPlace = 0
        Me.TxtItemLngPrintName.DecimalRoundOff = CType(1, Short)
        Me.TxtItemLngPrintName.DownKey_Move_NextControl = True
        Me.TxtItemLngPrintName.EnterKey_Move_NextControl = True
        Me.TxtItemLngPrintName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemLngPrintName.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemLngPrintName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemLngPrintName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemLngPrintName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemLngPrintName.Help_Message_Text = ""
        Me.TxtItemLngPrintName.Location = New System.Drawing.Point(309, 74)
        Me.TxtItemLngPrintName.MaimumValue = 0R
        Me.TxtItemLngPrintName.Name = "TxtItemLngPrintName"
        Me.TxtItemLngPrintName.Regional_Language = ""
        Me.TxtItemLngPrintName.Restrict_Background_Color = False
        Me.TxtItemLngPrintName.Size = New System.Drawing.Size(165, 21)
        Me.TxtItemLngPrintName.TabIndex = 3
        Me.TxtItemLngPrintName.TextBackColor = System.Drawing.Color.White
        Me.TxtItemLngPrintName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemLngPrintName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemLngPrintName.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemLngPrintName, "Enter Language print name.")
        Me.TxtItemLngPrintName.UpKey_Move_NextControl = True
        Me.TxtItemLngPrintName.Visible = False
        Me.TxtItemLngPrintName.WaterMark_Text = ""
        '
        'CmbItemBulk
        '
        Me.CmbItemBulk.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemBulk.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemBulk.Enabled = False
        Me.CmbItemBulk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemBulk.FormattingEnabled = True
        Me.CmbItemBulk.Location = New System.Drawing.Point(114, 152)
        Me.CmbItemBulk.Name = "CmbItemBulk"
        Me.CmbItemBulk.Size = New System.Drawing.Size(360, 21)
        Me.CmbItemBulk.TabIndex = 7
        Me.MastToolTip.SetToolTip(Me.CmbItemBulk, "Select Customer Type.")
        '
        'TxtItemWeight
        '
        Me.TxtItemWeight.After_Date = New Date(CType(0, Long))
        Me.TxtItemWeight.After_Days = -1
        Me.TxtItemWeight.Allow_Minus = False
        Me.TxtItemWeight.Allow_UpperCase = False
        Me.TxtItemWeight.AllowDouble_Quote = False
        Me.TxtItemWeight.AllowSingle_Quote = False
        Me.TxtItemWeight.Before_Date = New Date(CType(0, Long))
        Me.TxtItemWeight.Before_Days = -1
        Me.TxtItemWeight.Date_Validation_Error_Msg = ""
        Me.TxtItemWeight.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemWeight.DecimalPlace = 0
        Me.TxtItemWeight.DecimalRoundOff = CType(1, Short)
        Me.TxtItemWeight.DownKey_Move_NextControl = True
        Me.TxtItemWeight.EnterKey_Move_NextControl = True
        Me.TxtItemWeight.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemWeight.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemWeight.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_Only
        Me.TxtItemWeight.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemWeight.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemWeight.Help_Message_Text = ""
        Me.TxtItemWeight.Location = New System.Drawing.Point(415, 126)
        Me.TxtItemWeight.MaimumValue = 0R
        Me.TxtItemWeight.Name = "TxtItemWeight"
        Me.TxtItemWeight.Regional_Language = ""
        Me.TxtItemWeight.Restrict_Background_Color = False
        Me.TxtItemWeight.Size = New System.Drawing.Size(59, 21)
        Me.TxtItemWeight.TabIndex = 6
        Me.TxtItemWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemWeight.TextBackColor = System.Drawing.Color.White
        Me.TxtItemWeight.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemWeight.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemWeight.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemWeight, "Enter Item Weight in gms")
        Me.TxtItemWeight.UpKey_Move_NextControl = True
        Me.TxtItemWeight.WaterMark_Text = ""
        '
        'LblItemWeight
        '
        Me.LblItemWeight.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemWeight.Location = New System.Drawing.Point(317, 126)
        Me.LblItemWeight.Name = "LblItemWeight"
        Me.LblItemWeight.Size = New System.Drawing.Size(92, 21)
        Me.LblItemWeight.TabIndex = 76
        Me.LblItemWeight.Text = "Weight (Gms)"
        Me.LblItemWeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblBulkItem
        '
        Me.LblBulkItem.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBulkItem.Location = New System.Drawing.Point(5, 152)
        Me.LblBulkItem.Name = "LblBulkItem"
        Me.LblBulkItem.Size = New System.Drawing.Size(103, 21)
        Me.LblBulkItem.TabIndex = 75
        Me.LblBulkItem.Text = "Bulk Item"
        Me.LblBulkItem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemName
        '
        Me.TxtItemName.After_Date = New Date(CType(0, Long))
        Me.TxtItemName.After_Days = -1
        Me.TxtItemName.Allow_Minus = False
        Me.TxtItemName.Allow_UpperCase = True
        Me.TxtItemName.AllowDouble_Quote = False
        Me.TxtItemName.AllowSingle_Quote = False
        Me.TxtItemName.Before_Date = New Date(CType(0, Long))
        Me.TxtItemName.Before_Days = -1
        Me.TxtItemName.Date_Validation_Error_Msg = ""
        Me.TxtItemName.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemName.DecimalPlace = 0
        Me.TxtItemName.DecimalRoundOff = CType(1, Short)
        Me.TxtItemName.DownKey_Move_NextControl = True
        Me.TxtItemName.EnterKey_Move_NextControl = True
        Me.TxtItemName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemName.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemName.Help_Message_Text = ""
        Me.TxtItemName.Location = New System.Drawing.Point(114, 48)
        Me.TxtItemName.MaimumValue = 0R
        Me.TxtItemName.Name = "TxtItemName"
        Me.TxtItemName.Regional_Language = ""
        Me.TxtItemName.Restrict_Background_Color = False
        Me.TxtItemName.Size = New System.Drawing.Size(360, 21)
        Me.TxtItemName.TabIndex = 1
        Me.TxtItemName.TextBackColor = System.Drawing.Color.White
        Me.TxtItemName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemName.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemName, "Enter Item Name, Empty cannot be entered.")
        Me.TxtItemName.UpKey_Move_NextControl = True
        Me.TxtItemName.WaterMark_Text = ""
        '
        'LblName
        '
        Me.LblName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.Location = New System.Drawing.Point(5, 48)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(103, 21)
        Me.LblName.TabIndex = 49
        Me.LblName.Text = "* Name"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemAliasCode
        '
        Me.TxtItemAliasCode.After_Date = New Date(CType(0, Long))
        Me.TxtItemAliasCode.After_Days = -1
        Me.TxtItemAliasCode.Allow_Minus = False
        Me.TxtItemAliasCode.Allow_UpperCase = False
        Me.TxtItemAliasCode.AllowDouble_Quote = False
        Me.TxtItemAliasCode.AllowSingle_Quote = False
        Me.TxtItemAliasCode.Before_Date = New Date(CType(0, Long))
        Me.TxtItemAliasCode.Before_Days = -1
        Me.TxtItemAliasCode.Date_Validation_Error_Msg = ""
        Me.TxtItemAliasCode.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemAliasCode.DecimalPlace = 0
        Me.TxtItemAliasCode.DecimalRoundOff = CType(1, Short)
        Me.TxtItemAliasCode.DownKey_Move_NextControl = True
        Me.TxtItemAliasCode.EnterKey_Move_NextControl = True
        Me.TxtItemAliasCode.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemAliasCode.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemAliasCode.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemAliasCode.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemAliasCode.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemAliasCode.Help_Message_Text = ""
        Me.TxtItemAliasCode.Location = New System.Drawing.Point(114, 100)
        Me.TxtItemAliasCode.MaimumValue = 0R
        Me.TxtItemAliasCode.Name = "TxtItemAliasCode"
        Me.TxtItemAliasCode.Regional_Language = ""
        Me.TxtItemAliasCode.Restrict_Background_Color = False
        Me.TxtItemAliasCode.Size = New System.Drawing.Size(189, 21)
        Me.TxtItemAliasCode.TabIndex = 4
        Me.TxtItemAliasCode.TextBackColor = System.Drawing.Color.White
        Me.TxtItemAliasCode.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemAliasCode.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemAliasCode.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemAliasCode, "Enter Alias Code.")
        Me.TxtItemAliasCode.UpKey_Move_NextControl = True
        Me.TxtItemAliasCode.WaterMark_Text = ""
        '
        'LblAliasCode
        '
        Me.LblAliasCode.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAliasCode.Location = New System.Drawing.Point(5, 100)
        Me.LblAliasCode.Name = "LblAliasCode"
        Me.LblAliasCode.Size = New System.Drawing.Size(103, 21)
        Me.LblAliasCode.TabIndex = 47
        Me.LblAliasCode.Text = "Alias Code"
        Me.LblAliasCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblType
        '
        Me.LblType.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblType.Location = New System.Drawing.Point(5, 126)
        Me.LblType.Name = "LblType"
        Me.LblType.Size = New System.Drawing.Size(103, 21)
        Me.LblType.TabIndex = 44
        Me.LblType.Text = "* Type"
        Me.LblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemPrintName
        '
        Me.TxtItemPrintName.After_Date = New Date(CType(0, Long))
        Me.TxtItemPrintName.After_Days = -1
        Me.TxtItemPrintName.Allow_Minus = False
        Me.TxtItemPrintName.Allow_UpperCase = True
        Me.TxtItemPrintName.AllowDouble_Quote = False
        Me.TxtItemPrintName.AllowSingle_Quote = False
        Me.TxtItemPrintName.Before_Date = New Date(CType(0, Long))
        Me.TxtItemPrintName.Before_Days = -1
        Me.TxtItemPrintName.Date_Validation_Error_Msg = ""
        Me.TxtItemPrintName.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemPrintName.DecimalPlace = 0
        Me.TxtItemPrintName.DecimalRoundOff = CType(1, Short)
        Me.TxtItemPrintName.DownKey_Move_NextControl = True
        Me.TxtItemPrintName.EnterKey_Move_NextControl = True
        Me.TxtItemPrintName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemPrintName.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemPrintName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemPrintName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemPrintName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemPrintName.Help_Message_Text = ""
        Me.TxtItemPrintName.Location = New System.Drawing.Point(114, 74)
        Me.TxtItemPrintName.MaimumValue = 0R
        Me.TxtItemPrintName.MaxLength = 20
        Me.TxtItemPrintName.Name = "TxtItemPrintName"
        Me.TxtItemPrintName.Regional_Language = ""
        Me.TxtItemPrintName.Restrict_Background_Color = False
        Me.TxtItemPrintName.Size = New System.Drawing.Size(360, 21)
        Me.TxtItemPrintName.TabIndex = 2
        Me.TxtItemPrintName.TextBackColor = System.Drawing.Color.White
        Me.TxtItemPrintName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemPrintName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemPrintName.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemPrintName, "Enter Item Print Name, Empty cannot be entered.")
        Me.TxtItemPrintName.UpKey_Move_NextControl = True
        Me.TxtItemPrintName.WaterMark_Text = ""
        '
        'TxtItemId
        '
        Me.TxtItemId.After_Date = New Date(CType(0, Long))
        Me.TxtItemId.After_Days = -1
        Me.TxtItemId.Allow_Minus = False
        Me.TxtItemId.Allow_UpperCase = True
        Me.TxtItemId.AllowDouble_Quote = False
        Me.TxtItemId.AllowSingle_Quote = False
        Me.TxtItemId.Before_Date = New Date(CType(0, Long))
        Me.TxtItemId.Before_Days = -1
        Me.TxtItemId.Date_Validation_Error_Msg = ""
        Me.TxtItemId.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemId.DecimalPlace = 0
        Me.TxtItemId.DecimalRoundOff = CType(1, Short)
        Me.TxtItemId.DownKey_Move_NextControl = True
        Me.TxtItemId.EnterKey_Move_NextControl = True
        Me.TxtItemId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemId.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemId.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemId.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemId.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemId.Help_Message_Text = ""
        Me.TxtItemId.Location = New System.Drawing.Point(114, 22)
        Me.TxtItemId.MaimumValue = 0R
        Me.TxtItemId.Name = "TxtItemId"
        Me.TxtItemId.Regional_Language = ""
        Me.TxtItemId.Restrict_Background_Color = False
        Me.TxtItemId.Size = New System.Drawing.Size(189, 21)
        Me.TxtItemId.TabIndex = 0
        Me.TxtItemId.TextBackColor = System.Drawing.Color.White
        Me.TxtItemId.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemId.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemId.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemId, "Enter Item ID, Leave Empty to auto generate.")
        Me.TxtItemId.UpKey_Move_NextControl = True
        Me.TxtItemId.WaterMark_Text = ""
        '
        'ChkItemStatus
        '
        Me.ChkItemStatus.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkItemStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkItemStatus.Location = New System.Drawing.Point(114, 178)
        Me.ChkItemStatus.Name = "ChkItemStatus"
        Me.ChkItemStatus.Size = New System.Drawing.Size(20, 20)
        Me.ChkItemStatus.TabIndex = 9
        Me.MastToolTip.SetToolTip(Me.ChkItemStatus, "Select Customer Status.")
        Me.ChkItemStatus.UseVisualStyleBackColor = True
        '
        'LblActive
        '
        Me.LblActive.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblActive.Location = New System.Drawing.Point(5, 178)
        Me.LblActive.Name = "LblActive"
        Me.LblActive.Size = New System.Drawing.Size(103, 21)
        Me.LblActive.TabIndex = 22
        Me.LblActive.Text = "Active"
        Me.LblActive.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblPrintName
        '
        Me.LblPrintName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrintName.Location = New System.Drawing.Point(5, 74)
        Me.LblPrintName.Name = "LblPrintName"
        Me.LblPrintName.Size = New System.Drawing.Size(103, 21)
        Me.LblPrintName.TabIndex = 6
        Me.LblPrintName.Text = "* Print Name"
        Me.LblPrintName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.LblUdId.Size = New System.Drawing.Size(103, 21)
        Me.LblUdId.TabIndex = 1
        Me.LblUdId.Text = "User Defined Id"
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
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(6, 25)
        '
        'LblTitle_Address
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Address.CenterPtTracker = DesignerRectTracker1
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems2.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Address.ColorFillBlend = CBlendItems2
        Me.LblTitle_Address.Corners.All = CType(-1, Short)
        Me.LblTitle_Address.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_Address.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_Address.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Address.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Address.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Address.FocusPtTracker = DesignerRectTracker2
        Me.LblTitle_Address.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_Address.ImageIndex = 0
        Me.LblTitle_Address.LabelType = True
        Me.LblTitle_Address.Location = New System.Drawing.Point(511, 3)
        Me.LblTitle_Address.Name = "LblTitle_Address"
        Me.LblTitle_Address.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_Address.TabIndex = 50
        Me.LblTitle_Address.Text = ""
        '
        'MastToolTip
        '
        Me.MastToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'CmbItemMfr
        '
        Me.CmbItemMfr.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemMfr.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemMfr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemMfr.FormattingEnabled = True
        Me.CmbItemMfr.Location = New System.Drawing.Point(82, 69)
        Me.CmbItemMfr.Name = "CmbItemMfr"
        Me.CmbItemMfr.Size = New System.Drawing.Size(189, 21)
        Me.CmbItemMfr.TabIndex = 10
        Me.MastToolTip.SetToolTip(Me.CmbItemMfr, "Select MFR Name.")
        '
        'CmbItemBrand
        '
        Me.CmbItemBrand.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemBrand.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemBrand.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemBrand.FormattingEnabled = True
        Me.CmbItemBrand.Location = New System.Drawing.Point(82, 96)
        Me.CmbItemBrand.Name = "CmbItemBrand"
        Me.CmbItemBrand.Size = New System.Drawing.Size(189, 21)
        Me.CmbItemBrand.TabIndex = 11
        Me.MastToolTip.SetToolTip(Me.CmbItemBrand, "Select Brand Name.")
        '
        'CmbItemMajor
        '
        Me.CmbItemMajor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemMajor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemMajor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemMajor.FormattingEnabled = True
        Me.CmbItemMajor.Location = New System.Drawing.Point(82, 123)
        Me.CmbItemMajor.Name = "CmbItemMajor"
        Me.CmbItemMajor.Size = New System.Drawing.Size(189, 21)
        Me.CmbItemMajor.TabIndex = 12
        Me.MastToolTip.SetToolTip(Me.CmbItemMajor, "Select Major Category Name.")
        '
        'CmbItemInter
        '
        Me.CmbItemInter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemInter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemInter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemInter.FormattingEnabled = True
        Me.CmbItemInter.Location = New System.Drawing.Point(82, 176)
        Me.CmbItemInter.Name = "CmbItemInter"
        Me.CmbItemInter.Size = New System.Drawing.Size(189, 21)
        Me.CmbItemInter.TabIndex = 14
        Me.MastToolTip.SetToolTip(Me.CmbItemInter, "Select Inter Category Name.")
        '
        'CmbItemMinor
        '
        Me.CmbItemMinor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemMinor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemMinor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemMinor.FormattingEnabled = True
        Me.CmbItemMinor.Location = New System.Drawing.Point(82, 151)
        Me.CmbItemMinor.Name = "CmbItemMinor"
        Me.CmbItemMinor.Size = New System.Drawing.Size(189, 21)
        Me.CmbItemMinor.TabIndex = 13
        Me.MastToolTip.SetToolTip(Me.CmbItemMinor, "Select Minor Category Name.")
        '
        'CmbItemDistributor
        '
        Me.CmbItemDistributor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemDistributor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemDistributor.Enabled = False
        Me.CmbItemDistributor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemDistributor.FormattingEnabled = True
        Me.CmbItemDistributor.Location = New System.Drawing.Point(82, 14)
        Me.CmbItemDistributor.Name = "CmbItemDistributor"
        Me.CmbItemDistributor.Size = New System.Drawing.Size(401, 21)
        Me.CmbItemDistributor.TabIndex = 8
        Me.MastToolTip.SetToolTip(Me.CmbItemDistributor, "Select Distributor.")
        '
        'CmbItemUom
        '
        Me.CmbItemUom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemUom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemUom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemUom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemUom.FormattingEnabled = True
        Me.CmbItemUom.Location = New System.Drawing.Point(383, 40)
        Me.CmbItemUom.Name = "CmbItemUom"
        Me.CmbItemUom.Size = New System.Drawing.Size(100, 21)
        Me.CmbItemUom.TabIndex = 16
        Me.MastToolTip.SetToolTip(Me.CmbItemUom, "Select UOM.")
        '
        'CmbItemFloor
        '
        Me.CmbItemFloor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemFloor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemFloor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemFloor.FormattingEnabled = True
        Me.CmbItemFloor.Location = New System.Drawing.Point(82, 203)
        Me.CmbItemFloor.Name = "CmbItemFloor"
        Me.CmbItemFloor.Size = New System.Drawing.Size(189, 21)
        Me.CmbItemFloor.TabIndex = 15
        Me.MastToolTip.SetToolTip(Me.CmbItemFloor, "Select Floor Name.")
        '
        'CmbItemDiscType
        '
        Me.CmbItemDiscType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbItemDiscType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemDiscType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbItemDiscType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemDiscType.FormattingEnabled = True
        Me.CmbItemDiscType.Location = New System.Drawing.Point(439, 204)
        Me.CmbItemDiscType.Name = "CmbItemDiscType"
        Me.CmbItemDiscType.Size = New System.Drawing.Size(41, 21)
        Me.CmbItemDiscType.TabIndex = 85
        Me.MastToolTip.SetToolTip(Me.CmbItemDiscType, "Select UOM.")
        '
        'TxtItemDiscPerc
        '
        Me.TxtItemDiscPerc.After_Date = New Date(CType(0, Long))
        Me.TxtItemDiscPerc.After_Days = -1
        Me.TxtItemDiscPerc.Allow_Minus = False
        Me.TxtItemDiscPerc.Allow_UpperCase = False
        Me.TxtItemDiscPerc.AllowDouble_Quote = False
        Me.TxtItemDiscPerc.AllowSingle_Quote = False
        Me.TxtItemDiscPerc.Before_Date = New Date(CType(0, Long))
        Me.TxtItemDiscPerc.Before_Days = -1
        Me.TxtItemDiscPerc.Date_Validation_Error_Msg = ""
        Me.TxtItemDiscPerc.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemDiscPerc.DecimalPlace = 2
        Me.TxtItemDiscPerc.DecimalRoundOff = CType(1, Short)
        Me.TxtItemDiscPerc.DownKey_Move_NextControl = True
        Me.TxtItemDiscPerc.EnterKey_Move_NextControl = True
        Me.TxtItemDiscPerc.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemDiscPerc.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemDiscPerc.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtItemDiscPerc.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemDiscPerc.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemDiscPerc.Help_Message_Text = ""
        Me.TxtItemDiscPerc.Location = New System.Drawing.Point(380, 204)
        Me.TxtItemDiscPerc.MaimumValue = 100.0R
        Me.TxtItemDiscPerc.Name = "TxtItemDiscPerc"
        Me.TxtItemDiscPerc.Regional_Language = ""
        Me.TxtItemDiscPerc.Restrict_Background_Color = False
        Me.TxtItemDiscPerc.Size = New System.Drawing.Size(58, 21)
        Me.TxtItemDiscPerc.TabIndex = 22
        Me.TxtItemDiscPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemDiscPerc.TextBackColor = System.Drawing.Color.White
        Me.TxtItemDiscPerc.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemDiscPerc.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemDiscPerc.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemDiscPerc, "Enter Discount %")
        Me.TxtItemDiscPerc.UpKey_Move_NextControl = True
        Me.TxtItemDiscPerc.WaterMark_Text = ""
        '
        'TxtItemEancode
        '
        Me.TxtItemEancode.After_Date = New Date(CType(0, Long))
        Me.TxtItemEancode.After_Days = -1
        Me.TxtItemEancode.Allow_Minus = False
        Me.TxtItemEancode.Allow_UpperCase = True
        Me.TxtItemEancode.AllowDouble_Quote = False
        Me.TxtItemEancode.AllowSingle_Quote = False
        Me.TxtItemEancode.Before_Date = New Date(CType(0, Long))
        Me.TxtItemEancode.Before_Days = -1
        Me.TxtItemEancode.Date_Validation_Error_Msg = ""
        Me.TxtItemEancode.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemEancode.DecimalPlace = 0
        Me.TxtItemEancode.DecimalRoundOff = CType(1, Short)
        Me.TxtItemEancode.DownKey_Move_NextControl = True
        Me.TxtItemEancode.EnterKey_Move_NextControl = True
        Me.TxtItemEancode.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemEancode.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemEancode.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alpha_Numeric_All_Characters
        Me.TxtItemEancode.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemEancode.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemEancode.Help_Message_Text = ""
        Me.TxtItemEancode.Location = New System.Drawing.Point(80, 40)
        Me.TxtItemEancode.MaimumValue = 0R
        Me.TxtItemEancode.Name = "TxtItemEancode"
        Me.TxtItemEancode.Regional_Language = ""
        Me.TxtItemEancode.Restrict_Background_Color = False
        Me.TxtItemEancode.Size = New System.Drawing.Size(191, 21)
        Me.TxtItemEancode.TabIndex = 9
        Me.TxtItemEancode.TextBackColor = System.Drawing.Color.White
        Me.TxtItemEancode.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemEancode.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemEancode.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemEancode, "Enter EanCode.")
        Me.TxtItemEancode.UpKey_Move_NextControl = True
        Me.TxtItemEancode.WaterMark_Text = ""
        '
        'TxtItemMinROI
        '
        Me.TxtItemMinROI.After_Date = New Date(CType(0, Long))
        Me.TxtItemMinROI.After_Days = -1
        Me.TxtItemMinROI.Allow_Minus = False
        Me.TxtItemMinROI.Allow_UpperCase = False
        Me.TxtItemMinROI.AllowDouble_Quote = False
        Me.TxtItemMinROI.AllowSingle_Quote = False
        Me.TxtItemMinROI.Before_Date = New Date(CType(0, Long))
        Me.TxtItemMinROI.Before_Days = -1
        Me.TxtItemMinROI.Date_Validation_Error_Msg = ""
        Me.TxtItemMinROI.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemMinROI.DecimalPlace = 2
        Me.TxtItemMinROI.DecimalRoundOff = CType(1, Short)
        Me.TxtItemMinROI.DownKey_Move_NextControl = True
        Me.TxtItemMinROI.EnterKey_Move_NextControl = True
        Me.TxtItemMinROI.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemMinROI.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemMinROI.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtItemMinROI.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemMinROI.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemMinROI.Help_Message_Text = ""
        Me.TxtItemMinROI.Location = New System.Drawing.Point(383, 177)
        Me.TxtItemMinROI.MaimumValue = 100.0R
        Me.TxtItemMinROI.Name = "TxtItemMinROI"
        Me.TxtItemMinROI.Regional_Language = ""
        Me.TxtItemMinROI.Restrict_Background_Color = False
        Me.TxtItemMinROI.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemMinROI.TabIndex = 21
        Me.TxtItemMinROI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemMinROI.TextBackColor = System.Drawing.Color.White
        Me.TxtItemMinROI.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemMinROI.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemMinROI.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemMinROI, "Enter Minimum Return on Investment % (ROI%)")
        Me.TxtItemMinROI.UpKey_Move_NextControl = True
        Me.TxtItemMinROI.WaterMark_Text = ""
        '
        'TxtItemMrp
        '
        Me.TxtItemMrp.After_Date = New Date(CType(0, Long))
        Me.TxtItemMrp.After_Days = -1
        Me.TxtItemMrp.Allow_Minus = False
        Me.TxtItemMrp.Allow_UpperCase = False
        Me.TxtItemMrp.AllowDouble_Quote = False
        Me.TxtItemMrp.AllowSingle_Quote = False
        Me.TxtItemMrp.Before_Date = New Date(CType(0, Long))
        Me.TxtItemMrp.Before_Days = -1
        Me.TxtItemMrp.Date_Validation_Error_Msg = ""
        Me.TxtItemMrp.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemMrp.DecimalPlace = 2
        Me.TxtItemMrp.DecimalRoundOff = CType(1, Short)
        Me.TxtItemMrp.DownKey_Move_NextControl = True
        Me.TxtItemMrp.EnterKey_Move_NextControl = True
        Me.TxtItemMrp.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemMrp.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemMrp.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtItemMrp.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemMrp.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemMrp.Help_Message_Text = ""
        Me.TxtItemMrp.Location = New System.Drawing.Point(383, 151)
        Me.TxtItemMrp.MaimumValue = 999999.0R
        Me.TxtItemMrp.Name = "TxtItemMrp"
        Me.TxtItemMrp.Regional_Language = ""
        Me.TxtItemMrp.Restrict_Background_Color = False
        Me.TxtItemMrp.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemMrp.TabIndex = 20
        Me.TxtItemMrp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemMrp.TextBackColor = System.Drawing.Color.White
        Me.TxtItemMrp.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemMrp.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemMrp.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemMrp, "Enter M.R.P Price.")
        Me.TxtItemMrp.UpKey_Move_NextControl = True
        Me.TxtItemMrp.WaterMark_Text = ""
        '
        'TxtItemNetCost
        '
        Me.TxtItemNetCost.After_Date = New Date(CType(0, Long))
        Me.TxtItemNetCost.After_Days = -1
        Me.TxtItemNetCost.Allow_Minus = False
        Me.TxtItemNetCost.Allow_UpperCase = False
        Me.TxtItemNetCost.AllowDouble_Quote = False
        Me.TxtItemNetCost.AllowSingle_Quote = False
        Me.TxtItemNetCost.Before_Date = New Date(CType(0, Long))
        Me.TxtItemNetCost.Before_Days = -1
        Me.TxtItemNetCost.Date_Validation_Error_Msg = ""
        Me.TxtItemNetCost.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemNetCost.DecimalPlace = 2
        Me.TxtItemNetCost.DecimalRoundOff = CType(1, Short)
        Me.TxtItemNetCost.DownKey_Move_NextControl = True
        Me.TxtItemNetCost.EnterKey_Move_NextControl = True
        Me.TxtItemNetCost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemNetCost.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemNetCost.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtItemNetCost.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemNetCost.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemNetCost.Help_Message_Text = ""
        Me.TxtItemNetCost.Location = New System.Drawing.Point(383, 123)
        Me.TxtItemNetCost.MaimumValue = 999999.0R
        Me.TxtItemNetCost.Name = "TxtItemNetCost"
        Me.TxtItemNetCost.Regional_Language = ""
        Me.TxtItemNetCost.Restrict_Background_Color = False
        Me.TxtItemNetCost.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemNetCost.TabIndex = 19
        Me.TxtItemNetCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemNetCost.TextBackColor = System.Drawing.Color.White
        Me.TxtItemNetCost.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemNetCost.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemNetCost.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemNetCost, "Enter Net Cost Price (Including discount value).")
        Me.TxtItemNetCost.UpKey_Move_NextControl = True
        Me.TxtItemNetCost.WaterMark_Text = ""
        '
        'TxtItemBasicCost
        '
        Me.TxtItemBasicCost.After_Date = New Date(CType(0, Long))
        Me.TxtItemBasicCost.After_Days = -1
        Me.TxtItemBasicCost.Allow_Minus = False
        Me.TxtItemBasicCost.Allow_UpperCase = False
        Me.TxtItemBasicCost.AllowDouble_Quote = False
        Me.TxtItemBasicCost.AllowSingle_Quote = False
        Me.TxtItemBasicCost.Before_Date = New Date(CType(0, Long))
        Me.TxtItemBasicCost.Before_Days = -1
        Me.TxtItemBasicCost.Date_Validation_Error_Msg = ""
        Me.TxtItemBasicCost.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemBasicCost.DecimalPlace = 2
        Me.TxtItemBasicCost.DecimalRoundOff = CType(1, Short)
        Me.TxtItemBasicCost.DownKey_Move_NextControl = True
        Me.TxtItemBasicCost.EnterKey_Move_NextControl = True
        Me.TxtItemBasicCost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemBasicCost.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemBasicCost.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtItemBasicCost.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemBasicCost.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemBasicCost.Help_Message_Text = ""
        Me.TxtItemBasicCost.Location = New System.Drawing.Point(382, 96)
        Me.TxtItemBasicCost.MaimumValue = 999999.0R
        Me.TxtItemBasicCost.Name = "TxtItemBasicCost"
        Me.TxtItemBasicCost.Regional_Language = ""
        Me.TxtItemBasicCost.Restrict_Background_Color = False
        Me.TxtItemBasicCost.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemBasicCost.TabIndex = 18
        Me.TxtItemBasicCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemBasicCost.TextBackColor = System.Drawing.Color.White
        Me.TxtItemBasicCost.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemBasicCost.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemBasicCost.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemBasicCost, "Enter Basic Cost Price (Without discount and tax value).")
        Me.TxtItemBasicCost.UpKey_Move_NextControl = True
        Me.TxtItemBasicCost.WaterMark_Text = ""
        '
        'TxtItemSelling
        '
        Me.TxtItemSelling.After_Date = New Date(CType(0, Long))
        Me.TxtItemSelling.After_Days = -1
        Me.TxtItemSelling.Allow_Minus = False
        Me.TxtItemSelling.Allow_UpperCase = False
        Me.TxtItemSelling.AllowDouble_Quote = False
        Me.TxtItemSelling.AllowSingle_Quote = False
        Me.TxtItemSelling.Before_Date = New Date(CType(0, Long))
        Me.TxtItemSelling.Before_Days = -1
        Me.TxtItemSelling.Date_Validation_Error_Msg = ""
        Me.TxtItemSelling.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemSelling.DecimalPlace = 2
        Me.TxtItemSelling.DecimalRoundOff = CType(1, Short)
        Me.TxtItemSelling.DownKey_Move_NextControl = True
        Me.TxtItemSelling.EnterKey_Move_NextControl = True
        Me.TxtItemSelling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemSelling.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemSelling.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtItemSelling.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemSelling.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemSelling.Help_Message_Text = ""
        Me.TxtItemSelling.Location = New System.Drawing.Point(382, 69)
        Me.TxtItemSelling.MaimumValue = 999999.0R
        Me.TxtItemSelling.Name = "TxtItemSelling"
        Me.TxtItemSelling.Regional_Language = ""
        Me.TxtItemSelling.Restrict_Background_Color = False
        Me.TxtItemSelling.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemSelling.TabIndex = 17
        Me.TxtItemSelling.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemSelling.TextBackColor = System.Drawing.Color.White
        Me.TxtItemSelling.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemSelling.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemSelling.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemSelling, "Enter Selling Price")
        Me.TxtItemSelling.UpKey_Move_NextControl = True
        Me.TxtItemSelling.WaterMark_Text = ""
        '
        'CmbDistDept
        '
        Me.CmbDistDept.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbDistDept.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbDistDept.Enabled = False
        Me.CmbDistDept.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbDistDept.FormattingEnabled = True
        Me.CmbDistDept.Location = New System.Drawing.Point(383, 14)
        Me.CmbDistDept.Name = "CmbDistDept"
        Me.CmbDistDept.Size = New System.Drawing.Size(98, 21)
        Me.CmbDistDept.TabIndex = 86
        Me.MastToolTip.SetToolTip(Me.CmbDistDept, "Select Dept.")
        '
        'CmbItemKitchen
        '
        Me.CmbItemKitchen.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbItemKitchen.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbItemKitchen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbItemKitchen.FormattingEnabled = True
        Me.CmbItemKitchen.Location = New System.Drawing.Point(83, 100)
        Me.CmbItemKitchen.Name = "CmbItemKitchen"
        Me.CmbItemKitchen.Size = New System.Drawing.Size(189, 21)
        Me.CmbItemKitchen.TabIndex = 11
        Me.MastToolTip.SetToolTip(Me.CmbItemKitchen, "Select Brand Name.")
        Me.CmbItemKitchen.Visible = False
        '
        'TxtItemStock
        '
        Me.TxtItemStock.After_Date = New Date(CType(0, Long))
        Me.TxtItemStock.After_Days = -1
        Me.TxtItemStock.Allow_Minus = False
        Me.TxtItemStock.Allow_UpperCase = False
        Me.TxtItemStock.AllowDouble_Quote = False
        Me.TxtItemStock.AllowSingle_Quote = False
        Me.TxtItemStock.Before_Date = New Date(CType(0, Long))
        Me.TxtItemStock.Before_Days = -1
        Me.TxtItemStock.Date_Validation_Error_Msg = ""
        Me.TxtItemStock.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemStock.DecimalPlace = 2
        Me.TxtItemStock.DecimalRoundOff = CType(1, Short)
        Me.TxtItemStock.DownKey_Move_NextControl = True
        Me.TxtItemStock.EnterKey_Move_NextControl = True
        Me.TxtItemStock.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemStock.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemStock.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtItemStock.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemStock.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemStock.Help_Message_Text = ""
        Me.TxtItemStock.Location = New System.Drawing.Point(380, 204)
        Me.TxtItemStock.MaimumValue = 100.0R
        Me.TxtItemStock.Name = "TxtItemStock"
        Me.TxtItemStock.Regional_Language = ""
        Me.TxtItemStock.Restrict_Background_Color = False
        Me.TxtItemStock.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemStock.TabIndex = 90
        Me.TxtItemStock.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemStock.TextBackColor = System.Drawing.Color.White
        Me.TxtItemStock.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemStock.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemStock.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemStock, "Enter Minimum Return on Investment % (ROI%)")
        Me.TxtItemStock.UpKey_Move_NextControl = True
        Me.TxtItemStock.Visible = False
        Me.TxtItemStock.WaterMark_Text = ""
        '
        'TxtItemAcPrice
        '
        Me.TxtItemAcPrice.After_Date = New Date(CType(0, Long))
        Me.TxtItemAcPrice.After_Days = -1
        Me.TxtItemAcPrice.Allow_Minus = False
        Me.TxtItemAcPrice.Allow_UpperCase = False
        Me.TxtItemAcPrice.AllowDouble_Quote = False
        Me.TxtItemAcPrice.AllowSingle_Quote = False
        Me.TxtItemAcPrice.Before_Date = New Date(CType(0, Long))
        Me.TxtItemAcPrice.Before_Days = -1
        Me.TxtItemAcPrice.Date_Validation_Error_Msg = ""
        Me.TxtItemAcPrice.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemAcPrice.DecimalPlace = 2
        Me.TxtItemAcPrice.DecimalRoundOff = CType(1, Short)
        Me.TxtItemAcPrice.DownKey_Move_NextControl = True
        Me.TxtItemAcPrice.EnterKey_Move_NextControl = True
        Me.TxtItemAcPrice.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemAcPrice.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemAcPrice.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtItemAcPrice.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemAcPrice.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemAcPrice.Help_Message_Text = ""
        Me.TxtItemAcPrice.Location = New System.Drawing.Point(380, 126)
        Me.TxtItemAcPrice.MaimumValue = 999999.0R
        Me.TxtItemAcPrice.Name = "TxtItemAcPrice"
        Me.TxtItemAcPrice.Regional_Language = ""
        Me.TxtItemAcPrice.Restrict_Background_Color = False
        Me.TxtItemAcPrice.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemAcPrice.TabIndex = 94
        Me.TxtItemAcPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemAcPrice.TextBackColor = System.Drawing.Color.White
        Me.TxtItemAcPrice.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemAcPrice.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemAcPrice.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemAcPrice, "Enter M.R.P Price.")
        Me.TxtItemAcPrice.UpKey_Move_NextControl = True
        Me.TxtItemAcPrice.Visible = False
        Me.TxtItemAcPrice.WaterMark_Text = ""
        '
        'TxtItemDelivPrice
        '
        Me.TxtItemDelivPrice.After_Date = New Date(CType(0, Long))
        Me.TxtItemDelivPrice.After_Days = -1
        Me.TxtItemDelivPrice.Allow_Minus = False
        Me.TxtItemDelivPrice.Allow_UpperCase = False
        Me.TxtItemDelivPrice.AllowDouble_Quote = False
        Me.TxtItemDelivPrice.AllowSingle_Quote = False
        Me.TxtItemDelivPrice.Before_Date = New Date(CType(0, Long))
        Me.TxtItemDelivPrice.Before_Days = -1
        Me.TxtItemDelivPrice.Date_Validation_Error_Msg = ""
        Me.TxtItemDelivPrice.Date_Validation_Error_Msg_Title = ""
        Me.TxtItemDelivPrice.DecimalPlace = 2
        Me.TxtItemDelivPrice.DecimalRoundOff = CType(1, Short)
        Me.TxtItemDelivPrice.DownKey_Move_NextControl = True
        Me.TxtItemDelivPrice.EnterKey_Move_NextControl = True
        Me.TxtItemDelivPrice.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemDelivPrice.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemDelivPrice.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Integer_or2Decimal
        Me.TxtItemDelivPrice.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemDelivPrice.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemDelivPrice.Help_Message_Text = ""
        Me.TxtItemDelivPrice.Location = New System.Drawing.Point(380, 153)
        Me.TxtItemDelivPrice.MaimumValue = 999999.0R
        Me.TxtItemDelivPrice.Name = "TxtItemDelivPrice"
        Me.TxtItemDelivPrice.Regional_Language = ""
        Me.TxtItemDelivPrice.Restrict_Background_Color = False
        Me.TxtItemDelivPrice.Size = New System.Drawing.Size(100, 21)
        Me.TxtItemDelivPrice.TabIndex = 95
        Me.TxtItemDelivPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtItemDelivPrice.TextBackColor = System.Drawing.Color.White
        Me.TxtItemDelivPrice.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemDelivPrice.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemDelivPrice.TextForeColor = System.Drawing.Color.Black
        Me.MastToolTip.SetToolTip(Me.TxtItemDelivPrice, "Enter Selling Price")
        Me.TxtItemDelivPrice.UpKey_Move_NextControl = True
        Me.TxtItemDelivPrice.Visible = False
        Me.TxtItemDelivPrice.WaterMark_Text = ""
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
        'Panel_Setting
        '
        Me.Panel_Setting.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Setting.Controls.Add(Me.TxtItemDelivPrice)
        Me.Panel_Setting.Controls.Add(Me.LblitemDelivPrice)
        Me.Panel_Setting.Controls.Add(Me.TxtItemAcPrice)
        Me.Panel_Setting.Controls.Add(Me.LblItemAcPrice)
        Me.Panel_Setting.Controls.Add(Me.TxtItemStock)
        Me.Panel_Setting.Controls.Add(Me.LblItemStock)
        Me.Panel_Setting.Controls.Add(Me.CmbItemKitchen)
        Me.Panel_Setting.Controls.Add(Me.LblItemKitchen)
        Me.Panel_Setting.Controls.Add(Me.LblDistDept)
        Me.Panel_Setting.Controls.Add(Me.CmbDistDept)
        Me.Panel_Setting.Controls.Add(Me.CmbItemDiscType)
        Me.Panel_Setting.Controls.Add(Me.CmbItemFloor)
        Me.Panel_Setting.Controls.Add(Me.LblItemFloor)
        Me.Panel_Setting.Controls.Add(Me.TxtItemDiscPerc)
        Me.Panel_Setting.Controls.Add(Me.LblItemDiscPerc)
        Me.Panel_Setting.Controls.Add(Me.CmbItemUom)
        Me.Panel_Setting.Controls.Add(Me.LblItemUom)
        Me.Panel_Setting.Controls.Add(Me.TxtItemEancode)
        Me.Panel_Setting.Controls.Add(Me.LblItemEancode)
        Me.Panel_Setting.Controls.Add(Me.CmbItemDistributor)
        Me.Panel_Setting.Controls.Add(Me.LblItemDistributor)
        Me.Panel_Setting.Controls.Add(Me.TxtItemMinROI)
        Me.Panel_Setting.Controls.Add(Me.LblItemMinROI)
        Me.Panel_Setting.Controls.Add(Me.TxtItemMrp)
        Me.Panel_Setting.Controls.Add(Me.LblItemMrp)
        Me.Panel_Setting.Controls.Add(Me.TxtItemNetCost)
        Me.Panel_Setting.Controls.Add(Me.LblItemNetCost)
        Me.Panel_Setting.Controls.Add(Me.TxtItemBasicCost)
        Me.Panel_Setting.Controls.Add(Me.LblItemBasicCost)
        Me.Panel_Setting.Controls.Add(Me.TxtItemSelling)
        Me.Panel_Setting.Controls.Add(Me.LblItemSelling)
        Me.Panel_Setting.Controls.Add(Me.CmbItemInter)
        Me.Panel_Setting.Controls.Add(Me.LblItemInter)
        Me.Panel_Setting.Controls.Add(Me.CmbItemMinor)
        Me.Panel_Setting.Controls.Add(Me.LblItemMinor)
        Me.Panel_Setting.Controls.Add(Me.CmbItemMajor)
        Me.Panel_Setting.Controls.Add(Me.LblItemMajor)
        Me.Panel_Setting.Controls.Add(Me.CmbItemBrand)
        Me.Panel_Setting.Controls.Add(Me.LblItemBrand)
        Me.Panel_Setting.Controls.Add(Me.CmbItemMfr)
        Me.Panel_Setting.Controls.Add(Me.LblItemMfr)
        Me.Panel_Setting.Location = New System.Drawing.Point(5, 281)
        Me.Panel_Setting.Name = "Panel_Setting"
        Me.Panel_Setting.Size = New System.Drawing.Size(490, 238)
        Me.Panel_Setting.TabIndex = 41
        '
        'LblitemDelivPrice
        '
        Me.LblitemDelivPrice.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblitemDelivPrice.Location = New System.Drawing.Point(304, 153)
        Me.LblitemDelivPrice.Name = "LblitemDelivPrice"
        Me.LblitemDelivPrice.Size = New System.Drawing.Size(70, 21)
        Me.LblitemDelivPrice.TabIndex = 96
        Me.LblitemDelivPrice.Text = "Deliv Price"
        Me.LblitemDelivPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblitemDelivPrice.Visible = False
        '
        'LblItemAcPrice
        '
        Me.LblItemAcPrice.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemAcPrice.Location = New System.Drawing.Point(304, 126)
        Me.LblItemAcPrice.Name = "LblItemAcPrice"
        Me.LblItemAcPrice.Size = New System.Drawing.Size(70, 21)
        Me.LblItemAcPrice.TabIndex = 93
        Me.LblItemAcPrice.Text = "A/c Price"
        Me.LblItemAcPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblItemAcPrice.Visible = False
        '
        'LblItemStock
        '
        Me.LblItemStock.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemStock.Location = New System.Drawing.Point(304, 204)
        Me.LblItemStock.Name = "LblItemStock"
        Me.LblItemStock.Size = New System.Drawing.Size(70, 21)
        Me.LblItemStock.TabIndex = 91
        Me.LblItemStock.Text = "Stock"
        Me.LblItemStock.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblItemStock.Visible = False
        '
        'LblItemKitchen
        '
        Me.LblItemKitchen.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemKitchen.Location = New System.Drawing.Point(5, 100)
        Me.LblItemKitchen.Name = "LblItemKitchen"
        Me.LblItemKitchen.Size = New System.Drawing.Size(72, 21)
        Me.LblItemKitchen.TabIndex = 51
        Me.LblItemKitchen.Text = "Kitchen"
        Me.LblItemKitchen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblItemKitchen.Visible = False
        '
        'LblDistDept
        '
        Me.LblDistDept.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDistDept.Location = New System.Drawing.Point(322, 13)
        Me.LblDistDept.Name = "LblDistDept"
        Me.LblDistDept.Size = New System.Drawing.Size(54, 21)
        Me.LblDistDept.TabIndex = 87
        Me.LblDistDept.Text = "Dist Dept"
        Me.LblDistDept.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemFloor
        '
        Me.LblItemFloor.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemFloor.Location = New System.Drawing.Point(9, 203)
        Me.LblItemFloor.Name = "LblItemFloor"
        Me.LblItemFloor.Size = New System.Drawing.Size(67, 21)
        Me.LblItemFloor.TabIndex = 83
        Me.LblItemFloor.Text = "Floor"
        Me.LblItemFloor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemDiscPerc
        '
        Me.LblItemDiscPerc.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemDiscPerc.Location = New System.Drawing.Point(304, 204)
        Me.LblItemDiscPerc.Name = "LblItemDiscPerc"
        Me.LblItemDiscPerc.Size = New System.Drawing.Size(70, 21)
        Me.LblItemDiscPerc.TabIndex = 81
        Me.LblItemDiscPerc.Text = "Disc %"
        Me.LblItemDiscPerc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemUom
        '
        Me.LblItemUom.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemUom.Location = New System.Drawing.Point(321, 40)
        Me.LblItemUom.Name = "LblItemUom"
        Me.LblItemUom.Size = New System.Drawing.Size(54, 21)
        Me.LblItemUom.TabIndex = 79
        Me.LblItemUom.Text = "UOM"
        Me.LblItemUom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemEancode
        '
        Me.LblItemEancode.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemEancode.Location = New System.Drawing.Point(2, 40)
        Me.LblItemEancode.Name = "LblItemEancode"
        Me.LblItemEancode.Size = New System.Drawing.Size(72, 21)
        Me.LblItemEancode.TabIndex = 77
        Me.LblItemEancode.Text = "Eancode"
        Me.LblItemEancode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemDistributor
        '
        Me.LblItemDistributor.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemDistributor.Location = New System.Drawing.Point(7, 14)
        Me.LblItemDistributor.Name = "LblItemDistributor"
        Me.LblItemDistributor.Size = New System.Drawing.Size(69, 21)
        Me.LblItemDistributor.TabIndex = 73
        Me.LblItemDistributor.Text = "Distributor"
        Me.LblItemDistributor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemMinROI
        '
        Me.LblItemMinROI.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMinROI.Location = New System.Drawing.Point(306, 177)
        Me.LblItemMinROI.Name = "LblItemMinROI"
        Me.LblItemMinROI.Size = New System.Drawing.Size(70, 21)
        Me.LblItemMinROI.TabIndex = 70
        Me.LblItemMinROI.Text = "Min ROI %"
        Me.LblItemMinROI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemMrp
        '
        Me.LblItemMrp.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMrp.Location = New System.Drawing.Point(306, 152)
        Me.LblItemMrp.Name = "LblItemMrp"
        Me.LblItemMrp.Size = New System.Drawing.Size(70, 21)
        Me.LblItemMrp.TabIndex = 68
        Me.LblItemMrp.Text = "M.R.P"
        Me.LblItemMrp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemNetCost
        '
        Me.LblItemNetCost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemNetCost.Location = New System.Drawing.Point(307, 123)
        Me.LblItemNetCost.Name = "LblItemNetCost"
        Me.LblItemNetCost.Size = New System.Drawing.Size(70, 21)
        Me.LblItemNetCost.TabIndex = 66
        Me.LblItemNetCost.Text = "Net Cost"
        Me.LblItemNetCost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemBasicCost
        '
        Me.LblItemBasicCost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemBasicCost.Location = New System.Drawing.Point(306, 96)
        Me.LblItemBasicCost.Name = "LblItemBasicCost"
        Me.LblItemBasicCost.Size = New System.Drawing.Size(70, 21)
        Me.LblItemBasicCost.TabIndex = 64
        Me.LblItemBasicCost.Text = "Basic Cost"
        Me.LblItemBasicCost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemSelling
        '
        Me.LblItemSelling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemSelling.Location = New System.Drawing.Point(306, 69)
        Me.LblItemSelling.Name = "LblItemSelling"
        Me.LblItemSelling.Size = New System.Drawing.Size(70, 21)
        Me.LblItemSelling.TabIndex = 62
        Me.LblItemSelling.Text = "Selling"
        Me.LblItemSelling.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemInter
        '
        Me.LblItemInter.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemInter.Location = New System.Drawing.Point(9, 176)
        Me.LblItemInter.Name = "LblItemInter"
        Me.LblItemInter.Size = New System.Drawing.Size(67, 21)
        Me.LblItemInter.TabIndex = 57
        Me.LblItemInter.Text = "Inter Cat"
        Me.LblItemInter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemMinor
        '
        Me.LblItemMinor.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMinor.Location = New System.Drawing.Point(9, 151)
        Me.LblItemMinor.Name = "LblItemMinor"
        Me.LblItemMinor.Size = New System.Drawing.Size(67, 21)
        Me.LblItemMinor.TabIndex = 55
        Me.LblItemMinor.Text = "Minor Cat"
        Me.LblItemMinor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemMajor
        '
        Me.LblItemMajor.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMajor.Location = New System.Drawing.Point(9, 123)
        Me.LblItemMajor.Name = "LblItemMajor"
        Me.LblItemMajor.Size = New System.Drawing.Size(67, 21)
        Me.LblItemMajor.TabIndex = 53
        Me.LblItemMajor.Text = "Major Cat"
        Me.LblItemMajor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemBrand
        '
        Me.LblItemBrand.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemBrand.Location = New System.Drawing.Point(9, 96)
        Me.LblItemBrand.Name = "LblItemBrand"
        Me.LblItemBrand.Size = New System.Drawing.Size(67, 21)
        Me.LblItemBrand.TabIndex = 51
        Me.LblItemBrand.Text = "Brand"
        Me.LblItemBrand.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblItemMfr
        '
        Me.LblItemMfr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItemMfr.Location = New System.Drawing.Point(9, 69)
        Me.LblItemMfr.Name = "LblItemMfr"
        Me.LblItemMfr.Size = New System.Drawing.Size(67, 21)
        Me.LblItemMfr.TabIndex = 49
        Me.LblItemMfr.Text = "Mfr"
        Me.LblItemMfr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblTitle_General
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.CenterPtTracker = DesignerRectTracker3
        CBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.SystemColors.Window, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems3.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_General.ColorFillBlend = CBlendItems3
        Me.LblTitle_General.Corners.All = CType(-1, Short)
        Me.LblTitle_General.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_General.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_General.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_General.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_General.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_General.FocusPtTracker = DesignerRectTracker4
        Me.LblTitle_General.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle_General.ImageIndex = 0
        Me.LblTitle_General.LabelType = True
        Me.LblTitle_General.Location = New System.Drawing.Point(5, 3)
        Me.LblTitle_General.Name = "LblTitle_General"
        Me.LblTitle_General.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_General.TabIndex = 49
        Me.LblTitle_General.Text = ""
        '
        'Ts
        '
        Me.Ts.AutoSize = False
        Me.Ts.BackColor = System.Drawing.Color.Transparent
        Me.Ts.Dock = System.Windows.Forms.DockStyle.None
        Me.Ts.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Ts.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Ts_Tab_Search, Me.ToolStripLabel1, Me.Ts_Tab_General, Me.ToolStripLabel2, Me.Ts_Tab_Eancode})
        Me.Ts.Location = New System.Drawing.Point(0, 21)
        Me.Ts.Name = "Ts"
        Me.Ts.Size = New System.Drawing.Size(295, 25)
        Me.Ts.TabIndex = 57
        Me.Ts.Text = "ToolStrip1"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(6, 25)
        '
        'Ts_Tab_Eancode
        '
        Me.Ts_Tab_Eancode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Ts_Tab_Eancode.Image = CType(resources.GetObject("Ts_Tab_Eancode.Image"), System.Drawing.Image)
        Me.Ts_Tab_Eancode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Ts_Tab_Eancode.Name = "Ts_Tab_Eancode"
        Me.Ts_Tab_Eancode.Size = New System.Drawing.Size(68, 22)
        Me.Ts_Tab_Eancode.Text = "&3. Eancode"
        '
        'Panel_Tab_General
        '
        Me.Panel_Tab_General.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Tab_General.Controls.Add(Me.Panel_Setting)
        Me.Panel_Tab_General.Controls.Add(Me.Panel_Personal)
        Me.Panel_Tab_General.Controls.Add(Me.Panel_Address)
        Me.Panel_Tab_General.Controls.Add(Me.Panel_General)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_General)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_Personal)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_Setting)
        Me.Panel_Tab_General.Controls.Add(Me.LblTitle_Address)
        Me.Panel_Tab_General.Location = New System.Drawing.Point(7, 55)
        Me.Panel_Tab_General.Name = "Panel_Tab_General"
        Me.Panel_Tab_General.Size = New System.Drawing.Size(1007, 532)
        Me.Panel_Tab_General.TabIndex = 56
        '
        'LblTitle_Setting
        '
        DesignerRectTracker5.IsActive = False
        DesignerRectTracker5.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker5.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Setting.CenterPtTracker = DesignerRectTracker5
        CBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems4.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblTitle_Setting.ColorFillBlend = CBlendItems4
        Me.LblTitle_Setting.Corners.All = CType(-1, Short)
        Me.LblTitle_Setting.Corners.LowerLeft = CType(0, Short)
        Me.LblTitle_Setting.Corners.LowerRight = CType(0, Short)
        Me.LblTitle_Setting.Corners.UpperLeft = CType(6, Short)
        Me.LblTitle_Setting.Corners.UpperRight = CType(6, Short)
        Me.LblTitle_Setting.Enabled = False
        DesignerRectTracker6.IsActive = False
        DesignerRectTracker6.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker6.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblTitle_Setting.FocusPtTracker = DesignerRectTracker6
        Me.LblTitle_Setting.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle_Setting.ImageIndex = 0
        Me.LblTitle_Setting.LabelType = True
        Me.LblTitle_Setting.Location = New System.Drawing.Point(5, 262)
        Me.LblTitle_Setting.Name = "LblTitle_Setting"
        Me.LblTitle_Setting.Size = New System.Drawing.Size(490, 20)
        Me.LblTitle_Setting.TabIndex = 51
        Me.LblTitle_Setting.Text = ""
        '
        'Lblformhead
        '
        DesignerRectTracker7.IsActive = False
        DesignerRectTracker7.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker7.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker7
        CBlendItems5.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems5.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = CBlendItems5
        Me.Lblformhead.Enabled = False
        DesignerRectTracker8.IsActive = False
        DesignerRectTracker8.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker8.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker8
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(90, 20)
        Me.Lblformhead.TabIndex = 58
        Me.Lblformhead.Text = "CButton1"
        '
        'Panel_Tab_Lov
        '
        Me.Panel_Tab_Lov.Controls.Add(Me.Item_Lov)
        Me.Panel_Tab_Lov.Location = New System.Drawing.Point(480, 12)
        Me.Panel_Tab_Lov.Name = "Panel_Tab_Lov"
        Me.Panel_Tab_Lov.Size = New System.Drawing.Size(744, 28)
        Me.Panel_Tab_Lov.TabIndex = 55
        Me.Panel_Tab_Lov.Visible = False
        '
        'Item_Lov
        '
        Me.Item_Lov.Allow_Ctrl_Enter = False
        Me.Item_Lov.Allow_Delete = False
        Me.Item_Lov.Auto_Expand = False
        Me.Item_Lov.BackColor = System.Drawing.SystemColors.Control
        Me.Item_Lov.ChildLOV_AlignLeft = False
        Me.Item_Lov.Column_Caption = Nothing
        Me.Item_Lov.Column_MultiSelect = Nothing
        Me.Item_Lov.Column_Sort = Nothing
        Me.Item_Lov.Column_Sort_Order = Nothing
        Me.Item_Lov.Column_Width = Nothing
        Me.Item_Lov.DataTableName = Nothing
        Me.Item_Lov.Default_Filter = Nothing
        Me.Item_Lov.Display_SearchFilter = False
        Me.Item_Lov.DisplayFormat = True
        Me.Item_Lov.Height = 411L
        Me.Item_Lov.Location = New System.Drawing.Point(2, 2)
        Me.Item_Lov.Name = "Item_Lov"
        Me.Item_Lov.Regional_FieldName = Nothing
        Me.Item_Lov.Regional_Language = Nothing
        Me.Item_Lov.Regional_Language_FontSize = 0
        Me.Item_Lov.Return_By_Rows = False
        Me.Item_Lov.Selected_Rows = ""
        Me.Item_Lov.Show_Data_not_Found = False
        Me.Item_Lov.Show_Search = True
        Me.Item_Lov.Show_SortingColumn = True
        Me.Item_Lov.Size = New System.Drawing.Size(737, 411)
        Me.Item_Lov.Sql_DataView = Nothing
        Me.Item_Lov.Sql_Query = Nothing
        Me.Item_Lov.TabIndex = 0
        Me.Item_Lov.Touch_Screen = False
        Me.Item_Lov.Width = 737L
        '
        'Panel_Tab_Eancode
        '
        Me.Panel_Tab_Eancode.Controls.Add(Me.Eancode_Lov)
        Me.Panel_Tab_Eancode.Location = New System.Drawing.Point(480, 24)
        Me.Panel_Tab_Eancode.Name = "Panel_Tab_Eancode"
        Me.Panel_Tab_Eancode.Size = New System.Drawing.Size(744, 28)
        Me.Panel_Tab_Eancode.TabIndex = 59
        Me.Panel_Tab_Eancode.Visible = False
        '
        'Eancode_Lov
        '
        Me.Eancode_Lov.Allow_Ctrl_Enter = False
        Me.Eancode_Lov.Allow_Delete = False
        Me.Eancode_Lov.Auto_Expand = False
        Me.Eancode_Lov.BackColor = System.Drawing.SystemColors.Control
        Me.Eancode_Lov.ChildLOV_AlignLeft = False
        Me.Eancode_Lov.Column_Caption = Nothing
        Me.Eancode_Lov.Column_MultiSelect = Nothing
        Me.Eancode_Lov.Column_Sort = Nothing
        Me.Eancode_Lov.Column_Sort_Order = Nothing
        Me.Eancode_Lov.Column_Width = Nothing
        Me.Eancode_Lov.DataTableName = Nothing
        Me.Eancode_Lov.Default_Filter = Nothing
        Me.Eancode_Lov.Display_SearchFilter = False
        Me.Eancode_Lov.DisplayFormat = True
        Me.Eancode_Lov.Height = 411L
        Me.Eancode_Lov.Location = New System.Drawing.Point(2, 2)
        Me.Eancode_Lov.Name = "Eancode_Lov"
        Me.Eancode_Lov.Regional_FieldName = Nothing
        Me.Eancode_Lov.Regional_Language = Nothing
        Me.Eancode_Lov.Regional_Language_FontSize = 0
        Me.Eancode_Lov.Return_By_Rows = False
        Me.Eancode_Lov.Selected_Rows = ""
        Me.Eancode_Lov.Show_Data_not_Found = False
        Me.Eancode_Lov.Show_Search = True
        Me.Eancode_Lov.Show_SortingColumn = True
        Me.Eancode_Lov.Size = New System.Drawing.Size(737, 411)
        Me.Eancode_Lov.Sql_DataView = Nothing
        Me.Eancode_Lov.Sql_Query = Nothing
        Me.Eancode_Lov.TabIndex = 0
        Me.Eancode_Lov.Touch_Screen = False
        Me.Eancode_Lov.Visible = False
        Me.Eancode_Lov.Width = 737L
        '
        'cmbinvflowtype
        '
        Me.cmbinvflowtype.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbinvflowtype.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbinvflowtype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbinvflowtype.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbinvflowtype.FormattingEnabled = True
        Me.cmbinvflowtype.Location = New System.Drawing.Point(115, 175)
        Me.cmbinvflowtype.Name = "cmbinvflowtype"
        Me.cmbinvflowtype.Size = New System.Drawing.Size(189, 21)
        Me.cmbinvflowtype.TabIndex = 110
        Me.MastToolTip.SetToolTip(Me.cmbinvflowtype, "Select Item Type.")
        Me.cmbinvflowtype.Visible = False
        '
        'lblinvflowtype
        '
        Me.lblinvflowtype.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinvflowtype.Location = New System.Drawing.Point(6, 175)
        Me.lblinvflowtype.Name = "lblinvflowtype"
        Me.lblinvflowtype.Size = New System.Drawing.Size(103, 21)
        Me.lblinvflowtype.TabIndex = 111
        Me.lblinvflowtype.Text = "Flow Type"
        Me.lblinvflowtype.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblinvflowtype.Visible = False
        '
        'FrmItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 742)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel_Tab_Eancode)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Ts)
        Me.Controls.Add(Me.Panel_Tab_General)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Panel_Tab_Lov)
        Me.KeyPreview = True
        Me.Name = "FrmItem"
        Me.Text = "FrmItem"
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Panel_Address.ResumeLayout(False)
        Me.Panel_Address.PerformLayout()
        Me.Panel_Personal.ResumeLayout(False)
        Me.Panel_Personal.PerformLayout()
        Me.Panel_General.ResumeLayout(False)
        Me.Panel_General.PerformLayout()
        Me.Panel_Setting.ResumeLayout(False)
        Me.Panel_Setting.PerformLayout()
        Me.Ts.ResumeLayout(False)
        Me.Ts.PerformLayout()
        Me.Panel_Tab_General.ResumeLayout(False)
        Me.Panel_Tab_Lov.ResumeLayout(False)
        Me.Panel_Tab_Eancode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
