Partial Class FrmOpening
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOpening))
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.Pan_Fill = New System.Windows.Forms.Panel()
        Me.Bp_Item = New Mibevan.Bp_dataGridView()
        Me.DataGridViewTextBoxColumn49 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn48 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn47 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn46 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn45 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn43 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn42 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn40 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn39 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn37 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn36 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn235 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn227 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn220 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn213 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn206 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn281 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn199 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn192 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn185 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn178 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn171 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn164 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn157 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn150 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn143 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn136 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn129 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn122 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn115 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn108 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn101 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn94 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn87 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn80 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn73 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn65 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn57 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn50 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn68 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn61 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn44 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn41 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn38 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn35 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn34 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pan_Lov = New System.Windows.Forms.Panel()
        Me.Lov_Batch = New ZendeNo.Bp_Lov()
        Me.Lov_HoldTran_Dtl = New System.Windows.Forms.DataGridView()
        Me.Lov_HoldTran = New ZendeNo.Bp_Lov()
        Me.Lov_Item = New ZendeNo.Bp_Lov()
        Me.FuncKey_Type = New System.Windows.Forms.Button()
        Me.FuncKey_7 = New System.Windows.Forms.Button()
        Me.FuncKey_8 = New System.Windows.Forms.Button()
        Me.FuncKey_9 = New System.Windows.Forms.Button()
        Me.FuncKey_10 = New System.Windows.Forms.Button()
        Me.GrpFuncKey = New System.Windows.Forms.Panel()
        Me.FuncKey_11 = New System.Windows.Forms.Button()
        Me.FuncKey_12 = New System.Windows.Forms.Button()
        Me.FuncKey_1 = New System.Windows.Forms.Button()
        Me.FuncKey_2 = New System.Windows.Forms.Button()
        Me.FuncKey_3 = New System.Windows.Forms.Button()
        Me.FuncKey_4 = New System.Windows.Forms.Button()
        Me.FuncKey_5 = New System.Windows.Forms.Button()
        Me.FuncKey_6 = New System.Windows.Forms.Button()
        Me.Pan_Top = New System.Windows.Forms.Panel()
        Me.TxtRemarks = New ZendeNo.Bp_TextBox()
        Me.TxtTaxSales = New System.Windows.Forms.TextBox()
        Me.TxtTaxIE = New System.Windows.Forms.TextBox()
        Me.TxtWsPrice3 = New ZendeNo.Bp_TextBox()
        Me.LblWsPrice3 = New System.Windows.Forms.Label()
        Me.TxtWsPrice2 = New ZendeNo.Bp_TextBox()
        Me.LblWsPrice2 = New System.Windows.Forms.Label()
        Me.TxtWsPrice1 = New ZendeNo.Bp_TextBox()
        Me.LblWsPrice1 = New System.Windows.Forms.Label()
        Me.TxtSellingType = New System.Windows.Forms.TextBox()
        Me.TxtNetCost = New System.Windows.Forms.TextBox()
        Me.LblNetCost = New System.Windows.Forms.Label()
        Me.TxtNetAmt = New System.Windows.Forms.TextBox()
        Me.LblNetAmt = New System.Windows.Forms.Label()
        Me.TxtQty = New ZendeNo.Bp_TextBox()
        Me.LblQty = New System.Windows.Forms.Label()
        Me.TxtItemType = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtBatchNo = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ChkBarPrint = New System.Windows.Forms.CheckBox()
        Me.TxtExpDt = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtPkdDt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtStock = New ZendeNo.Bp_TextBox()
        Me.LblStock = New System.Windows.Forms.Label()
        Me.TxtBatchCode = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtMrp = New ZendeNo.Bp_TextBox()
        Me.LblMRP = New System.Windows.Forms.Label()
        Me.TxtSelling = New ZendeNo.Bp_TextBox()
        Me.LblSelling = New System.Windows.Forms.Label()
        Me.TxtItemName = New ZendeNo.Bp_TextBox()
        Me.LblName = New System.Windows.Forms.Label()
        Me.TxtItemId = New ZendeNo.Bp_TextBox()
        Me.TxtItemCode = New System.Windows.Forms.TextBox()
        Me.LblUdId = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Pan_Bot = New System.Windows.Forms.Panel()
        Me.Lov_Recipe = New ZendeNo.Bp_Lov()
        Me.Pan_Fill.SuspendLayout()
        CType(Me.Bp_Item, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Lov.SuspendLayout()
        CType(Me.Lov_HoldTran_Dtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpFuncKey.SuspendLayout()
        Me.Pan_Top.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lblformhead
        '
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker2
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems2.iPoint = New Single() {0.0!, 0.003105590040204561!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems2
        Me.Lblformhead.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lblformhead.Enabled = False
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker1
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(885, 20)
        Me.Lblformhead.TabIndex = 57
        Me.Lblformhead.Text = "CButton1"
        '
        'Pan_Fill
        '
        Me.Pan_Fill.Controls.Add(Me.Bp_Item)
        Me.Pan_Fill.Location = New System.Drawing.Point(741, 26)
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.Size = New System.Drawing.Size(255, 146)
        Me.Pan_Fill.TabIndex = 60
        '
        'Bp_Item
        '
        Me.Bp_Item.Allow_Delete_Line_Item = True
        Me.Bp_Item.Allow_Edit_Qty = True
        Me.Bp_Item.Allow_Empty_Qty = True
        Me.Bp_Item.Allow_Focus_Zero_Mtr = False
        Me.Bp_Item.Allow_Focus_Zero_Qty = False
        Me.Bp_Item.Allow_Itemwise_SalesMan = False
        Me.Bp_Item.Allow_Line_Item_Maximum_Qty = 0.0R
        Me.Bp_Item.Allow_Neg_Qty = False
        Me.Bp_Item.AllowUserToAddRows = False
        Me.Bp_Item.AllowUserToDeleteRows = False
        Me.Bp_Item.AllowUserToOrderColumns = True
        Me.Bp_Item.AllowUserToResizeRows = False
        Me.Bp_Item.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Bp_Item.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Bp_Item.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Bp_Item.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn49, Me.DataGridViewTextBoxColumn48, Me.DataGridViewTextBoxColumn47, Me.DataGridViewTextBoxColumn46, Me.DataGridViewTextBoxColumn45, Me.DataGridViewTextBoxColumn43, Me.DataGridViewTextBoxColumn42, Me.DataGridViewTextBoxColumn40, Me.DataGridViewTextBoxColumn39, Me.DataGridViewTextBoxColumn37, Me.DataGridViewTextBoxColumn36, Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn32, Me.DataGridViewTextBoxColumn31, Me.DataGridViewTextBoxColumn235, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn227, Me.DataGridViewTextBoxColumn220, Me.DataGridViewTextBoxColumn213, Me.DataGridViewTextBoxColumn206, Me.DataGridViewTextBoxColumn281, Me.DataGridViewTextBoxColumn199, Me.DataGridViewTextBoxColumn192, Me.DataGridViewTextBoxColumn185, Me.DataGridViewTextBoxColumn178, Me.DataGridViewTextBoxColumn171, Me.DataGridViewTextBoxColumn164, Me.DataGridViewTextBoxColumn157, Me.DataGridViewTextBoxColumn150, Me.DataGridViewTextBoxColumn143, Me.DataGridViewTextBoxColumn136, Me.DataGridViewTextBoxColumn129, Me.DataGridViewTextBoxColumn122, Me.DataGridViewTextBoxColumn115, Me.DataGridViewTextBoxColumn108, Me.DataGridViewTextBoxColumn101, Me.DataGridViewTextBoxColumn94, Me.DataGridViewTextBoxColumn87, Me.DataGridViewTextBoxColumn80, Me.DataGridViewTextBoxColumn73, Me.DataGridViewTextBoxColumn65, Me.DataGridViewTextBoxColumn57, Me.DataGridViewTextBoxColumn50, Me.DataGridViewTextBoxColumn68, Me.DataGridViewTextBoxColumn61, Me.DataGridViewTextBoxColumn44, Me.DataGridViewTextBoxColumn41, Me.DataGridViewTextBoxColumn38, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn24, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn30})
        Me.Bp_Item.Define_RowCount = 200
        Me.Bp_Item.EnableHeadersVisualStyles = False
        Me.Bp_Item.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Bp_Item.Location = New System.Drawing.Point(3, 3)
        Me.Bp_Item.Name = "Bp_Item"
        Me.Bp_Item.Purchase_Type = 1
        Me.Bp_Item.Redraw = True
        Me.Bp_Item.Repack_PkdDt_Format = 0
        Me.Bp_Item.RowHeadersVisible = False
        Me.Bp_Item.Set_CurrentCellPosition = Nothing
        Me.Bp_Item.Size = New System.Drawing.Size(45, 77)
        Me.Bp_Item.StandardTab = True
        Me.Bp_Item.SwapRows = False
        Me.Bp_Item.TabIndex = 8
        Me.Bp_Item.Theme = ZendeNo.Cls_ColorTheme.Color_Theme.Leather
        Me.Bp_Item.Track_Current_Row = False
        Me.Bp_Item.Transaction_From_type = ClsTransaction.FromTransaction.Nt_None
        Me.Bp_Item.Transaction_type = ClsTransaction.Transaction.Nt_None
        '
        'DataGridViewTextBoxColumn49
        '
        Me.DataGridViewTextBoxColumn49.Name = "DataGridViewTextBoxColumn49"
        '
        'DataGridViewTextBoxColumn48
        '
        Me.DataGridViewTextBoxColumn48.Name = "DataGridViewTextBoxColumn48"
        '
        'DataGridViewTextBoxColumn47
        '
        Me.DataGridViewTextBoxColumn47.Name = "DataGridViewTextBoxColumn47"
        '
        'DataGridViewTextBoxColumn46
        '
        Me.DataGridViewTextBoxColumn46.Name = "DataGridViewTextBoxColumn46"
        '
        'DataGridViewTextBoxColumn45
        '
        Me.DataGridViewTextBoxColumn45.Name = "DataGridViewTextBoxColumn45"
        '
        'DataGridViewTextBoxColumn43
        '
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        '
        'DataGridViewTextBoxColumn42
        '
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        '
        'DataGridViewTextBoxColumn40
        '
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        '
        'DataGridViewTextBoxColumn39
        '
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        '
        'DataGridViewTextBoxColumn37
        '
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        '
        'DataGridViewTextBoxColumn235
        '
        Me.DataGridViewTextBoxColumn235.Name = "DataGridViewTextBoxColumn235"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn227
        '
        Me.DataGridViewTextBoxColumn227.Name = "DataGridViewTextBoxColumn227"
        '
        'DataGridViewTextBoxColumn220
        '
        Me.DataGridViewTextBoxColumn220.Name = "DataGridViewTextBoxColumn220"
        '
        'DataGridViewTextBoxColumn213
        '
        Me.DataGridViewTextBoxColumn213.Name = "DataGridViewTextBoxColumn213"
        '
        'DataGridViewTextBoxColumn206
        '
        Me.DataGridViewTextBoxColumn206.Name = "DataGridViewTextBoxColumn206"
        '
        'DataGridViewTextBoxColumn281
        '
        Me.DataGridViewTextBoxColumn281.Name = "DataGridViewTextBoxColumn281"
        '
        'DataGridViewTextBoxColumn199
        '
        Me.DataGridViewTextBoxColumn199.Name = "DataGridViewTextBoxColumn199"
        '
        'DataGridViewTextBoxColumn192
        '
        Me.DataGridViewTextBoxColumn192.Name = "DataGridViewTextBoxColumn192"
        '
        'DataGridViewTextBoxColumn185
        '
        Me.DataGridViewTextBoxColumn185.Name = "DataGridViewTextBoxColumn185"
        '
        'DataGridViewTextBoxColumn178
        '
        Me.DataGridViewTextBoxColumn178.Name = "DataGridViewTextBoxColumn178"
        '
        'DataGridViewTextBoxColumn171
        '
        Me.DataGridViewTextBoxColumn171.Name = "DataGridViewTextBoxColumn171"
        '
        'DataGridViewTextBoxColumn164
        '
        Me.DataGridViewTextBoxColumn164.Name = "DataGridViewTextBoxColumn164"
        '
        'DataGridViewTextBoxColumn157
        '
        Me.DataGridViewTextBoxColumn157.Name = "DataGridViewTextBoxColumn157"
        '
        'DataGridViewTextBoxColumn150
        '
        Me.DataGridViewTextBoxColumn150.Name = "DataGridViewTextBoxColumn150"
        '
        'DataGridViewTextBoxColumn143
        '
        Me.DataGridViewTextBoxColumn143.Name = "DataGridViewTextBoxColumn143"
        '
        'DataGridViewTextBoxColumn136
        '
        Me.DataGridViewTextBoxColumn136.Name = "DataGridViewTextBoxColumn136"
        '
        'DataGridViewTextBoxColumn129
        '
        Me.DataGridViewTextBoxColumn129.Name = "DataGridViewTextBoxColumn129"
        '
        'DataGridViewTextBoxColumn122
        '
        Me.DataGridViewTextBoxColumn122.Name = "DataGridViewTextBoxColumn122"
        '
        'DataGridViewTextBoxColumn115
        '
        Me.DataGridViewTextBoxColumn115.Name = "DataGridViewTextBoxColumn115"
        '
        'DataGridViewTextBoxColumn108
        '
        Me.DataGridViewTextBoxColumn108.Name = "DataGridViewTextBoxColumn108"
        '
        'DataGridViewTextBoxColumn101
        '
        Me.DataGridViewTextBoxColumn101.Name = "DataGridViewTextBoxColumn101"
        '
        'DataGridViewTextBoxColumn94
        '
        Me.DataGridViewTextBoxColumn94.Name = "DataGridViewTextBoxColumn94"
        '
        'DataGridViewTextBoxColumn87
        '
        Me.DataGridViewTextBoxColumn87.Name = "DataGridViewTextBoxColumn87"
        '
        'DataGridViewTextBoxColumn80
        '
        Me.DataGridViewTextBoxColumn80.Name = "DataGridViewTextBoxColumn80"
        '
        'DataGridViewTextBoxColumn73
        '
        Me.DataGridViewTextBoxColumn73.Name = "DataGridViewTextBoxColumn73"
        '
        'DataGridViewTextBoxColumn65
        '
        Me.DataGridViewTextBoxColumn65.Name = "DataGridViewTextBoxColumn65"
        '
        'DataGridViewTextBoxColumn57
        '
        Me.DataGridViewTextBoxColumn57.Name = "DataGridViewTextBoxColumn57"
        '
        'DataGridViewTextBoxColumn50
        '
        Me.DataGridViewTextBoxColumn50.Name = "DataGridViewTextBoxColumn50"
        '
        'DataGridViewTextBoxColumn68
        '
        Me.DataGridViewTextBoxColumn68.Name = "DataGridViewTextBoxColumn68"
        '
        'DataGridViewTextBoxColumn61
        '
        Me.DataGridViewTextBoxColumn61.Name = "DataGridViewTextBoxColumn61"
        '
        'DataGridViewTextBoxColumn44
        '
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        '
        'DataGridViewTextBoxColumn41
        '
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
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
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn30
        '
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        '
        'Pan_Lov
        '
        Me.Pan_Lov.Controls.Add(Me.Lov_Recipe)
        Me.Pan_Lov.Controls.Add(Me.Lov_Batch)
        Me.Pan_Lov.Controls.Add(Me.Lov_HoldTran_Dtl)
        Me.Pan_Lov.Controls.Add(Me.Lov_HoldTran)
        Me.Pan_Lov.Controls.Add(Me.Lov_Item)
        Me.Pan_Lov.Location = New System.Drawing.Point(596, 178)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(363, 223)
        Me.Pan_Lov.TabIndex = 61
        Me.Pan_Lov.Visible = False
        '
        'Lov_Batch
        '
        Me.Lov_Batch.Allow_Ctrl_Enter = False
        Me.Lov_Batch.Allow_Delete = False
        Me.Lov_Batch.Auto_Expand = False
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
        Me.Lov_Batch.Location = New System.Drawing.Point(3, 5)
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
        Me.Lov_Batch.TabIndex = 8
        Me.Lov_Batch.Touch_Screen = False
        Me.Lov_Batch.Visible = False
        Me.Lov_Batch.Width = CType(238, Long)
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
        Me.Lov_HoldTran.Auto_Expand = False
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
        Me.Lov_HoldTran.Height = CType(35, Long)
        Me.Lov_HoldTran.Location = New System.Drawing.Point(3, 85)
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
        Me.Lov_HoldTran.Width = CType(238, Long)
        '
        'Lov_Item
        '
        Me.Lov_Item.Allow_Ctrl_Enter = False
        Me.Lov_Item.Allow_Delete = False
        Me.Lov_Item.Auto_Expand = False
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
        Me.Lov_Item.Width = CType(238, Long)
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
        Me.FuncKey_7.Image = Global.Mibevan.My.Resources.Resources.Func_07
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
        Me.FuncKey_8.Image = Global.Mibevan.My.Resources.Resources.Func_08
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
        Me.FuncKey_9.Image = Global.Mibevan.My.Resources.Resources.Func_09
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
        Me.FuncKey_10.Image = Global.Mibevan.My.Resources.Resources.Func_10
        Me.FuncKey_10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_10.Location = New System.Drawing.Point(1010, 2)
        Me.FuncKey_10.Name = "FuncKey_10"
        Me.FuncKey_10.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_10.TabIndex = 23
        Me.FuncKey_10.TabStop = False
        Me.FuncKey_10.UseVisualStyleBackColor = False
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(2, 461)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 62
        '
        'FuncKey_11
        '
        Me.FuncKey_11.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.FuncKey_11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_11.Image = Global.Mibevan.My.Resources.Resources.Func_11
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
        Me.FuncKey_12.Image = Global.Mibevan.My.Resources.Resources.Func_12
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
        Me.FuncKey_1.Image = Global.Mibevan.My.Resources.Resources.Func_01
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
        Me.FuncKey_2.Image = Global.Mibevan.My.Resources.Resources.Func_02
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
        Me.FuncKey_3.Image = Global.Mibevan.My.Resources.Resources.Func_03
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
        Me.FuncKey_4.Image = Global.Mibevan.My.Resources.Resources.Func_04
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
        Me.FuncKey_5.Image = Global.Mibevan.My.Resources.Resources.Func_05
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
        Me.FuncKey_6.Image = Global.Mibevan.My.Resources.Resources.Func_06
        Me.FuncKey_6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_6.Location = New System.Drawing.Point(593, 1)
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_6.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_6.TabIndex = 19
        Me.FuncKey_6.TabStop = False
        Me.FuncKey_6.UseVisualStyleBackColor = False
        '
        'Pan_Top
        '
        Me.Pan_Top.Controls.Add(Me.TxtRemarks)
        Me.Pan_Top.Controls.Add(Me.TxtTaxSales)
        Me.Pan_Top.Controls.Add(Me.TxtTaxIE)
        Me.Pan_Top.Controls.Add(Me.TxtWsPrice3)
        Me.Pan_Top.Controls.Add(Me.LblWsPrice3)
        Me.Pan_Top.Controls.Add(Me.TxtWsPrice2)
        Me.Pan_Top.Controls.Add(Me.LblWsPrice2)
        Me.Pan_Top.Controls.Add(Me.TxtWsPrice1)
        Me.Pan_Top.Controls.Add(Me.LblWsPrice1)
        Me.Pan_Top.Controls.Add(Me.TxtSellingType)
        Me.Pan_Top.Controls.Add(Me.TxtNetCost)
        Me.Pan_Top.Controls.Add(Me.LblNetCost)
        Me.Pan_Top.Controls.Add(Me.TxtNetAmt)
        Me.Pan_Top.Controls.Add(Me.LblNetAmt)
        Me.Pan_Top.Controls.Add(Me.TxtQty)
        Me.Pan_Top.Controls.Add(Me.LblQty)
        Me.Pan_Top.Controls.Add(Me.TxtItemType)
        Me.Pan_Top.Controls.Add(Me.Label10)
        Me.Pan_Top.Controls.Add(Me.TxtBatchNo)
        Me.Pan_Top.Controls.Add(Me.Label9)
        Me.Pan_Top.Controls.Add(Me.ChkBarPrint)
        Me.Pan_Top.Controls.Add(Me.TxtExpDt)
        Me.Pan_Top.Controls.Add(Me.Label8)
        Me.Pan_Top.Controls.Add(Me.TxtPkdDt)
        Me.Pan_Top.Controls.Add(Me.Label7)
        Me.Pan_Top.Controls.Add(Me.TxtStock)
        Me.Pan_Top.Controls.Add(Me.LblStock)
        Me.Pan_Top.Controls.Add(Me.TxtBatchCode)
        Me.Pan_Top.Controls.Add(Me.Label6)
        Me.Pan_Top.Controls.Add(Me.TxtMrp)
        Me.Pan_Top.Controls.Add(Me.LblMRP)
        Me.Pan_Top.Controls.Add(Me.TxtSelling)
        Me.Pan_Top.Controls.Add(Me.LblSelling)
        Me.Pan_Top.Controls.Add(Me.TxtItemName)
        Me.Pan_Top.Controls.Add(Me.LblName)
        Me.Pan_Top.Controls.Add(Me.TxtItemId)
        Me.Pan_Top.Controls.Add(Me.TxtItemCode)
        Me.Pan_Top.Controls.Add(Me.LblUdId)
        Me.Pan_Top.Controls.Add(Me.Label1)
        Me.Pan_Top.Location = New System.Drawing.Point(14, 26)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(724, 146)
        Me.Pan_Top.TabIndex = 58
        '
        'TxtRemarks
        '
        Me.TxtRemarks.After_Date = New Date(CType(0, Long))
        Me.TxtRemarks.After_Days = -1
        Me.TxtRemarks.Allow_Minus = False
        Me.TxtRemarks.Allow_UpperCase = False
        Me.TxtRemarks.AllowDouble_Quote = False
        Me.TxtRemarks.AllowSingle_Quote = False
        Me.TxtRemarks.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtRemarks.Before_Date = New Date(CType(0, Long))
        Me.TxtRemarks.Before_Days = -1
        Me.TxtRemarks.Date_Validation_Error_Msg = ""
        Me.TxtRemarks.Date_Validation_Error_Msg_Title = ""
        Me.TxtRemarks.DecimalPlace = 0
        Me.TxtRemarks.DecimalRoundOff = 1
        Me.TxtRemarks.DownKey_Move_NextControl = True
        Me.TxtRemarks.EnterKey_Move_NextControl = True
        Me.TxtRemarks.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRemarks.ForeColor = System.Drawing.Color.Gray
        Me.TxtRemarks.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alphanumeric
        Me.TxtRemarks.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtRemarks.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtRemarks.Help_Message_Text = ""
        Me.TxtRemarks.Location = New System.Drawing.Point(239, 11)
        Me.TxtRemarks.MaimumValue = 0R
        Me.TxtRemarks.Name = "TxtRemarks"
        Me.TxtRemarks.Regional_Language = ""
        Me.TxtRemarks.Restrict_Background_Color = False
        Me.TxtRemarks.Size = New System.Drawing.Size(212, 22)
        Me.TxtRemarks.TabIndex = 122
        Me.TxtRemarks.TabStop = False
        Me.TxtRemarks.TextBackColor = System.Drawing.Color.White
        Me.TxtRemarks.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtRemarks.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtRemarks.TextForeColor = System.Drawing.Color.Black
        Me.TxtRemarks.UpKey_Move_NextControl = True
        Me.TxtRemarks.Visible = False
        Me.TxtRemarks.WaterMark_Text = "Remarks :"
        '
        'TxtTaxSales
        '
        Me.TxtTaxSales.Location = New System.Drawing.Point(509, 123)
        Me.TxtTaxSales.Name = "TxtTaxSales"
        Me.TxtTaxSales.Size = New System.Drawing.Size(50, 20)
        Me.TxtTaxSales.TabIndex = 121
        Me.TxtTaxSales.Visible = False
        '
        'TxtTaxIE
        '
        Me.TxtTaxIE.Location = New System.Drawing.Point(543, 119)
        Me.TxtTaxIE.Name = "TxtTaxIE"
        Me.TxtTaxIE.Size = New System.Drawing.Size(50, 20)
        Me.TxtTaxIE.TabIndex = 120
        Me.TxtTaxIE.Visible = False
        '
        'TxtWsPrice3
        '
        Me.TxtWsPrice3.After_Date = New Date(CType(0, Long))
        Me.TxtWsPrice3.After_Days = -1
        Me.TxtWsPrice3.Allow_Minus = False
        Me.TxtWsPrice3.Allow_UpperCase = False
        Me.TxtWsPrice3.AllowDouble_Quote = False
        Me.TxtWsPrice3.AllowSingle_Quote = False
        Me.TxtWsPrice3.Before_Date = New Date(CType(0, Long))
        Me.TxtWsPrice3.Before_Days = -1
        Me.TxtWsPrice3.Date_Validation_Error_Msg = ""
        Me.TxtWsPrice3.Date_Validation_Error_Msg_Title = ""
        Me.TxtWsPrice3.DecimalPlace = 2
        Me.TxtWsPrice3.DecimalRoundOff = 1
        Me.TxtWsPrice3.DownKey_Move_NextControl = True
        Me.TxtWsPrice3.EnterKey_Move_NextControl = True
        Me.TxtWsPrice3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtWsPrice3.ForeColor = System.Drawing.Color.Gray
        Me.TxtWsPrice3.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtWsPrice3.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtWsPrice3.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtWsPrice3.Help_Message_Text = ""
        Me.TxtWsPrice3.Location = New System.Drawing.Point(320, 119)
        Me.TxtWsPrice3.MaimumValue = 0R
        Me.TxtWsPrice3.Name = "TxtWsPrice3"
        Me.TxtWsPrice3.Regional_Language = ""
        Me.TxtWsPrice3.Restrict_Background_Color = False
        Me.TxtWsPrice3.ShortcutsEnabled = False
        Me.TxtWsPrice3.Size = New System.Drawing.Size(140, 21)
        Me.TxtWsPrice3.TabIndex = 118
        Me.TxtWsPrice3.TabStop = False
        Me.TxtWsPrice3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtWsPrice3.TextBackColor = System.Drawing.Color.White
        Me.TxtWsPrice3.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtWsPrice3.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtWsPrice3.TextForeColor = System.Drawing.Color.Black
        Me.TxtWsPrice3.UpKey_Move_NextControl = True
        Me.TxtWsPrice3.Visible = False
        Me.TxtWsPrice3.WaterMark_Text = ""
        '
        'LblWsPrice3
        '
        Me.LblWsPrice3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWsPrice3.Location = New System.Drawing.Point(236, 119)
        Me.LblWsPrice3.Name = "LblWsPrice3"
        Me.LblWsPrice3.Size = New System.Drawing.Size(78, 21)
        Me.LblWsPrice3.TabIndex = 119
        Me.LblWsPrice3.Text = "W.S Price 3"
        Me.LblWsPrice3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblWsPrice3.Visible = False
        '
        'TxtWsPrice2
        '
        Me.TxtWsPrice2.After_Date = New Date(CType(0, Long))
        Me.TxtWsPrice2.After_Days = -1
        Me.TxtWsPrice2.Allow_Minus = False
        Me.TxtWsPrice2.Allow_UpperCase = False
        Me.TxtWsPrice2.AllowDouble_Quote = False
        Me.TxtWsPrice2.AllowSingle_Quote = False
        Me.TxtWsPrice2.Before_Date = New Date(CType(0, Long))
        Me.TxtWsPrice2.Before_Days = -1
        Me.TxtWsPrice2.Date_Validation_Error_Msg = ""
        Me.TxtWsPrice2.Date_Validation_Error_Msg_Title = ""
        Me.TxtWsPrice2.DecimalPlace = 2
        Me.TxtWsPrice2.DecimalRoundOff = 1
        Me.TxtWsPrice2.DownKey_Move_NextControl = True
        Me.TxtWsPrice2.EnterKey_Move_NextControl = True
        Me.TxtWsPrice2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtWsPrice2.ForeColor = System.Drawing.Color.Gray
        Me.TxtWsPrice2.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtWsPrice2.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtWsPrice2.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtWsPrice2.Help_Message_Text = ""
        Me.TxtWsPrice2.Location = New System.Drawing.Point(320, 92)
        Me.TxtWsPrice2.MaimumValue = 0R
        Me.TxtWsPrice2.Name = "TxtWsPrice2"
        Me.TxtWsPrice2.Regional_Language = ""
        Me.TxtWsPrice2.Restrict_Background_Color = False
        Me.TxtWsPrice2.ShortcutsEnabled = False
        Me.TxtWsPrice2.Size = New System.Drawing.Size(140, 21)
        Me.TxtWsPrice2.TabIndex = 116
        Me.TxtWsPrice2.TabStop = False
        Me.TxtWsPrice2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtWsPrice2.TextBackColor = System.Drawing.Color.White
        Me.TxtWsPrice2.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtWsPrice2.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtWsPrice2.TextForeColor = System.Drawing.Color.Black
        Me.TxtWsPrice2.UpKey_Move_NextControl = True
        Me.TxtWsPrice2.Visible = False
        Me.TxtWsPrice2.WaterMark_Text = ""
        '
        'LblWsPrice2
        '
        Me.LblWsPrice2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWsPrice2.Location = New System.Drawing.Point(236, 92)
        Me.LblWsPrice2.Name = "LblWsPrice2"
        Me.LblWsPrice2.Size = New System.Drawing.Size(78, 21)
        Me.LblWsPrice2.TabIndex = 117
        Me.LblWsPrice2.Text = "W.S Price 2"
        Me.LblWsPrice2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblWsPrice2.Visible = False
        '
        'TxtWsPrice1
        '
        Me.TxtWsPrice1.After_Date = New Date(CType(0, Long))
        Me.TxtWsPrice1.After_Days = -1
        Me.TxtWsPrice1.Allow_Minus = False
        Me.TxtWsPrice1.Allow_UpperCase = False
        Me.TxtWsPrice1.AllowDouble_Quote = False
        Me.TxtWsPrice1.AllowSingle_Quote = False
        Me.TxtWsPrice1.Before_Date = New Date(CType(0, Long))
        Me.TxtWsPrice1.Before_Days = -1
        Me.TxtWsPrice1.Date_Validation_Error_Msg = ""
        Me.TxtWsPrice1.Date_Validation_Error_Msg_Title = ""
        Me.TxtWsPrice1.DecimalPlace = 2
        Me.TxtWsPrice1.DecimalRoundOff = 1
        Me.TxtWsPrice1.DownKey_Move_NextControl = True
        Me.TxtWsPrice1.EnterKey_Move_NextControl = True
        Me.TxtWsPrice1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtWsPrice1.ForeColor = System.Drawing.Color.Gray
        Me.TxtWsPrice1.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtWsPrice1.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtWsPrice1.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtWsPrice1.Help_Message_Text = ""
        Me.TxtWsPrice1.Location = New System.Drawing.Point(320, 65)
        Me.TxtWsPrice1.MaimumValue = 0R
        Me.TxtWsPrice1.Name = "TxtWsPrice1"
        Me.TxtWsPrice1.Regional_Language = ""
        Me.TxtWsPrice1.Restrict_Background_Color = False
        Me.TxtWsPrice1.ShortcutsEnabled = False
        Me.TxtWsPrice1.Size = New System.Drawing.Size(140, 21)
        Me.TxtWsPrice1.TabIndex = 114
        Me.TxtWsPrice1.TabStop = False
        Me.TxtWsPrice1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtWsPrice1.TextBackColor = System.Drawing.Color.White
        Me.TxtWsPrice1.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtWsPrice1.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtWsPrice1.TextForeColor = System.Drawing.Color.Black
        Me.TxtWsPrice1.UpKey_Move_NextControl = True
        Me.TxtWsPrice1.Visible = False
        Me.TxtWsPrice1.WaterMark_Text = ""
        '
        'LblWsPrice1
        '
        Me.LblWsPrice1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWsPrice1.Location = New System.Drawing.Point(236, 65)
        Me.LblWsPrice1.Name = "LblWsPrice1"
        Me.LblWsPrice1.Size = New System.Drawing.Size(78, 21)
        Me.LblWsPrice1.TabIndex = 115
        Me.LblWsPrice1.Text = "W.S Price 1"
        Me.LblWsPrice1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblWsPrice1.Visible = False
        '
        'TxtSellingType
        '
        Me.TxtSellingType.Location = New System.Drawing.Point(652, 92)
        Me.TxtSellingType.Name = "TxtSellingType"
        Me.TxtSellingType.Size = New System.Drawing.Size(50, 20)
        Me.TxtSellingType.TabIndex = 113
        Me.TxtSellingType.Visible = False
        '
        'TxtNetCost
        '
        Me.TxtNetCost.Location = New System.Drawing.Point(525, 92)
        Me.TxtNetCost.Name = "TxtNetCost"
        Me.TxtNetCost.ReadOnly = True
        Me.TxtNetCost.Size = New System.Drawing.Size(140, 20)
        Me.TxtNetCost.TabIndex = 112
        Me.TxtNetCost.TabStop = False
        Me.TxtNetCost.Visible = False
        '
        'LblNetCost
        '
        Me.LblNetCost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNetCost.Location = New System.Drawing.Point(462, 92)
        Me.LblNetCost.Name = "LblNetCost"
        Me.LblNetCost.Size = New System.Drawing.Size(57, 21)
        Me.LblNetCost.TabIndex = 111
        Me.LblNetCost.Text = "Net Cost"
        Me.LblNetCost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblNetCost.Visible = False
        '
        'TxtNetAmt
        '
        Me.TxtNetAmt.Location = New System.Drawing.Point(525, 65)
        Me.TxtNetAmt.Name = "TxtNetAmt"
        Me.TxtNetAmt.ReadOnly = True
        Me.TxtNetAmt.Size = New System.Drawing.Size(139, 20)
        Me.TxtNetAmt.TabIndex = 110
        Me.TxtNetAmt.TabStop = False
        Me.TxtNetAmt.Visible = False
        '
        'LblNetAmt
        '
        Me.LblNetAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNetAmt.Location = New System.Drawing.Point(462, 65)
        Me.LblNetAmt.Name = "LblNetAmt"
        Me.LblNetAmt.Size = New System.Drawing.Size(57, 21)
        Me.LblNetAmt.TabIndex = 109
        Me.LblNetAmt.Text = "Net Amt"
        Me.LblNetAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblNetAmt.Visible = False
        '
        'TxtQty
        '
        Me.TxtQty.After_Date = New Date(CType(0, Long))
        Me.TxtQty.After_Days = -1
        Me.TxtQty.Allow_Minus = False
        Me.TxtQty.Allow_UpperCase = False
        Me.TxtQty.AllowDouble_Quote = False
        Me.TxtQty.AllowSingle_Quote = False
        Me.TxtQty.Before_Date = New Date(CType(0, Long))
        Me.TxtQty.Before_Days = -1
        Me.TxtQty.Date_Validation_Error_Msg = ""
        Me.TxtQty.Date_Validation_Error_Msg_Title = ""
        Me.TxtQty.DecimalPlace = 2
        Me.TxtQty.DecimalRoundOff = 1
        Me.TxtQty.DownKey_Move_NextControl = True
        Me.TxtQty.EnterKey_Move_NextControl = True
        Me.TxtQty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtQty.ForeColor = System.Drawing.Color.Gray
        Me.TxtQty.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtQty.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtQty.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtQty.Help_Message_Text = ""
        Me.TxtQty.Location = New System.Drawing.Point(525, 12)
        Me.TxtQty.MaimumValue = 0R
        Me.TxtQty.Name = "TxtQty"
        Me.TxtQty.Regional_Language = ""
        Me.TxtQty.Restrict_Background_Color = False
        Me.TxtQty.ShortcutsEnabled = False
        Me.TxtQty.Size = New System.Drawing.Size(140, 21)
        Me.TxtQty.TabIndex = 86
        Me.TxtQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtQty.TextBackColor = System.Drawing.Color.White
        Me.TxtQty.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtQty.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtQty.TextForeColor = System.Drawing.Color.Black
        Me.TxtQty.UpKey_Move_NextControl = True
        Me.TxtQty.Visible = False
        Me.TxtQty.WaterMark_Text = ""
        '
        'LblQty
        '
        Me.LblQty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQty.Location = New System.Drawing.Point(441, 12)
        Me.LblQty.Name = "LblQty"
        Me.LblQty.Size = New System.Drawing.Size(78, 21)
        Me.LblQty.TabIndex = 108
        Me.LblQty.Text = "Qty"
        Me.LblQty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblQty.Visible = False
        '
        'TxtItemType
        '
        Me.TxtItemType.Location = New System.Drawing.Point(652, 3)
        Me.TxtItemType.Name = "TxtItemType"
        Me.TxtItemType.Size = New System.Drawing.Size(50, 20)
        Me.TxtItemType.TabIndex = 106
        Me.TxtItemType.Visible = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(579, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(69, 13)
        Me.Label10.TabIndex = 105
        Me.Label10.Text = "Item Type"
        Me.Label10.Visible = False
        '
        'TxtBatchNo
        '
        Me.TxtBatchNo.Location = New System.Drawing.Point(652, 123)
        Me.TxtBatchNo.Name = "TxtBatchNo"
        Me.TxtBatchNo.Size = New System.Drawing.Size(50, 20)
        Me.TxtBatchNo.TabIndex = 104
        Me.TxtBatchNo.Visible = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(599, 123)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 13)
        Me.Label9.TabIndex = 103
        Me.Label9.Text = "Batch"
        Me.Label9.Visible = False
        '
        'ChkBarPrint
        '
        Me.ChkBarPrint.Checked = True
        Me.ChkBarPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBarPrint.Location = New System.Drawing.Point(435, 3)
        Me.ChkBarPrint.Name = "ChkBarPrint"
        Me.ChkBarPrint.Size = New System.Drawing.Size(91, 21)
        Me.ChkBarPrint.TabIndex = 84
        Me.ChkBarPrint.TabStop = False
        Me.ChkBarPrint.Text = "Barcode Print"
        Me.ChkBarPrint.UseVisualStyleBackColor = True
        Me.ChkBarPrint.Visible = False
        '
        'TxtExpDt
        '
        Me.TxtExpDt.Location = New System.Drawing.Point(652, 104)
        Me.TxtExpDt.Name = "TxtExpDt"
        Me.TxtExpDt.Size = New System.Drawing.Size(50, 20)
        Me.TxtExpDt.TabIndex = 102
        Me.TxtExpDt.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(599, 104)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 101
        Me.Label8.Text = "ExpDt"
        Me.Label8.Visible = False
        '
        'TxtPkdDt
        '
        Me.TxtPkdDt.Location = New System.Drawing.Point(652, 24)
        Me.TxtPkdDt.Name = "TxtPkdDt"
        Me.TxtPkdDt.Size = New System.Drawing.Size(50, 20)
        Me.TxtPkdDt.TabIndex = 100
        Me.TxtPkdDt.Visible = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(599, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 13)
        Me.Label7.TabIndex = 99
        Me.Label7.Text = "PkdDt"
        Me.Label7.Visible = False
        '
        'TxtStock
        '
        Me.TxtStock.After_Date = New Date(CType(0, Long))
        Me.TxtStock.After_Days = -1
        Me.TxtStock.Allow_Minus = False
        Me.TxtStock.Allow_UpperCase = False
        Me.TxtStock.AllowDouble_Quote = False
        Me.TxtStock.AllowSingle_Quote = False
        Me.TxtStock.Before_Date = New Date(CType(0, Long))
        Me.TxtStock.Before_Days = -1
        Me.TxtStock.Date_Validation_Error_Msg = ""
        Me.TxtStock.Date_Validation_Error_Msg_Title = ""
        Me.TxtStock.DecimalPlace = 2
        Me.TxtStock.DecimalRoundOff = 1
        Me.TxtStock.DownKey_Move_NextControl = True
        Me.TxtStock.EnterKey_Move_NextControl = True
        Me.TxtStock.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtStock.ForeColor = System.Drawing.Color.Gray
        Me.TxtStock.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtStock.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtStock.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtStock.Help_Message_Text = ""
        Me.TxtStock.Location = New System.Drawing.Point(80, 119)
        Me.TxtStock.MaimumValue = 0R
        Me.TxtStock.Name = "TxtStock"
        Me.TxtStock.Regional_Language = ""
        Me.TxtStock.Restrict_Background_Color = False
        Me.TxtStock.ShortcutsEnabled = False
        Me.TxtStock.Size = New System.Drawing.Size(140, 21)
        Me.TxtStock.TabIndex = 97
        Me.TxtStock.TabStop = False
        Me.TxtStock.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtStock.TextBackColor = System.Drawing.Color.White
        Me.TxtStock.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtStock.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtStock.TextForeColor = System.Drawing.Color.Black
        Me.TxtStock.UpKey_Move_NextControl = True
        Me.TxtStock.Visible = False
        Me.TxtStock.WaterMark_Text = ""
        '
        'LblStock
        '
        Me.LblStock.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStock.Location = New System.Drawing.Point(6, 119)
        Me.LblStock.Name = "LblStock"
        Me.LblStock.Size = New System.Drawing.Size(68, 21)
        Me.LblStock.TabIndex = 98
        Me.LblStock.Text = "Stock"
        Me.LblStock.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblStock.Visible = False
        '
        'TxtBatchCode
        '
        Me.TxtBatchCode.Location = New System.Drawing.Point(652, 71)
        Me.TxtBatchCode.Name = "TxtBatchCode"
        Me.TxtBatchCode.Size = New System.Drawing.Size(50, 20)
        Me.TxtBatchCode.TabIndex = 96
        Me.TxtBatchCode.Visible = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(603, 71)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 95
        Me.Label6.Text = "Batch Code"
        Me.Label6.Visible = False
        '
        'TxtMrp
        '
        Me.TxtMrp.After_Date = New Date(CType(0, Long))
        Me.TxtMrp.After_Days = -1
        Me.TxtMrp.Allow_Minus = False
        Me.TxtMrp.Allow_UpperCase = False
        Me.TxtMrp.AllowDouble_Quote = False
        Me.TxtMrp.AllowSingle_Quote = False
        Me.TxtMrp.Before_Date = New Date(CType(0, Long))
        Me.TxtMrp.Before_Days = -1
        Me.TxtMrp.Date_Validation_Error_Msg = ""
        Me.TxtMrp.Date_Validation_Error_Msg_Title = ""
        Me.TxtMrp.DecimalPlace = 2
        Me.TxtMrp.DecimalRoundOff = 1
        Me.TxtMrp.DownKey_Move_NextControl = True
        Me.TxtMrp.EnterKey_Move_NextControl = True
        Me.TxtMrp.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMrp.ForeColor = System.Drawing.Color.Gray
        Me.TxtMrp.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtMrp.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtMrp.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtMrp.Help_Message_Text = ""
        Me.TxtMrp.Location = New System.Drawing.Point(80, 92)
        Me.TxtMrp.MaimumValue = 0R
        Me.TxtMrp.Name = "TxtMrp"
        Me.TxtMrp.Regional_Language = ""
        Me.TxtMrp.Restrict_Background_Color = False
        Me.TxtMrp.ShortcutsEnabled = False
        Me.TxtMrp.Size = New System.Drawing.Size(140, 21)
        Me.TxtMrp.TabIndex = 93
        Me.TxtMrp.TabStop = False
        Me.TxtMrp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtMrp.TextBackColor = System.Drawing.Color.White
        Me.TxtMrp.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtMrp.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtMrp.TextForeColor = System.Drawing.Color.Black
        Me.TxtMrp.UpKey_Move_NextControl = True
        Me.TxtMrp.Visible = False
        Me.TxtMrp.WaterMark_Text = ""
        '
        'LblMRP
        '
        Me.LblMRP.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMRP.Location = New System.Drawing.Point(6, 92)
        Me.LblMRP.Name = "LblMRP"
        Me.LblMRP.Size = New System.Drawing.Size(68, 21)
        Me.LblMRP.TabIndex = 94
        Me.LblMRP.Text = "Mrp"
        Me.LblMRP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblMRP.Visible = False
        '
        'TxtSelling
        '
        Me.TxtSelling.After_Date = New Date(CType(0, Long))
        Me.TxtSelling.After_Days = -1
        Me.TxtSelling.Allow_Minus = False
        Me.TxtSelling.Allow_UpperCase = False
        Me.TxtSelling.AllowDouble_Quote = False
        Me.TxtSelling.AllowSingle_Quote = False
        Me.TxtSelling.Before_Date = New Date(CType(0, Long))
        Me.TxtSelling.Before_Days = -1
        Me.TxtSelling.Date_Validation_Error_Msg = ""
        Me.TxtSelling.Date_Validation_Error_Msg_Title = ""
        Me.TxtSelling.DecimalPlace = 2
        Me.TxtSelling.DecimalRoundOff = 1
        Me.TxtSelling.DownKey_Move_NextControl = True
        Me.TxtSelling.EnterKey_Move_NextControl = True
        Me.TxtSelling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSelling.ForeColor = System.Drawing.Color.Gray
        Me.TxtSelling.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric
        Me.TxtSelling.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtSelling.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtSelling.Help_Message_Text = ""
        Me.TxtSelling.Location = New System.Drawing.Point(80, 65)
        Me.TxtSelling.MaimumValue = 0R
        Me.TxtSelling.Name = "TxtSelling"
        Me.TxtSelling.Regional_Language = ""
        Me.TxtSelling.Restrict_Background_Color = False
        Me.TxtSelling.ShortcutsEnabled = False
        Me.TxtSelling.Size = New System.Drawing.Size(140, 21)
        Me.TxtSelling.TabIndex = 91
        Me.TxtSelling.TabStop = False
        Me.TxtSelling.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtSelling.TextBackColor = System.Drawing.Color.White
        Me.TxtSelling.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtSelling.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtSelling.TextForeColor = System.Drawing.Color.Black
        Me.TxtSelling.UpKey_Move_NextControl = True
        Me.TxtSelling.Visible = False
        Me.TxtSelling.WaterMark_Text = ""
        '
        'LblSelling
        '
        Me.LblSelling.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSelling.Location = New System.Drawing.Point(6, 65)
        Me.LblSelling.Name = "LblSelling"
        Me.LblSelling.Size = New System.Drawing.Size(68, 21)
        Me.LblSelling.TabIndex = 92
        Me.LblSelling.Text = "Selling"
        Me.LblSelling.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblSelling.Visible = False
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
        Me.TxtItemName.DecimalRoundOff = 1
        Me.TxtItemName.DownKey_Move_NextControl = True
        Me.TxtItemName.EnterKey_Move_NextControl = True
        Me.TxtItemName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemName.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alphanumeric
        Me.TxtItemName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemName.Help_Message_Text = ""
        Me.TxtItemName.Location = New System.Drawing.Point(80, 38)
        Me.TxtItemName.MaimumValue = 0R
        Me.TxtItemName.Name = "TxtItemName"
        Me.TxtItemName.Regional_Language = ""
        Me.TxtItemName.Restrict_Background_Color = False
        Me.TxtItemName.Size = New System.Drawing.Size(585, 21)
        Me.TxtItemName.TabIndex = 87
        Me.TxtItemName.TabStop = False
        Me.TxtItemName.TextBackColor = System.Drawing.Color.White
        Me.TxtItemName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemName.TextForeColor = System.Drawing.Color.Black
        Me.TxtItemName.UpKey_Move_NextControl = True
        Me.TxtItemName.Visible = False
        Me.TxtItemName.WaterMark_Text = ""
        '
        'LblName
        '
        Me.LblName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.Location = New System.Drawing.Point(6, 38)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(68, 21)
        Me.LblName.TabIndex = 90
        Me.LblName.Text = "Name"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblName.Visible = False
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
        Me.TxtItemId.DecimalRoundOff = 1
        Me.TxtItemId.DownKey_Move_NextControl = True
        Me.TxtItemId.EnterKey_Move_NextControl = True
        Me.TxtItemId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtItemId.ForeColor = System.Drawing.Color.Gray
        Me.TxtItemId.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Alphanumeric
        Me.TxtItemId.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.None
        Me.TxtItemId.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.None
        Me.TxtItemId.Help_Message_Text = ""
        Me.TxtItemId.Location = New System.Drawing.Point(80, 12)
        Me.TxtItemId.MaimumValue = 0R
        Me.TxtItemId.Name = "TxtItemId"
        Me.TxtItemId.Regional_Language = ""
        Me.TxtItemId.Restrict_Background_Color = False
        Me.TxtItemId.Size = New System.Drawing.Size(140, 21)
        Me.TxtItemId.TabIndex = 85
        Me.TxtItemId.TextBackColor = System.Drawing.Color.White
        Me.TxtItemId.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemId.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemId.TextForeColor = System.Drawing.Color.Black
        Me.TxtItemId.UpKey_Move_NextControl = True
        Me.TxtItemId.Visible = False
        Me.TxtItemId.WaterMark_Text = ""
        '
        'TxtItemCode
        '
        Me.TxtItemCode.Location = New System.Drawing.Point(652, 47)
        Me.TxtItemCode.Name = "TxtItemCode"
        Me.TxtItemCode.Size = New System.Drawing.Size(50, 20)
        Me.TxtItemCode.TabIndex = 89
        Me.TxtItemCode.Visible = False
        '
        'LblUdId
        '
        Me.LblUdId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUdId.Location = New System.Drawing.Point(6, 12)
        Me.LblUdId.Name = "LblUdId"
        Me.LblUdId.Size = New System.Drawing.Size(68, 21)
        Me.LblUdId.TabIndex = 88
        Me.LblUdId.Text = "Id"
        Me.LblUdId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblUdId.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(615, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 86
        Me.Label1.Text = "Code"
        Me.Label1.Visible = False
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.Color.Transparent
        Me.Pan_Bot.Location = New System.Drawing.Point(5, 178)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(585, 153)
        Me.Pan_Bot.TabIndex = 59
        '
        'Lov_Recipe
        '
        Me.Lov_Recipe.Allow_Ctrl_Enter = False
        Me.Lov_Recipe.Allow_Delete = False
        Me.Lov_Recipe.Auto_Expand = False
        Me.Lov_Recipe.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Recipe.ChildLOV_AlignLeft = False
        Me.Lov_Recipe.Column_Caption = Nothing
        Me.Lov_Recipe.Column_MultiSelect = Nothing
        Me.Lov_Recipe.Column_Sort = Nothing
        Me.Lov_Recipe.Column_Sort_Order = Nothing
        Me.Lov_Recipe.Column_Width = Nothing
        Me.Lov_Recipe.DataTableName = Nothing
        Me.Lov_Recipe.Default_Filter = Nothing
        Me.Lov_Recipe.Display_SearchFilter = False
        Me.Lov_Recipe.DisplayFormat = True
        Me.Lov_Recipe.Height = CType(35, Long)
        Me.Lov_Recipe.Location = New System.Drawing.Point(3, 126)
        Me.Lov_Recipe.Name = "Lov_Recipe"
        Me.Lov_Recipe.Regional_FieldName = Nothing
        Me.Lov_Recipe.Regional_Language = Nothing
        Me.Lov_Recipe.Regional_Language_FontSize = 0
        Me.Lov_Recipe.Return_By_Rows = False
        Me.Lov_Recipe.Selected_Rows = ""
        Me.Lov_Recipe.Show_Data_not_Found = False
        Me.Lov_Recipe.Show_Search = True
        Me.Lov_Recipe.Show_SortingColumn = True
        Me.Lov_Recipe.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Recipe.Sql_DataView = Nothing
        Me.Lov_Recipe.Sql_Query = Nothing
        Me.Lov_Recipe.TabIndex = 9
        Me.Lov_Recipe.Touch_Screen = False
        Me.Lov_Recipe.Visible = False
        Me.Lov_Recipe.Width = CType(238, Long)
        '
        'FrmOpening
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(885, 579)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.Pan_Bot)
        Me.KeyPreview = True
        Me.Name = "FrmOpening"
        Me.Text = "FrmOpening"
        Me.Pan_Fill.ResumeLayout(False)
        CType(Me.Bp_Item, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Lov.ResumeLayout(False)
        CType(Me.Lov_HoldTran_Dtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Top.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
