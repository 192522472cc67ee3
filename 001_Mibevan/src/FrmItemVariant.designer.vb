<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmItemVariant
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmItemVariant))
        Dim CBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Pan_Bot = New Bp_Panel.Bp_Panel()
        Me.Pan_Fill = New Bp_Panel.Bp_Panel()
        Me.Dgv_Size = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn63 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn59 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn55 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn51 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn37 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn38 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn39 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn40 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn41 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn42 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn43 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn44 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn45 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn46 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn47 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn48 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn49 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn50 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Dgv_Colour = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn64 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn60 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn56 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn52 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn34 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn35 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn36 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Dgv_Style = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn65 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn61 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn57 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn53 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Dgv_Brand = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn66 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn62 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn58 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn54 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.Pan_Lov = New System.Windows.Forms.Panel()
        Me.Lov_Bp = New ZendeNo.Bp_Lov()
        Me.Pan_Top = New Bp_Panel.Bp_Panel()
        Me.CmbMaterialConf = New System.Windows.Forms.ComboBox()
        Me.LblMaterial = New System.Windows.Forms.Label()
        Me.CmbGenderConf = New System.Windows.Forms.ComboBox()
        Me.LblGender = New System.Windows.Forms.Label()
        Me.CmbDesignConf = New System.Windows.Forms.ComboBox()
        Me.LblDesign = New System.Windows.Forms.Label()
        Me.CmbSizeConf = New System.Windows.Forms.ComboBox()
        Me.LblSize = New System.Windows.Forms.Label()
        Me.CmbColourConf = New System.Windows.Forms.ComboBox()
        Me.LblColour = New System.Windows.Forms.Label()
        Me.CmbStyleConf = New System.Windows.Forms.ComboBox()
        Me.LblStyle = New System.Windows.Forms.Label()
        Me.CmbBrandConf = New System.Windows.Forms.ComboBox()
        Me.LblBrand = New System.Windows.Forms.Label()
        Me.TxtVariantCode = New System.Windows.Forms.TextBox()
        Me.TxtVariantName = New ZendeNo.Bp_TextBox()
        Me.CmbVarType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtItemName = New ZendeNo.Bp_TextBox()
        Me.TxtItemCode = New System.Windows.Forms.TextBox()
        Me.LblSearch = New System.Windows.Forms.Label()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.Dgv_Gender = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn67 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn68 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn69 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn70 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn71 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn72 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn73 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn74 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn75 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn76 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn77 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn78 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn79 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn80 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn81 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn82 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn83 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn84 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn85 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Dgv_Material = New Bp_Dgv()
        Me.DataGridViewTextBoxColumn86 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn87 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn88 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn89 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn90 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn91 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn92 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn93 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn94 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn95 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn96 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn97 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn98 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn99 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn100 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn101 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn102 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn103 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn104 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn105 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pan_Fill.SuspendLayout()
        CType(Me.Dgv_Size, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dgv_Colour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dgv_Style, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dgv_Brand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpFuncKey.SuspendLayout()
        Me.Pan_Lov.SuspendLayout()
        Me.Pan_Top.SuspendLayout()
        CType(Me.Dgv_Gender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dgv_Material, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Bot.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Bot.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Bot.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Bot.Location = New System.Drawing.Point(5, 378)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(519, 61)
        Me.Pan_Bot.TabIndex = 84
        '
        'Pan_Fill
        '
        Me.Pan_Fill.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Fill.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Fill.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Fill.Controls.Add(Me.Dgv_Material)
        Me.Pan_Fill.Controls.Add(Me.Dgv_Gender)
        Me.Pan_Fill.Controls.Add(Me.Dgv_Size)
        Me.Pan_Fill.Controls.Add(Me.Dgv_Colour)
        Me.Pan_Fill.Controls.Add(Me.Dgv_Style)
        Me.Pan_Fill.Controls.Add(Me.Dgv_Brand)
        Me.Pan_Fill.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Fill.Location = New System.Drawing.Point(5, 192)
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.Size = New System.Drawing.Size(519, 180)
        Me.Pan_Fill.TabIndex = 81
        '
        'Dgv_Size
        '
        Me.Dgv_Size.Allow_AlternateColour = False
        Me.Dgv_Size.AllowUserToAddRows = False
        Me.Dgv_Size.AllowUserToDeleteRows = False
        Me.Dgv_Size.AllowUserToResizeRows = False
        Me.Dgv_Size.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_Size.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Size.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn63, Me.DataGridViewTextBoxColumn59, Me.DataGridViewTextBoxColumn55, Me.DataGridViewTextBoxColumn51, Me.DataGridViewTextBoxColumn37, Me.DataGridViewTextBoxColumn38, Me.DataGridViewTextBoxColumn39, Me.DataGridViewTextBoxColumn40, Me.DataGridViewTextBoxColumn41, Me.DataGridViewTextBoxColumn42, Me.DataGridViewTextBoxColumn43, Me.DataGridViewTextBoxColumn44, Me.DataGridViewTextBoxColumn45, Me.DataGridViewTextBoxColumn46, Me.DataGridViewTextBoxColumn47, Me.DataGridViewTextBoxColumn48, Me.DataGridViewTextBoxColumn49, Me.DataGridViewTextBoxColumn50})
        Me.Dgv_Size.Enable_Cell_Formating = True
        Me.Dgv_Size.EnableHeadersVisualStyles = False
        Me.Dgv_Size.First_Column = Nothing
        Me.Dgv_Size.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_Size.Location = New System.Drawing.Point(252, 12)
        Me.Dgv_Size.Name = "Dgv_Size"
        Me.Dgv_Size.Redraw = True
        Me.Dgv_Size.Restrict_New_Rows = False
        Me.Dgv_Size.RowHeadersVisible = False
        Me.Dgv_Size.Size = New System.Drawing.Size(50, 150)
        Me.Dgv_Size.Sno_Name = Nothing
        Me.Dgv_Size.StandardTab = True
        Me.Dgv_Size.TabIndex = 16
        Me.Dgv_Size.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn63
        '
        Me.DataGridViewTextBoxColumn63.Name = "DataGridViewTextBoxColumn63"
        '
        'DataGridViewTextBoxColumn59
        '
        Me.DataGridViewTextBoxColumn59.Name = "DataGridViewTextBoxColumn59"
        '
        'DataGridViewTextBoxColumn55
        '
        Me.DataGridViewTextBoxColumn55.Name = "DataGridViewTextBoxColumn55"
        '
        'DataGridViewTextBoxColumn51
        '
        Me.DataGridViewTextBoxColumn51.Name = "DataGridViewTextBoxColumn51"
        '
        'DataGridViewTextBoxColumn37
        '
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        '
        'DataGridViewTextBoxColumn39
        '
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        '
        'DataGridViewTextBoxColumn40
        '
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        '
        'DataGridViewTextBoxColumn41
        '
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        '
        'DataGridViewTextBoxColumn42
        '
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        '
        'DataGridViewTextBoxColumn43
        '
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        '
        'DataGridViewTextBoxColumn44
        '
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        '
        'DataGridViewTextBoxColumn45
        '
        Me.DataGridViewTextBoxColumn45.Name = "DataGridViewTextBoxColumn45"
        '
        'DataGridViewTextBoxColumn46
        '
        Me.DataGridViewTextBoxColumn46.Name = "DataGridViewTextBoxColumn46"
        '
        'DataGridViewTextBoxColumn47
        '
        Me.DataGridViewTextBoxColumn47.Name = "DataGridViewTextBoxColumn47"
        '
        'DataGridViewTextBoxColumn48
        '
        Me.DataGridViewTextBoxColumn48.Name = "DataGridViewTextBoxColumn48"
        '
        'DataGridViewTextBoxColumn49
        '
        Me.DataGridViewTextBoxColumn49.Name = "DataGridViewTextBoxColumn49"
        '
        'DataGridViewTextBoxColumn50
        '
        Me.DataGridViewTextBoxColumn50.Name = "DataGridViewTextBoxColumn50"
        '
        'Dgv_Colour
        '
        Me.Dgv_Colour.Allow_AlternateColour = False
        Me.Dgv_Colour.AllowUserToAddRows = False
        Me.Dgv_Colour.AllowUserToDeleteRows = False
        Me.Dgv_Colour.AllowUserToResizeRows = False
        Me.Dgv_Colour.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_Colour.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Colour.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn64, Me.DataGridViewTextBoxColumn60, Me.DataGridViewTextBoxColumn56, Me.DataGridViewTextBoxColumn52, Me.DataGridViewTextBoxColumn24, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn31, Me.DataGridViewTextBoxColumn32, Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn36})
        Me.Dgv_Colour.Enable_Cell_Formating = True
        Me.Dgv_Colour.EnableHeadersVisualStyles = False
        Me.Dgv_Colour.First_Column = Nothing
        Me.Dgv_Colour.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_Colour.Location = New System.Drawing.Point(174, 12)
        Me.Dgv_Colour.Name = "Dgv_Colour"
        Me.Dgv_Colour.Redraw = True
        Me.Dgv_Colour.Restrict_New_Rows = False
        Me.Dgv_Colour.RowHeadersVisible = False
        Me.Dgv_Colour.Size = New System.Drawing.Size(50, 150)
        Me.Dgv_Colour.Sno_Name = Nothing
        Me.Dgv_Colour.StandardTab = True
        Me.Dgv_Colour.TabIndex = 15
        Me.Dgv_Colour.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn64
        '
        Me.DataGridViewTextBoxColumn64.Name = "DataGridViewTextBoxColumn64"
        '
        'DataGridViewTextBoxColumn60
        '
        Me.DataGridViewTextBoxColumn60.Name = "DataGridViewTextBoxColumn60"
        '
        'DataGridViewTextBoxColumn56
        '
        Me.DataGridViewTextBoxColumn56.Name = "DataGridViewTextBoxColumn56"
        '
        'DataGridViewTextBoxColumn52
        '
        Me.DataGridViewTextBoxColumn52.Name = "DataGridViewTextBoxColumn52"
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        '
        'DataGridViewTextBoxColumn30
        '
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        '
        'Dgv_Style
        '
        Me.Dgv_Style.Allow_AlternateColour = False
        Me.Dgv_Style.AllowUserToAddRows = False
        Me.Dgv_Style.AllowUserToDeleteRows = False
        Me.Dgv_Style.AllowUserToResizeRows = False
        Me.Dgv_Style.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_Style.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Style.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn65, Me.DataGridViewTextBoxColumn61, Me.DataGridViewTextBoxColumn57, Me.DataGridViewTextBoxColumn53, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn23})
        Me.Dgv_Style.Enable_Cell_Formating = True
        Me.Dgv_Style.EnableHeadersVisualStyles = False
        Me.Dgv_Style.First_Column = Nothing
        Me.Dgv_Style.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_Style.Location = New System.Drawing.Point(94, 12)
        Me.Dgv_Style.Name = "Dgv_Style"
        Me.Dgv_Style.Redraw = True
        Me.Dgv_Style.Restrict_New_Rows = False
        Me.Dgv_Style.RowHeadersVisible = False
        Me.Dgv_Style.Size = New System.Drawing.Size(50, 150)
        Me.Dgv_Style.Sno_Name = Nothing
        Me.Dgv_Style.StandardTab = True
        Me.Dgv_Style.TabIndex = 14
        Me.Dgv_Style.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn65
        '
        Me.DataGridViewTextBoxColumn65.Name = "DataGridViewTextBoxColumn65"
        '
        'DataGridViewTextBoxColumn61
        '
        Me.DataGridViewTextBoxColumn61.Name = "DataGridViewTextBoxColumn61"
        '
        'DataGridViewTextBoxColumn57
        '
        Me.DataGridViewTextBoxColumn57.Name = "DataGridViewTextBoxColumn57"
        '
        'DataGridViewTextBoxColumn53
        '
        Me.DataGridViewTextBoxColumn53.Name = "DataGridViewTextBoxColumn53"
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        '
        'Dgv_Brand
        '
        Me.Dgv_Brand.Allow_AlternateColour = False
        Me.Dgv_Brand.AllowUserToAddRows = False
        Me.Dgv_Brand.AllowUserToDeleteRows = False
        Me.Dgv_Brand.AllowUserToResizeRows = False
        Me.Dgv_Brand.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_Brand.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Brand.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn66, Me.DataGridViewTextBoxColumn62, Me.DataGridViewTextBoxColumn58, Me.DataGridViewTextBoxColumn54, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn7})
        Me.Dgv_Brand.Enable_Cell_Formating = True
        Me.Dgv_Brand.EnableHeadersVisualStyles = False
        Me.Dgv_Brand.First_Column = Nothing
        Me.Dgv_Brand.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_Brand.Location = New System.Drawing.Point(13, 12)
        Me.Dgv_Brand.Name = "Dgv_Brand"
        Me.Dgv_Brand.Redraw = True
        Me.Dgv_Brand.Restrict_New_Rows = False
        Me.Dgv_Brand.RowHeadersVisible = False
        Me.Dgv_Brand.Size = New System.Drawing.Size(50, 150)
        Me.Dgv_Brand.Sno_Name = Nothing
        Me.Dgv_Brand.StandardTab = True
        Me.Dgv_Brand.TabIndex = 13
        Me.Dgv_Brand.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn66
        '
        Me.DataGridViewTextBoxColumn66.Name = "DataGridViewTextBoxColumn66"
        '
        'DataGridViewTextBoxColumn62
        '
        Me.DataGridViewTextBoxColumn62.Name = "DataGridViewTextBoxColumn62"
        '
        'DataGridViewTextBoxColumn58
        '
        Me.DataGridViewTextBoxColumn58.Name = "DataGridViewTextBoxColumn58"
        '
        'DataGridViewTextBoxColumn54
        '
        Me.DataGridViewTextBoxColumn54.Name = "DataGridViewTextBoxColumn54"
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
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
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
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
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
        Me.GrpFuncKey.Location = New System.Drawing.Point(3, 704)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 82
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
        Me.FuncKey_6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_6.Location = New System.Drawing.Point(593, 1)
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_6.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_6.TabIndex = 19
        Me.FuncKey_6.TabStop = False
        Me.FuncKey_6.UseVisualStyleBackColor = False
        '
        'Pan_Lov
        '
        Me.Pan_Lov.Controls.Add(Me.Lov_Bp)
        Me.Pan_Lov.Location = New System.Drawing.Point(544, 242)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(251, 130)
        Me.Pan_Lov.TabIndex = 85
        Me.Pan_Lov.Visible = False
        '
        'Lov_Bp
        '
        Me.Lov_Bp.Allow_Ctrl_Enter = False
        Me.Lov_Bp.Allow_Delete = False
        Me.Lov_Bp.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Bp.ChildLOV_AlignLeft = False
        Me.Lov_Bp.Column_Caption = Nothing
        Me.Lov_Bp.Column_MultiSelect = Nothing
        Me.Lov_Bp.Column_Sort = Nothing
        Me.Lov_Bp.Column_Sort_Order = Nothing
        Me.Lov_Bp.Column_Width = Nothing
        Me.Lov_Bp.DataTableName = Nothing
        Me.Lov_Bp.Default_Filter = Nothing
        Me.Lov_Bp.Display_SearchFilter = False
        Me.Lov_Bp.DisplayFormat = True
        Me.Lov_Bp.Height = CType(35, Long)
        Me.Lov_Bp.Location = New System.Drawing.Point(3, 3)
        Me.Lov_Bp.Name = "Lov_Bp"
        Me.Lov_Bp.Regional_FieldName = Nothing
        Me.Lov_Bp.Regional_Language = Nothing
        Me.Lov_Bp.Regional_Language_FontSize = 0
        Me.Lov_Bp.Return_By_Rows = False
        Me.Lov_Bp.Selected_Rows = ""
        Me.Lov_Bp.Show_Data_not_Found = False
        Me.Lov_Bp.Show_Search = True
        Me.Lov_Bp.Show_SortingColumn = True
        Me.Lov_Bp.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Bp.Sql_DataView = Nothing
        Me.Lov_Bp.Sql_Query = Nothing
        Me.Lov_Bp.TabIndex = 2
        Me.Lov_Bp.Touch_Screen = False
        Me.Lov_Bp.Visible = False
        Me.Lov_Bp.Width = CType(238, Long)
        '
        'Pan_Top
        '
        Me.Pan_Top.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Top.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Top.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Top.Controls.Add(Me.CmbMaterialConf)
        Me.Pan_Top.Controls.Add(Me.LblMaterial)
        Me.Pan_Top.Controls.Add(Me.CmbGenderConf)
        Me.Pan_Top.Controls.Add(Me.LblGender)
        Me.Pan_Top.Controls.Add(Me.CmbDesignConf)
        Me.Pan_Top.Controls.Add(Me.LblDesign)
        Me.Pan_Top.Controls.Add(Me.CmbSizeConf)
        Me.Pan_Top.Controls.Add(Me.LblSize)
        Me.Pan_Top.Controls.Add(Me.CmbColourConf)
        Me.Pan_Top.Controls.Add(Me.LblColour)
        Me.Pan_Top.Controls.Add(Me.CmbStyleConf)
        Me.Pan_Top.Controls.Add(Me.LblStyle)
        Me.Pan_Top.Controls.Add(Me.CmbBrandConf)
        Me.Pan_Top.Controls.Add(Me.LblBrand)
        Me.Pan_Top.Controls.Add(Me.TxtVariantCode)
        Me.Pan_Top.Controls.Add(Me.TxtVariantName)
        Me.Pan_Top.Controls.Add(Me.CmbVarType)
        Me.Pan_Top.Controls.Add(Me.Label1)
        Me.Pan_Top.Controls.Add(Me.TxtItemName)
        Me.Pan_Top.Controls.Add(Me.TxtItemCode)
        Me.Pan_Top.Controls.Add(Me.LblSearch)
        Me.Pan_Top.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Top.Location = New System.Drawing.Point(3, 22)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(1297, 87)
        Me.Pan_Top.TabIndex = 80
        '
        'CmbMaterialConf
        '
        Me.CmbMaterialConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMaterialConf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbMaterialConf.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CmbMaterialConf.FormattingEnabled = True
        Me.CmbMaterialConf.Location = New System.Drawing.Point(822, 60)
        Me.CmbMaterialConf.Name = "CmbMaterialConf"
        Me.CmbMaterialConf.Size = New System.Drawing.Size(114, 21)
        Me.CmbMaterialConf.TabIndex = 93
        '
        'LblMaterial
        '
        Me.LblMaterial.BackColor = System.Drawing.Color.Transparent
        Me.LblMaterial.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaterial.Location = New System.Drawing.Point(752, 60)
        Me.LblMaterial.Name = "LblMaterial"
        Me.LblMaterial.Size = New System.Drawing.Size(68, 21)
        Me.LblMaterial.TabIndex = 92
        Me.LblMaterial.Text = "&Material"
        Me.LblMaterial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbGenderConf
        '
        Me.CmbGenderConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbGenderConf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbGenderConf.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CmbGenderConf.FormattingEnabled = True
        Me.CmbGenderConf.Location = New System.Drawing.Point(639, 61)
        Me.CmbGenderConf.Name = "CmbGenderConf"
        Me.CmbGenderConf.Size = New System.Drawing.Size(114, 21)
        Me.CmbGenderConf.TabIndex = 91
        '
        'LblGender
        '
        Me.LblGender.BackColor = System.Drawing.Color.Transparent
        Me.LblGender.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGender.Location = New System.Drawing.Point(569, 61)
        Me.LblGender.Name = "LblGender"
        Me.LblGender.Size = New System.Drawing.Size(68, 21)
        Me.LblGender.TabIndex = 90
        Me.LblGender.Text = "&Gender"
        Me.LblGender.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbDesignConf
        '
        Me.CmbDesignConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDesignConf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbDesignConf.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CmbDesignConf.FormattingEnabled = True
        Me.CmbDesignConf.Location = New System.Drawing.Point(822, 33)
        Me.CmbDesignConf.Name = "CmbDesignConf"
        Me.CmbDesignConf.Size = New System.Drawing.Size(114, 21)
        Me.CmbDesignConf.TabIndex = 11
        '
        'LblDesign
        '
        Me.LblDesign.BackColor = System.Drawing.Color.Transparent
        Me.LblDesign.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDesign.Location = New System.Drawing.Point(752, 33)
        Me.LblDesign.Name = "LblDesign"
        Me.LblDesign.Size = New System.Drawing.Size(68, 21)
        Me.LblDesign.TabIndex = 10
        Me.LblDesign.Text = "&Design"
        Me.LblDesign.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbSizeConf
        '
        Me.CmbSizeConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSizeConf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbSizeConf.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CmbSizeConf.FormattingEnabled = True
        Me.CmbSizeConf.Location = New System.Drawing.Point(639, 33)
        Me.CmbSizeConf.Name = "CmbSizeConf"
        Me.CmbSizeConf.Size = New System.Drawing.Size(114, 21)
        Me.CmbSizeConf.TabIndex = 9
        '
        'LblSize
        '
        Me.LblSize.BackColor = System.Drawing.Color.Transparent
        Me.LblSize.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSize.Location = New System.Drawing.Point(569, 33)
        Me.LblSize.Name = "LblSize"
        Me.LblSize.Size = New System.Drawing.Size(68, 21)
        Me.LblSize.TabIndex = 8
        Me.LblSize.Text = "Si&ze"
        Me.LblSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbColourConf
        '
        Me.CmbColourConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbColourConf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbColourConf.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CmbColourConf.FormattingEnabled = True
        Me.CmbColourConf.Location = New System.Drawing.Point(451, 33)
        Me.CmbColourConf.Name = "CmbColourConf"
        Me.CmbColourConf.Size = New System.Drawing.Size(114, 21)
        Me.CmbColourConf.TabIndex = 7
        '
        'LblColour
        '
        Me.LblColour.BackColor = System.Drawing.Color.Transparent
        Me.LblColour.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblColour.Location = New System.Drawing.Point(381, 33)
        Me.LblColour.Name = "LblColour"
        Me.LblColour.Size = New System.Drawing.Size(68, 21)
        Me.LblColour.TabIndex = 6
        Me.LblColour.Text = "&Colour"
        Me.LblColour.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbStyleConf
        '
        Me.CmbStyleConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbStyleConf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbStyleConf.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CmbStyleConf.FormattingEnabled = True
        Me.CmbStyleConf.Location = New System.Drawing.Point(263, 33)
        Me.CmbStyleConf.Name = "CmbStyleConf"
        Me.CmbStyleConf.Size = New System.Drawing.Size(114, 21)
        Me.CmbStyleConf.TabIndex = 5
        '
        'LblStyle
        '
        Me.LblStyle.BackColor = System.Drawing.Color.Transparent
        Me.LblStyle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStyle.Location = New System.Drawing.Point(193, 33)
        Me.LblStyle.Name = "LblStyle"
        Me.LblStyle.Size = New System.Drawing.Size(68, 21)
        Me.LblStyle.TabIndex = 4
        Me.LblStyle.Text = "&Style"
        Me.LblStyle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbBrandConf
        '
        Me.CmbBrandConf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBrandConf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbBrandConf.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CmbBrandConf.FormattingEnabled = True
        Me.CmbBrandConf.Location = New System.Drawing.Point(75, 33)
        Me.CmbBrandConf.Name = "CmbBrandConf"
        Me.CmbBrandConf.Size = New System.Drawing.Size(114, 21)
        Me.CmbBrandConf.TabIndex = 3
        '
        'LblBrand
        '
        Me.LblBrand.BackColor = System.Drawing.Color.Transparent
        Me.LblBrand.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBrand.Location = New System.Drawing.Point(5, 33)
        Me.LblBrand.Name = "LblBrand"
        Me.LblBrand.Size = New System.Drawing.Size(68, 21)
        Me.LblBrand.TabIndex = 2
        Me.LblBrand.Text = "&Brand"
        Me.LblBrand.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtVariantCode
        '
        Me.TxtVariantCode.Location = New System.Drawing.Point(906, 37)
        Me.TxtVariantCode.Name = "TxtVariantCode"
        Me.TxtVariantCode.Size = New System.Drawing.Size(100, 20)
        Me.TxtVariantCode.TabIndex = 89
        Me.TxtVariantCode.Visible = False
        '
        'TxtVariantName
        '
        Me.TxtVariantName.After_Date = New Date(CType(0, Long))
        Me.TxtVariantName.After_Days = -1
        Me.TxtVariantName.Allow_Minus = False
        Me.TxtVariantName.Allow_UpperCase = False
        Me.TxtVariantName.AllowDouble_Quote = False
        Me.TxtVariantName.AllowSingle_Quote = False
        Me.TxtVariantName.Before_Date = New Date(CType(0, Long))
        Me.TxtVariantName.Before_Days = -1
        Me.TxtVariantName.Date_Validation_Error_Msg = ""
        Me.TxtVariantName.Date_Validation_Error_Msg_Title = ""
        Me.TxtVariantName.DecimalPlace = 0
        Me.TxtVariantName.DecimalRoundOff = 1
        Me.TxtVariantName.DownKey_Move_NextControl = True
        Me.TxtVariantName.EnterKey_Move_NextControl = False
        Me.TxtVariantName.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.TxtVariantName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.All_Format
        Me.TxtVariantName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.hh_Mm_Ss
        Me.TxtVariantName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.dd_MM_yyyy
        Me.TxtVariantName.Help_Message_Text = ""
        Me.TxtVariantName.Location = New System.Drawing.Point(229, 60)
        Me.TxtVariantName.MaimumValue = 0R
        Me.TxtVariantName.Name = "TxtVariantName"
        Me.TxtVariantName.Regional_Language = ""
        Me.TxtVariantName.Restrict_Background_Color = False
        Me.TxtVariantName.Size = New System.Drawing.Size(336, 21)
        Me.TxtVariantName.TabIndex = 14
        Me.TxtVariantName.TextBackColor = System.Drawing.Color.White
        Me.TxtVariantName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtVariantName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtVariantName.TextForeColor = System.Drawing.Color.Black
        Me.TxtVariantName.UpKey_Move_NextControl = True
        Me.TxtVariantName.WaterMark_Text = ""
        '
        'CmbVarType
        '
        Me.CmbVarType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbVarType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbVarType.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CmbVarType.FormattingEnabled = True
        Me.CmbVarType.Location = New System.Drawing.Point(75, 60)
        Me.CmbVarType.Name = "CmbVarType"
        Me.CmbVarType.Size = New System.Drawing.Size(151, 21)
        Me.CmbVarType.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 21)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "&2. Type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtItemName
        '
        Me.TxtItemName.After_Date = New Date(CType(0, Long))
        Me.TxtItemName.After_Days = -1
        Me.TxtItemName.Allow_Minus = False
        Me.TxtItemName.Allow_UpperCase = False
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
        Me.TxtItemName.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.All_Format
        Me.TxtItemName.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.hh_Mm_Ss
        Me.TxtItemName.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.dd_MM_yyyy
        Me.TxtItemName.Help_Message_Text = ""
        Me.TxtItemName.Location = New System.Drawing.Point(75, 6)
        Me.TxtItemName.MaimumValue = 0R
        Me.TxtItemName.Name = "TxtItemName"
        Me.TxtItemName.Regional_Language = ""
        Me.TxtItemName.Restrict_Background_Color = False
        Me.TxtItemName.Size = New System.Drawing.Size(861, 21)
        Me.TxtItemName.TabIndex = 1
        Me.TxtItemName.TextBackColor = System.Drawing.Color.White
        Me.TxtItemName.TextFocusbackColor = System.Drawing.Color.White
        Me.TxtItemName.TextFocusForeColor = System.Drawing.Color.Black
        Me.TxtItemName.TextForeColor = System.Drawing.Color.Black
        Me.TxtItemName.UpKey_Move_NextControl = True
        Me.TxtItemName.WaterMark_Text = ""
        '
        'TxtItemCode
        '
        Me.TxtItemCode.Location = New System.Drawing.Point(906, 64)
        Me.TxtItemCode.Name = "TxtItemCode"
        Me.TxtItemCode.Size = New System.Drawing.Size(100, 20)
        Me.TxtItemCode.TabIndex = 84
        Me.TxtItemCode.Visible = False
        '
        'LblSearch
        '
        Me.LblSearch.BackColor = System.Drawing.Color.Transparent
        Me.LblSearch.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSearch.Location = New System.Drawing.Point(5, 6)
        Me.LblSearch.Name = "LblSearch"
        Me.LblSearch.Size = New System.Drawing.Size(68, 21)
        Me.LblSearch.TabIndex = 0
        Me.LblSearch.Text = "&1. Item"
        Me.LblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lblformhead
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker1
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        CBlendItems1.iPoint = New Single() {0!, 0.00310559!, 0.7267081!, 1!}
        Me.Lblformhead.ColorFillBlend = CBlendItems1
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
        Me.Lblformhead.TabIndex = 83
        Me.Lblformhead.Text = "CButton1"
        '
        'Dgv_Gender
        '
        Me.Dgv_Gender.Allow_AlternateColour = False
        Me.Dgv_Gender.AllowUserToAddRows = False
        Me.Dgv_Gender.AllowUserToDeleteRows = False
        Me.Dgv_Gender.AllowUserToResizeRows = False
        Me.Dgv_Gender.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_Gender.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Gender.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn67, Me.DataGridViewTextBoxColumn68, Me.DataGridViewTextBoxColumn69, Me.DataGridViewTextBoxColumn70, Me.DataGridViewTextBoxColumn71, Me.DataGridViewTextBoxColumn72, Me.DataGridViewTextBoxColumn73, Me.DataGridViewTextBoxColumn74, Me.DataGridViewTextBoxColumn75, Me.DataGridViewTextBoxColumn76, Me.DataGridViewTextBoxColumn77, Me.DataGridViewTextBoxColumn78, Me.DataGridViewTextBoxColumn79, Me.DataGridViewTextBoxColumn80, Me.DataGridViewTextBoxColumn81, Me.DataGridViewTextBoxColumn82, Me.DataGridViewTextBoxColumn83, Me.DataGridViewTextBoxColumn84, Me.DataGridViewTextBoxColumn85})
        Me.Dgv_Gender.Enable_Cell_Formating = True
        Me.Dgv_Gender.EnableHeadersVisualStyles = False
        Me.Dgv_Gender.First_Column = Nothing
        Me.Dgv_Gender.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_Gender.Location = New System.Drawing.Point(325, 12)
        Me.Dgv_Gender.Name = "Dgv_Gender"
        Me.Dgv_Gender.Redraw = True
        Me.Dgv_Gender.Restrict_New_Rows = False
        Me.Dgv_Gender.RowHeadersVisible = False
        Me.Dgv_Gender.Size = New System.Drawing.Size(50, 150)
        Me.Dgv_Gender.Sno_Name = Nothing
        Me.Dgv_Gender.StandardTab = True
        Me.Dgv_Gender.TabIndex = 17
        Me.Dgv_Gender.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn67
        '
        Me.DataGridViewTextBoxColumn67.Name = "DataGridViewTextBoxColumn67"
        '
        'DataGridViewTextBoxColumn68
        '
        Me.DataGridViewTextBoxColumn68.Name = "DataGridViewTextBoxColumn68"
        '
        'DataGridViewTextBoxColumn69
        '
        Me.DataGridViewTextBoxColumn69.Name = "DataGridViewTextBoxColumn69"
        '
        'DataGridViewTextBoxColumn70
        '
        Me.DataGridViewTextBoxColumn70.Name = "DataGridViewTextBoxColumn70"
        '
        'DataGridViewTextBoxColumn71
        '
        Me.DataGridViewTextBoxColumn71.Name = "DataGridViewTextBoxColumn71"
        '
        'DataGridViewTextBoxColumn72
        '
        Me.DataGridViewTextBoxColumn72.Name = "DataGridViewTextBoxColumn72"
        '
        'DataGridViewTextBoxColumn73
        '
        Me.DataGridViewTextBoxColumn73.Name = "DataGridViewTextBoxColumn73"
        '
        'DataGridViewTextBoxColumn74
        '
        Me.DataGridViewTextBoxColumn74.Name = "DataGridViewTextBoxColumn74"
        '
        'DataGridViewTextBoxColumn75
        '
        Me.DataGridViewTextBoxColumn75.Name = "DataGridViewTextBoxColumn75"
        '
        'DataGridViewTextBoxColumn76
        '
        Me.DataGridViewTextBoxColumn76.Name = "DataGridViewTextBoxColumn76"
        '
        'DataGridViewTextBoxColumn77
        '
        Me.DataGridViewTextBoxColumn77.Name = "DataGridViewTextBoxColumn77"
        '
        'DataGridViewTextBoxColumn78
        '
        Me.DataGridViewTextBoxColumn78.Name = "DataGridViewTextBoxColumn78"
        '
        'DataGridViewTextBoxColumn79
        '
        Me.DataGridViewTextBoxColumn79.Name = "DataGridViewTextBoxColumn79"
        '
        'DataGridViewTextBoxColumn80
        '
        Me.DataGridViewTextBoxColumn80.Name = "DataGridViewTextBoxColumn80"
        '
        'DataGridViewTextBoxColumn81
        '
        Me.DataGridViewTextBoxColumn81.Name = "DataGridViewTextBoxColumn81"
        '
        'DataGridViewTextBoxColumn82
        '
        Me.DataGridViewTextBoxColumn82.Name = "DataGridViewTextBoxColumn82"
        '
        'DataGridViewTextBoxColumn83
        '
        Me.DataGridViewTextBoxColumn83.Name = "DataGridViewTextBoxColumn83"
        '
        'DataGridViewTextBoxColumn84
        '
        Me.DataGridViewTextBoxColumn84.Name = "DataGridViewTextBoxColumn84"
        '
        'DataGridViewTextBoxColumn85
        '
        Me.DataGridViewTextBoxColumn85.Name = "DataGridViewTextBoxColumn85"
        '
        'Dgv_Material
        '
        Me.Dgv_Material.Allow_AlternateColour = False
        Me.Dgv_Material.AllowUserToAddRows = False
        Me.Dgv_Material.AllowUserToDeleteRows = False
        Me.Dgv_Material.AllowUserToResizeRows = False
        Me.Dgv_Material.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.Dgv_Material.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Material.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn86, Me.DataGridViewTextBoxColumn87, Me.DataGridViewTextBoxColumn88, Me.DataGridViewTextBoxColumn89, Me.DataGridViewTextBoxColumn90, Me.DataGridViewTextBoxColumn91, Me.DataGridViewTextBoxColumn92, Me.DataGridViewTextBoxColumn93, Me.DataGridViewTextBoxColumn94, Me.DataGridViewTextBoxColumn95, Me.DataGridViewTextBoxColumn96, Me.DataGridViewTextBoxColumn97, Me.DataGridViewTextBoxColumn98, Me.DataGridViewTextBoxColumn99, Me.DataGridViewTextBoxColumn100, Me.DataGridViewTextBoxColumn101, Me.DataGridViewTextBoxColumn102, Me.DataGridViewTextBoxColumn103, Me.DataGridViewTextBoxColumn104, Me.DataGridViewTextBoxColumn105})
        Me.Dgv_Material.Enable_Cell_Formating = True
        Me.Dgv_Material.EnableHeadersVisualStyles = False
        Me.Dgv_Material.First_Column = Nothing
        Me.Dgv_Material.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Dgv_Material.Location = New System.Drawing.Point(397, 12)
        Me.Dgv_Material.Name = "Dgv_Material"
        Me.Dgv_Material.Redraw = True
        Me.Dgv_Material.Restrict_New_Rows = False
        Me.Dgv_Material.RowHeadersVisible = False
        Me.Dgv_Material.Size = New System.Drawing.Size(50, 150)
        Me.Dgv_Material.Sno_Name = Nothing
        Me.Dgv_Material.StandardTab = True
        Me.Dgv_Material.TabIndex = 18
        Me.Dgv_Material.Track_Current_Row = False
        '
        'DataGridViewTextBoxColumn86
        '
        Me.DataGridViewTextBoxColumn86.Name = "DataGridViewTextBoxColumn86"
        '
        'DataGridViewTextBoxColumn87
        '
        Me.DataGridViewTextBoxColumn87.Name = "DataGridViewTextBoxColumn87"
        '
        'DataGridViewTextBoxColumn88
        '
        Me.DataGridViewTextBoxColumn88.Name = "DataGridViewTextBoxColumn88"
        '
        'DataGridViewTextBoxColumn89
        '
        Me.DataGridViewTextBoxColumn89.Name = "DataGridViewTextBoxColumn89"
        '
        'DataGridViewTextBoxColumn90
        '
        Me.DataGridViewTextBoxColumn90.Name = "DataGridViewTextBoxColumn90"
        '
        'DataGridViewTextBoxColumn91
        '
        Me.DataGridViewTextBoxColumn91.Name = "DataGridViewTextBoxColumn91"
        '
        'DataGridViewTextBoxColumn92
        '
        Me.DataGridViewTextBoxColumn92.Name = "DataGridViewTextBoxColumn92"
        '
        'DataGridViewTextBoxColumn93
        '
        Me.DataGridViewTextBoxColumn93.Name = "DataGridViewTextBoxColumn93"
        '
        'DataGridViewTextBoxColumn94
        '
        Me.DataGridViewTextBoxColumn94.Name = "DataGridViewTextBoxColumn94"
        '
        'DataGridViewTextBoxColumn95
        '
        Me.DataGridViewTextBoxColumn95.Name = "DataGridViewTextBoxColumn95"
        '
        'DataGridViewTextBoxColumn96
        '
        Me.DataGridViewTextBoxColumn96.Name = "DataGridViewTextBoxColumn96"
        '
        'DataGridViewTextBoxColumn97
        '
        Me.DataGridViewTextBoxColumn97.Name = "DataGridViewTextBoxColumn97"
        '
        'DataGridViewTextBoxColumn98
        '
        Me.DataGridViewTextBoxColumn98.Name = "DataGridViewTextBoxColumn98"
        '
        'DataGridViewTextBoxColumn99
        '
        Me.DataGridViewTextBoxColumn99.Name = "DataGridViewTextBoxColumn99"
        '
        'DataGridViewTextBoxColumn100
        '
        Me.DataGridViewTextBoxColumn100.Name = "DataGridViewTextBoxColumn100"
        '
        'DataGridViewTextBoxColumn101
        '
        Me.DataGridViewTextBoxColumn101.Name = "DataGridViewTextBoxColumn101"
        '
        'DataGridViewTextBoxColumn102
        '
        Me.DataGridViewTextBoxColumn102.Name = "DataGridViewTextBoxColumn102"
        '
        'DataGridViewTextBoxColumn103
        '
        Me.DataGridViewTextBoxColumn103.Name = "DataGridViewTextBoxColumn103"
        '
        'DataGridViewTextBoxColumn104
        '
        Me.DataGridViewTextBoxColumn104.Name = "DataGridViewTextBoxColumn104"
        '
        'DataGridViewTextBoxColumn105
        '
        Me.DataGridViewTextBoxColumn105.Name = "DataGridViewTextBoxColumn105"
        '
        'FrmItemVariant
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 742)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Bot)
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.Lblformhead)
        Me.KeyPreview = True
        Me.Name = "FrmItemVariant"
        Me.Text = "FrmItemVariant"
        Me.Pan_Fill.ResumeLayout(False)
        CType(Me.Dgv_Size, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dgv_Colour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dgv_Style, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dgv_Brand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Pan_Lov.ResumeLayout(False)
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Top.PerformLayout()
        CType(Me.Dgv_Gender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dgv_Material, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents DataGridViewTextBoxColumn63 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn59 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn55 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn51 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn64 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn60 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn56 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn52 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn35 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn36 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Dgv_Style As Bp_Dgv
    Friend WithEvents DataGridViewTextBoxColumn65 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn61 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn57 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn53 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn66 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn62 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn58 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn54 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmbMaterialConf As System.Windows.Forms.ComboBox
    Friend WithEvents LblMaterial As System.Windows.Forms.Label
    Friend WithEvents CmbGenderConf As System.Windows.Forms.ComboBox
    Friend WithEvents LblGender As System.Windows.Forms.Label
    Friend WithEvents Dgv_Gender As Bp_Dgv
    Friend WithEvents DataGridViewTextBoxColumn67 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn68 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn69 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn70 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn71 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn72 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn73 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn74 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn75 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn76 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn77 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn78 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn79 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn80 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn81 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn82 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn83 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn84 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn85 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Dgv_Material As Bp_Dgv
    Friend WithEvents DataGridViewTextBoxColumn86 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn87 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn88 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn89 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn90 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn91 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn92 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn93 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn94 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn95 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn96 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn97 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn98 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn99 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn100 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn101 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn102 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn103 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn104 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn105 As System.Windows.Forms.DataGridViewTextBoxColumn
#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property FromMaster As Boolean
    Public Property Product_Ud_Id As Long
#End Region
End Class
