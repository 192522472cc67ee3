Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.Pic_ItemImg = New System.Windows.Forms.PictureBox()
        Me.Btn_ItemPasteImg = New System.Windows.Forms.Button()
        Me.WebBrow_Search = New System.Windows.Forms.WebBrowser()
        Me.MenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStrip_SaveImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.Sb_RecordLbl = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Sb_RecordPosition = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Sb_Recordof = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Sb_RecordCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Sb_PrgBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.Sb_UploadStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Tab = New System.Windows.Forms.TabControl()
        Me.TabItem = New System.Windows.Forms.TabPage()
        Me.Cmb_Offer = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Cmb_Inter = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Pic_ItemMinorImg = New System.Windows.Forms.PictureBox()
        Me.Pic_ItemMajorImg = New System.Windows.Forms.PictureBox()
        Me.Btn_ItemSearch = New System.Windows.Forms.Button()
        Me.Txt_Code = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Cmb_Minor = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnUpload = New System.Windows.Forms.Button()
        Me.Cmb_Major = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_Uom = New System.Windows.Forms.TextBox()
        Me.Lbl_Uom = New System.Windows.Forms.Label()
        Me.Txt_Weight = New System.Windows.Forms.TextBox()
        Me.Lbl_Weight = New System.Windows.Forms.Label()
        Me.Txt_DisplayName = New System.Windows.Forms.TextBox()
        Me.Lbl_DisplayName = New System.Windows.Forms.Label()
        Me.Lbl_EanCode = New System.Windows.Forms.Label()
        Me.Lbl_Name = New System.Windows.Forms.Label()
        Me.Txt_Name = New System.Windows.Forms.TextBox()
        Me.Txt_Eancode = New System.Windows.Forms.TextBox()
        Me.TabMajor = New System.Windows.Forms.TabPage()
        Me.BtnMajorUpload = New System.Windows.Forms.Button()
        Me.Btn_MajorSearch = New System.Windows.Forms.Button()
        Me.Txt_MajorCode = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Btn_MajorPasteImg = New System.Windows.Forms.Button()
        Me.Pic_MajorImg = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Txt_MajorName = New System.Windows.Forms.TextBox()
        Me.TabMinor = New System.Windows.Forms.TabPage()
        Me.BtnMinorUpload = New System.Windows.Forms.Button()
        Me.Btn_MinorSearch = New System.Windows.Forms.Button()
        Me.Txt_MinorCode = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Btn_MinorPasteImg = New System.Windows.Forms.Button()
        Me.Pic_MinorImg = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Txt_MinorName = New System.Windows.Forms.TextBox()
        Me.TabOffer = New System.Windows.Forms.TabPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Chk_OfferStatus = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnOfferUpload = New System.Windows.Forms.Button()
        Me.Btn_OfferSearch = New System.Windows.Forms.Button()
        Me.Txt_OfferCode = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Btn_OfferPasteImg = New System.Windows.Forms.Button()
        Me.Pic_OfferImg = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Txt_OfferName = New System.Windows.Forms.TextBox()
        Me.TabSlider = New System.Windows.Forms.TabPage()
        Me.Chk_SliderStatus = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.BtnSliderUpload = New System.Windows.Forms.Button()
        Me.Btn_SliderSearch = New System.Windows.Forms.Button()
        Me.Txt_SliderCode = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Btn_SliderPasteImg = New System.Windows.Forms.Button()
        Me.Pic_SliderImg = New System.Windows.Forms.PictureBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Txt_SliderName = New System.Windows.Forms.TextBox()
        Me.Dgv = New System.Windows.Forms.DataGridView()
        Me.Btn_Expo_Webcart = New System.Windows.Forms.Button()
        Me.Btn_MapImage = New System.Windows.Forms.Button()
        Me.Cmb_Shop = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Btn_Expo_Customer = New System.Windows.Forms.Button()
        Me.TxtFilter = New System.Windows.Forms.TextBox()
        Me.CmbCondition = New System.Windows.Forms.ComboBox()
        Me.CmbType = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Lbl_IntFilter = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Cmb_IntFilter = New System.Windows.Forms.ComboBox()
        Me.Cmb_MinFilter = New System.Windows.Forms.ComboBox()
        Me.Cmb_MajFilter = New System.Windows.Forms.ComboBox()
        Me.BtnRefresh = New System.Windows.Forms.Button()
        Me.PanEdit = New System.Windows.Forms.Panel()
        Me.LblEdit = New System.Windows.Forms.Label()
        Me.BtnSetUpload = New System.Windows.Forms.Button()
        Me.BtnSetValue = New System.Windows.Forms.Button()
        Me.Cmb_IntSet = New System.Windows.Forms.ComboBox()
        Me.Cmb_MinSet = New System.Windows.Forms.ComboBox()
        Me.Cmb_MajSet = New System.Windows.Forms.ComboBox()
        CType(Me.Pic_ItemImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.Tab.SuspendLayout()
        Me.TabItem.SuspendLayout()
        CType(Me.Pic_ItemMinorImg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_ItemMajorImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMajor.SuspendLayout()
        CType(Me.Pic_MajorImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMinor.SuspendLayout()
        CType(Me.Pic_MinorImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabOffer.SuspendLayout()
        CType(Me.Pic_OfferImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSlider.SuspendLayout()
        CType(Me.Pic_SliderImg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pic_ItemImg
        '
        Me.Pic_ItemImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic_ItemImg.Location = New System.Drawing.Point(87, 256)
        Me.Pic_ItemImg.Name = "Pic_ItemImg"
        Me.Pic_ItemImg.Size = New System.Drawing.Size(180, 157)
        Me.Pic_ItemImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_ItemImg.TabIndex = 0
        Me.Pic_ItemImg.TabStop = False
        '
        'Btn_ItemPasteImg
        '
        Me.Btn_ItemPasteImg.Location = New System.Drawing.Point(87, 419)
        Me.Btn_ItemPasteImg.Name = "Btn_ItemPasteImg"
        Me.Btn_ItemPasteImg.Size = New System.Drawing.Size(180, 23)
        Me.Btn_ItemPasteImg.TabIndex = 1
        Me.Btn_ItemPasteImg.Text = "Paste Image"
        Me.Btn_ItemPasteImg.UseVisualStyleBackColor = True
        '
        'WebBrow_Search
        '
        Me.WebBrow_Search.Location = New System.Drawing.Point(Field_Item_Cat_Major, 169)
        Me.WebBrow_Search.MinimumSize = New System.Drawing.Size(Field_Item_Status, Field_Item_Status)
        Me.WebBrow_Search.Name = "WebBrow_Search"
        Me.WebBrow_Search.ScriptErrorsSuppressed = True
        Me.WebBrow_Search.Size = New System.Drawing.Size(805, 502)
        Me.WebBrow_Search.TabIndex = 4
        Me.WebBrow_Search.Visible = False
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStrip_SaveImage})
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(135, 26)
        '
        'MenuStrip_SaveImage
        '
        Me.MenuStrip_SaveImage.Name = "MenuStrip_SaveImage"
        Me.MenuStrip_SaveImage.Size = New System.Drawing.Size(134, 22)
        Me.MenuStrip_SaveImage.Text = "Save Image"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sb_RecordLbl, Me.Sb_RecordPosition, Me.Sb_Recordof, Me.Sb_RecordCount, Me.Sb_PrgBar, Me.Sb_UploadStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 704)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1309, 22)
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Tag = "0/25"
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'Sb_RecordLbl
        '
        Me.Sb_RecordLbl.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sb_RecordLbl.Name = "Sb_RecordLbl"
        Me.Sb_RecordLbl.Size = New System.Drawing.Size(55, Field_Item_Selling)
        Me.Sb_RecordLbl.Text = "Records :"
        '
        'Sb_RecordPosition
        '
        Me.Sb_RecordPosition.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sb_RecordPosition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Sb_RecordPosition.Name = "Sb_RecordPosition"
        Me.Sb_RecordPosition.Size = New System.Drawing.Size(Field_Item_Cat_Inter_Code, Field_Item_Selling)
        Me.Sb_RecordPosition.Text = "0"
        '
        'Sb_Recordof
        '
        Me.Sb_Recordof.Name = "Sb_Recordof"
        Me.Sb_Recordof.Size = New System.Drawing.Size(Field_Item_Mrp, Field_Item_Selling)
        Me.Sb_Recordof.Text = "of"
        '
        'Sb_RecordCount
        '
        Me.Sb_RecordCount.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sb_RecordCount.Name = "Sb_RecordCount"
        Me.Sb_RecordCount.Size = New System.Drawing.Size(Field_Item_Cat_Minor, Field_Item_Selling)
        Me.Sb_RecordCount.Text = "0"
        '
        'Sb_PrgBar
        '
        Me.Sb_PrgBar.AutoSize = False
        Me.Sb_PrgBar.Name = "Sb_PrgBar"
        Me.Sb_PrgBar.Size = New System.Drawing.Size(630, 16)
        Me.Sb_PrgBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.Sb_PrgBar.Visible = False
        '
        'Sb_UploadStatus
        '
        Me.Sb_UploadStatus.AutoSize = False
        Me.Sb_UploadStatus.BackColor = System.Drawing.SystemColors.Control
        Me.Sb_UploadStatus.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sb_UploadStatus.Name = "Sb_UploadStatus"
        Me.Sb_UploadStatus.Size = New System.Drawing.Size(500, Field_Item_Selling)
        Me.Sb_UploadStatus.Visible = False
        '
        'Tab
        '
        Me.Tab.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.Tab.Controls.Add(Me.TabItem)
        Me.Tab.Controls.Add(Me.TabMajor)
        Me.Tab.Controls.Add(Me.TabMinor)
        Me.Tab.Controls.Add(Me.TabOffer)
        Me.Tab.Controls.Add(Me.TabSlider)
        Me.Tab.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab.HotTrack = True
        Me.Tab.Location = New System.Drawing.Point(823, 40)
        Me.Tab.Multiline = True
        Me.Tab.Name = "Tab"
        Me.Tab.SelectedIndex = 0
        Me.Tab.ShowToolTips = True
        Me.Tab.Size = New System.Drawing.Size(482, 635)
        Me.Tab.TabIndex = 11
        '
        'TabItem
        '
        Me.TabItem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabItem.Controls.Add(Me.Cmb_Offer)
        Me.TabItem.Controls.Add(Me.Label15)
        Me.TabItem.Controls.Add(Me.Cmb_Inter)
        Me.TabItem.Controls.Add(Me.Label5)
        Me.TabItem.Controls.Add(Me.Label18)
        Me.TabItem.Controls.Add(Me.Label17)
        Me.TabItem.Controls.Add(Me.Pic_ItemMinorImg)
        Me.TabItem.Controls.Add(Me.Pic_ItemMajorImg)
        Me.TabItem.Controls.Add(Me.Btn_ItemSearch)
        Me.TabItem.Controls.Add(Me.Txt_Code)
        Me.TabItem.Controls.Add(Me.Label4)
        Me.TabItem.Controls.Add(Me.Cmb_Minor)
        Me.TabItem.Controls.Add(Me.Label2)
        Me.TabItem.Controls.Add(Me.BtnUpload)
        Me.TabItem.Controls.Add(Me.Cmb_Major)
        Me.TabItem.Controls.Add(Me.Label1)
        Me.TabItem.Controls.Add(Me.Btn_ItemPasteImg)
        Me.TabItem.Controls.Add(Me.Pic_ItemImg)
        Me.TabItem.Controls.Add(Me.Txt_Uom)
        Me.TabItem.Controls.Add(Me.Lbl_Uom)
        Me.TabItem.Controls.Add(Me.Txt_Weight)
        Me.TabItem.Controls.Add(Me.Lbl_Weight)
        Me.TabItem.Controls.Add(Me.Txt_DisplayName)
        Me.TabItem.Controls.Add(Me.Lbl_DisplayName)
        Me.TabItem.Controls.Add(Me.Lbl_EanCode)
        Me.TabItem.Controls.Add(Me.Lbl_Name)
        Me.TabItem.Controls.Add(Me.Txt_Name)
        Me.TabItem.Controls.Add(Me.Txt_Eancode)
        Me.TabItem.Location = New System.Drawing.Point(4, 27)
        Me.TabItem.Name = "TabItem"
        Me.TabItem.Padding = New System.Windows.Forms.Padding(3)
        Me.TabItem.Size = New System.Drawing.Size(474, 604)
        Me.TabItem.TabIndex = 0
        Me.TabItem.Text = "Item"
        Me.TabItem.UseVisualStyleBackColor = True
        '
        'Cmb_Offer
        '
        Me.Cmb_Offer.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Offer.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Offer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_Offer.FormattingEnabled = True
        Me.Cmb_Offer.Location = New System.Drawing.Point(87, 199)
        Me.Cmb_Offer.Name = "Cmb_Offer"
        Me.Cmb_Offer.Size = New System.Drawing.Size(378, 23)
        Me.Cmb_Offer.TabIndex = 45
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(3, 199)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(78, 23)
        Me.Label15.TabIndex = 45
        Me.Label15.Text = "Offer :"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Cmb_Inter
        '
        Me.Cmb_Inter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Inter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Inter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_Inter.FormattingEnabled = True
        Me.Cmb_Inter.Location = New System.Drawing.Point(87, 167)
        Me.Cmb_Inter.Name = "Cmb_Inter"
        Me.Cmb_Inter.Size = New System.Drawing.Size(378, 23)
        Me.Cmb_Inter.TabIndex = 44
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(3, 167)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 23)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "Inter :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.Location = New System.Drawing.Point(316, 445)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(149, 23)
        Me.Label18.TabIndex = 42
        Me.Label18.Text = "Minor"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label18.Visible = False
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.Location = New System.Drawing.Point(6, 445)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(152, 23)
        Me.Label17.TabIndex = 41
        Me.Label17.Text = "Major"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label17.Visible = False
        '
        'Pic_ItemMinorImg
        '
        Me.Pic_ItemMinorImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic_ItemMinorImg.Location = New System.Drawing.Point(316, 471)
        Me.Pic_ItemMinorImg.Name = "Pic_ItemMinorImg"
        Me.Pic_ItemMinorImg.Size = New System.Drawing.Size(151, 151)
        Me.Pic_ItemMinorImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_ItemMinorImg.TabIndex = 31
        Me.Pic_ItemMinorImg.TabStop = False
        Me.Pic_ItemMinorImg.Visible = False
        '
        'Pic_ItemMajorImg
        '
        Me.Pic_ItemMajorImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic_ItemMajorImg.Location = New System.Drawing.Point(7, 471)
        Me.Pic_ItemMajorImg.Name = "Pic_ItemMajorImg"
        Me.Pic_ItemMajorImg.Size = New System.Drawing.Size(151, 151)
        Me.Pic_ItemMajorImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_ItemMajorImg.TabIndex = 30
        Me.Pic_ItemMajorImg.TabStop = False
        Me.Pic_ItemMajorImg.Visible = False
        '
        'Btn_ItemSearch
        '
        Me.Btn_ItemSearch.Location = New System.Drawing.Point(274, 228)
        Me.Btn_ItemSearch.Name = "Btn_ItemSearch"
        Me.Btn_ItemSearch.Size = New System.Drawing.Size(192, 25)
        Me.Btn_ItemSearch.TabIndex = 27
        Me.Btn_ItemSearch.Text = "Search Item Image"
        Me.Btn_ItemSearch.UseVisualStyleBackColor = True
        '
        'Txt_Code
        '
        Me.Txt_Code.Location = New System.Drawing.Point(375, 91)
        Me.Txt_Code.Name = "Txt_Code"
        Me.Txt_Code.Size = New System.Drawing.Size(74, 23)
        Me.Txt_Code.TabIndex = 26
        Me.Txt_Code.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 256)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 25)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Image :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Cmb_Minor
        '
        Me.Cmb_Minor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Minor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Minor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_Minor.FormattingEnabled = True
        Me.Cmb_Minor.Location = New System.Drawing.Point(87, 135)
        Me.Cmb_Minor.Name = "Cmb_Minor"
        Me.Cmb_Minor.Size = New System.Drawing.Size(378, 23)
        Me.Cmb_Minor.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 135)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 23)
        Me.Label2.TabIndex = Field_Item_Rows
        Me.Label2.Text = "Minor :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnUpload
        '
        Me.BtnUpload.Location = New System.Drawing.Point(273, 419)
        Me.BtnUpload.Name = "BtnUpload"
        Me.BtnUpload.Size = New System.Drawing.Size(192, 23)
        Me.BtnUpload.TabIndex = 5
        Me.BtnUpload.Text = "Update Data"
        Me.BtnUpload.UseVisualStyleBackColor = True
        '
        'Cmb_Major
        '
        Me.Cmb_Major.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Major.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Major.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_Major.FormattingEnabled = True
        Me.Cmb_Major.Location = New System.Drawing.Point(87, 105)
        Me.Cmb_Major.Name = "Cmb_Major"
        Me.Cmb_Major.Size = New System.Drawing.Size(378, 23)
        Me.Cmb_Major.TabIndex = Field_Item_Status
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 105)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 23)
        Me.Label1.TabIndex = Field_Item_Stock
        Me.Label1.Text = "Major :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Uom
        '
        Me.Txt_Uom.Location = New System.Drawing.Point(231, 64)
        Me.Txt_Uom.Name = "Txt_Uom"
        Me.Txt_Uom.ReadOnly = True
        Me.Txt_Uom.Size = New System.Drawing.Size(74, 23)
        Me.Txt_Uom.TabIndex = Field_Item_Cat_Minor
        '
        'Lbl_Uom
        '
        Me.Lbl_Uom.Location = New System.Drawing.Point(179, 63)
        Me.Lbl_Uom.Name = "Lbl_Uom"
        Me.Lbl_Uom.Size = New System.Drawing.Size(46, 23)
        Me.Lbl_Uom.TabIndex = Field_Item_Cat_Minor_Code
        Me.Lbl_Uom.Text = "UOM :"
        Me.Lbl_Uom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Weight
        '
        Me.Txt_Weight.Location = New System.Drawing.Point(87, 64)
        Me.Txt_Weight.Name = "Txt_Weight"
        Me.Txt_Weight.ReadOnly = True
        Me.Txt_Weight.Size = New System.Drawing.Size(86, 23)
        Me.Txt_Weight.TabIndex = Field_Item_Cat_Major
        '
        'Lbl_Weight
        '
        Me.Lbl_Weight.Location = New System.Drawing.Point(Field_Item_Cat_Inter_Code, 63)
        Me.Lbl_Weight.Name = "Lbl_Weight"
        Me.Lbl_Weight.Size = New System.Drawing.Size(66, 23)
        Me.Lbl_Weight.TabIndex = 11
        Me.Lbl_Weight.Text = "Weight :"
        Me.Lbl_Weight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_DisplayName
        '
        Me.Txt_DisplayName.Location = New System.Drawing.Point(87, 35)
        Me.Txt_DisplayName.Name = "Txt_DisplayName"
        Me.Txt_DisplayName.ReadOnly = True
        Me.Txt_DisplayName.Size = New System.Drawing.Size(378, 23)
        Me.Txt_DisplayName.TabIndex = 10
        '
        'Lbl_DisplayName
        '
        Me.Lbl_DisplayName.Location = New System.Drawing.Point(Field_Item_Cat_Inter_Code, 34)
        Me.Lbl_DisplayName.Name = "Lbl_DisplayName"
        Me.Lbl_DisplayName.Size = New System.Drawing.Size(66, 23)
        Me.Lbl_DisplayName.TabIndex = 9
        Me.Lbl_DisplayName.Text = "Name :"
        Me.Lbl_DisplayName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_EanCode
        '
        Me.Lbl_EanCode.Location = New System.Drawing.Point(3, 228)
        Me.Lbl_EanCode.Name = "Lbl_EanCode"
        Me.Lbl_EanCode.Size = New System.Drawing.Size(78, 25)
        Me.Lbl_EanCode.TabIndex = 8
        Me.Lbl_EanCode.Text = "EanCode :"
        Me.Lbl_EanCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_Name
        '
        Me.Lbl_Name.Location = New System.Drawing.Point(3, 6)
        Me.Lbl_Name.Name = "Lbl_Name"
        Me.Lbl_Name.Size = New System.Drawing.Size(78, 23)
        Me.Lbl_Name.TabIndex = 7
        Me.Lbl_Name.Text = "FullName :"
        Me.Lbl_Name.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Name
        '
        Me.Txt_Name.Location = New System.Drawing.Point(87, 6)
        Me.Txt_Name.Name = "Txt_Name"
        Me.Txt_Name.ReadOnly = True
        Me.Txt_Name.Size = New System.Drawing.Size(378, 23)
        Me.Txt_Name.TabIndex = 6
        '
        'Txt_Eancode
        '
        Me.Txt_Eancode.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Eancode.Location = New System.Drawing.Point(87, 228)
        Me.Txt_Eancode.Name = "Txt_Eancode"
        Me.Txt_Eancode.ReadOnly = True
        Me.Txt_Eancode.Size = New System.Drawing.Size(180, 25)
        Me.Txt_Eancode.TabIndex = 5
        '
        'TabMajor
        '
        Me.TabMajor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabMajor.Controls.Add(Me.BtnMajorUpload)
        Me.TabMajor.Controls.Add(Me.Btn_MajorSearch)
        Me.TabMajor.Controls.Add(Me.Txt_MajorCode)
        Me.TabMajor.Controls.Add(Me.Label9)
        Me.TabMajor.Controls.Add(Me.Btn_MajorPasteImg)
        Me.TabMajor.Controls.Add(Me.Pic_MajorImg)
        Me.TabMajor.Controls.Add(Me.Label10)
        Me.TabMajor.Controls.Add(Me.Txt_MajorName)
        Me.TabMajor.Location = New System.Drawing.Point(4, 27)
        Me.TabMajor.Name = "TabMajor"
        Me.TabMajor.Size = New System.Drawing.Size(474, 604)
        Me.TabMajor.TabIndex = 3
        Me.TabMajor.Text = "Major"
        Me.TabMajor.UseVisualStyleBackColor = True
        '
        'BtnMajorUpload
        '
        Me.BtnMajorUpload.Location = New System.Drawing.Point(88, 298)
        Me.BtnMajorUpload.Name = "BtnMajorUpload"
        Me.BtnMajorUpload.Size = New System.Drawing.Size(377, 23)
        Me.BtnMajorUpload.TabIndex = 44
        Me.BtnMajorUpload.Text = "Update Data"
        Me.BtnMajorUpload.UseVisualStyleBackColor = True
        '
        'Btn_MajorSearch
        '
        Me.Btn_MajorSearch.Location = New System.Drawing.Point(273, 35)
        Me.Btn_MajorSearch.Name = "Btn_MajorSearch"
        Me.Btn_MajorSearch.Size = New System.Drawing.Size(192, 25)
        Me.Btn_MajorSearch.TabIndex = 43
        Me.Btn_MajorSearch.Text = "Search Major Image"
        Me.Btn_MajorSearch.UseVisualStyleBackColor = True
        '
        'Txt_MajorCode
        '
        Me.Txt_MajorCode.Location = New System.Drawing.Point(7, 72)
        Me.Txt_MajorCode.Name = "Txt_MajorCode"
        Me.Txt_MajorCode.Size = New System.Drawing.Size(74, 23)
        Me.Txt_MajorCode.TabIndex = 42
        Me.Txt_MajorCode.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(3, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 25)
        Me.Label9.TabIndex = 41
        Me.Label9.Text = "Image :"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_MajorPasteImg
        '
        Me.Btn_MajorPasteImg.Location = New System.Drawing.Point(88, 223)
        Me.Btn_MajorPasteImg.Name = "Btn_MajorPasteImg"
        Me.Btn_MajorPasteImg.Size = New System.Drawing.Size(180, 23)
        Me.Btn_MajorPasteImg.TabIndex = 38
        Me.Btn_MajorPasteImg.Text = "Paste Image"
        Me.Btn_MajorPasteImg.UseVisualStyleBackColor = True
        '
        'Pic_MajorImg
        '
        Me.Pic_MajorImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic_MajorImg.Location = New System.Drawing.Point(87, 35)
        Me.Pic_MajorImg.Name = "Pic_MajorImg"
        Me.Pic_MajorImg.Size = New System.Drawing.Size(180, 180)
        Me.Pic_MajorImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_MajorImg.TabIndex = 37
        Me.Pic_MajorImg.TabStop = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(3, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 23)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Major :"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_MajorName
        '
        Me.Txt_MajorName.Location = New System.Drawing.Point(87, 6)
        Me.Txt_MajorName.Name = "Txt_MajorName"
        Me.Txt_MajorName.ReadOnly = True
        Me.Txt_MajorName.Size = New System.Drawing.Size(378, 23)
        Me.Txt_MajorName.TabIndex = 39
        '
        'TabMinor
        '
        Me.TabMinor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabMinor.Controls.Add(Me.BtnMinorUpload)
        Me.TabMinor.Controls.Add(Me.Btn_MinorSearch)
        Me.TabMinor.Controls.Add(Me.Txt_MinorCode)
        Me.TabMinor.Controls.Add(Me.Label11)
        Me.TabMinor.Controls.Add(Me.Btn_MinorPasteImg)
        Me.TabMinor.Controls.Add(Me.Pic_MinorImg)
        Me.TabMinor.Controls.Add(Me.Label12)
        Me.TabMinor.Controls.Add(Me.Txt_MinorName)
        Me.TabMinor.Location = New System.Drawing.Point(4, 27)
        Me.TabMinor.Name = "TabMinor"
        Me.TabMinor.Size = New System.Drawing.Size(474, 604)
        Me.TabMinor.TabIndex = 4
        Me.TabMinor.Text = "Minor"
        Me.TabMinor.UseVisualStyleBackColor = True
        '
        'BtnMinorUpload
        '
        Me.BtnMinorUpload.Location = New System.Drawing.Point(88, 298)
        Me.BtnMinorUpload.Name = "BtnMinorUpload"
        Me.BtnMinorUpload.Size = New System.Drawing.Size(377, 23)
        Me.BtnMinorUpload.TabIndex = 45
        Me.BtnMinorUpload.Text = "Update Data"
        Me.BtnMinorUpload.UseVisualStyleBackColor = True
        '
        'Btn_MinorSearch
        '
        Me.Btn_MinorSearch.Location = New System.Drawing.Point(273, 35)
        Me.Btn_MinorSearch.Name = "Btn_MinorSearch"
        Me.Btn_MinorSearch.Size = New System.Drawing.Size(192, 25)
        Me.Btn_MinorSearch.TabIndex = 44
        Me.Btn_MinorSearch.Text = "Search Minor Image"
        Me.Btn_MinorSearch.UseVisualStyleBackColor = True
        '
        'Txt_MinorCode
        '
        Me.Txt_MinorCode.Location = New System.Drawing.Point(7, 63)
        Me.Txt_MinorCode.Name = "Txt_MinorCode"
        Me.Txt_MinorCode.Size = New System.Drawing.Size(74, 23)
        Me.Txt_MinorCode.TabIndex = 37
        Me.Txt_MinorCode.Visible = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(3, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 25)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "Image :"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_MinorPasteImg
        '
        Me.Btn_MinorPasteImg.Location = New System.Drawing.Point(88, 223)
        Me.Btn_MinorPasteImg.Name = "Btn_MinorPasteImg"
        Me.Btn_MinorPasteImg.Size = New System.Drawing.Size(180, 23)
        Me.Btn_MinorPasteImg.TabIndex = 33
        Me.Btn_MinorPasteImg.Text = "Paste Image"
        Me.Btn_MinorPasteImg.UseVisualStyleBackColor = True
        '
        'Pic_MinorImg
        '
        Me.Pic_MinorImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic_MinorImg.Location = New System.Drawing.Point(87, 35)
        Me.Pic_MinorImg.Name = "Pic_MinorImg"
        Me.Pic_MinorImg.Size = New System.Drawing.Size(180, 180)
        Me.Pic_MinorImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_MinorImg.TabIndex = 32
        Me.Pic_MinorImg.TabStop = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(3, 6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(78, 23)
        Me.Label12.TabIndex = 35
        Me.Label12.Text = "Minor :"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_MinorName
        '
        Me.Txt_MinorName.Location = New System.Drawing.Point(87, 6)
        Me.Txt_MinorName.Name = "Txt_MinorName"
        Me.Txt_MinorName.ReadOnly = True
        Me.Txt_MinorName.Size = New System.Drawing.Size(378, 23)
        Me.Txt_MinorName.TabIndex = 34
        '
        'TabOffer
        '
        Me.TabOffer.Controls.Add(Me.Label14)
        Me.TabOffer.Controls.Add(Me.Label13)
        Me.TabOffer.Controls.Add(Me.Chk_OfferStatus)
        Me.TabOffer.Controls.Add(Me.Label8)
        Me.TabOffer.Controls.Add(Me.BtnOfferUpload)
        Me.TabOffer.Controls.Add(Me.Btn_OfferSearch)
        Me.TabOffer.Controls.Add(Me.Txt_OfferCode)
        Me.TabOffer.Controls.Add(Me.Label6)
        Me.TabOffer.Controls.Add(Me.Btn_OfferPasteImg)
        Me.TabOffer.Controls.Add(Me.Pic_OfferImg)
        Me.TabOffer.Controls.Add(Me.Label7)
        Me.TabOffer.Controls.Add(Me.Txt_OfferName)
        Me.TabOffer.Location = New System.Drawing.Point(4, 27)
        Me.TabOffer.Name = "TabOffer"
        Me.TabOffer.Padding = New System.Windows.Forms.Padding(3)
        Me.TabOffer.Size = New System.Drawing.Size(474, 604)
        Me.TabOffer.TabIndex = 5
        Me.TabOffer.Text = "Offer"
        Me.TabOffer.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(4, 59)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(78, 23)
        Me.Label14.TabIndex = 58
        Me.Label14.Text = "Dis Rate :"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(4, 33)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 23)
        Me.Label13.TabIndex = 56
        Me.Label13.Text = "Dis % :"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk_OfferStatus
        '
        Me.Chk_OfferStatus.Checked = True
        Me.Chk_OfferStatus.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_OfferStatus.Location = New System.Drawing.Point(88, 86)
        Me.Chk_OfferStatus.Name = "Chk_OfferStatus"
        Me.Chk_OfferStatus.Size = New System.Drawing.Size(126, 25)
        Me.Chk_OfferStatus.TabIndex = 51
        Me.Chk_OfferStatus.Text = "Active"
        Me.Chk_OfferStatus.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(5, 85)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(78, 23)
        Me.Label8.TabIndex = 54
        Me.Label8.Text = "Status :"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnOfferUpload
        '
        Me.BtnOfferUpload.Location = New System.Drawing.Point(89, 350)
        Me.BtnOfferUpload.Name = "BtnOfferUpload"
        Me.BtnOfferUpload.Size = New System.Drawing.Size(377, 23)
        Me.BtnOfferUpload.TabIndex = 54
        Me.BtnOfferUpload.Text = "Update Data"
        Me.BtnOfferUpload.UseVisualStyleBackColor = True
        '
        'Btn_OfferSearch
        '
        Me.Btn_OfferSearch.Location = New System.Drawing.Point(274, 117)
        Me.Btn_OfferSearch.Name = "Btn_OfferSearch"
        Me.Btn_OfferSearch.Size = New System.Drawing.Size(192, 25)
        Me.Btn_OfferSearch.TabIndex = 52
        Me.Btn_OfferSearch.Text = "Select Offer Image"
        Me.Btn_OfferSearch.UseVisualStyleBackColor = True
        '
        'Txt_OfferCode
        '
        Me.Txt_OfferCode.Location = New System.Drawing.Point(7, 153)
        Me.Txt_OfferCode.Name = "Txt_OfferCode"
        Me.Txt_OfferCode.Size = New System.Drawing.Size(74, 23)
        Me.Txt_OfferCode.TabIndex = 51
        Me.Txt_OfferCode.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 117)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 25)
        Me.Label6.TabIndex = 50
        Me.Label6.Text = "Image :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_OfferPasteImg
        '
        Me.Btn_OfferPasteImg.Location = New System.Drawing.Point(89, 275)
        Me.Btn_OfferPasteImg.Name = "Btn_OfferPasteImg"
        Me.Btn_OfferPasteImg.Size = New System.Drawing.Size(180, 23)
        Me.Btn_OfferPasteImg.TabIndex = 53
        Me.Btn_OfferPasteImg.Text = "Paste Image"
        Me.Btn_OfferPasteImg.UseVisualStyleBackColor = True
        '
        'Pic_OfferImg
        '
        Me.Pic_OfferImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic_OfferImg.Location = New System.Drawing.Point(88, 117)
        Me.Pic_OfferImg.Name = "Pic_OfferImg"
        Me.Pic_OfferImg.Size = New System.Drawing.Size(180, 180)
        Me.Pic_OfferImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_OfferImg.TabIndex = 46
        Me.Pic_OfferImg.TabStop = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 23)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "Name :"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_OfferName
        '
        Me.Txt_OfferName.Location = New System.Drawing.Point(88, 7)
        Me.Txt_OfferName.Name = "Txt_OfferName"
        Me.Txt_OfferName.Size = New System.Drawing.Size(378, 23)
        Me.Txt_OfferName.TabIndex = 48
        '
        'TabSlider
        '
        Me.TabSlider.Controls.Add(Me.Chk_SliderStatus)
        Me.TabSlider.Controls.Add(Me.Label20)
        Me.TabSlider.Controls.Add(Me.BtnSliderUpload)
        Me.TabSlider.Controls.Add(Me.Btn_SliderSearch)
        Me.TabSlider.Controls.Add(Me.Txt_SliderCode)
        Me.TabSlider.Controls.Add(Me.Label21)
        Me.TabSlider.Controls.Add(Me.Btn_SliderPasteImg)
        Me.TabSlider.Controls.Add(Me.Pic_SliderImg)
        Me.TabSlider.Controls.Add(Me.Label22)
        Me.TabSlider.Controls.Add(Me.Txt_SliderName)
        Me.TabSlider.Location = New System.Drawing.Point(4, 27)
        Me.TabSlider.Name = "TabSlider"
        Me.TabSlider.Size = New System.Drawing.Size(474, 604)
        Me.TabSlider.TabIndex = 6
        Me.TabSlider.Text = "Slider"
        Me.TabSlider.UseVisualStyleBackColor = True
        '
        'Chk_SliderStatus
        '
        Me.Chk_SliderStatus.Checked = True
        Me.Chk_SliderStatus.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_SliderStatus.Location = New System.Drawing.Point(88, 45)
        Me.Chk_SliderStatus.Name = "Chk_SliderStatus"
        Me.Chk_SliderStatus.Size = New System.Drawing.Size(126, 25)
        Me.Chk_SliderStatus.TabIndex = 64
        Me.Chk_SliderStatus.Text = "Active"
        Me.Chk_SliderStatus.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(5, 44)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(78, 23)
        Me.Label20.TabIndex = 67
        Me.Label20.Text = "Status :"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnSliderUpload
        '
        Me.BtnSliderUpload.Location = New System.Drawing.Point(89, 309)
        Me.BtnSliderUpload.Name = "BtnSliderUpload"
        Me.BtnSliderUpload.Size = New System.Drawing.Size(377, 23)
        Me.BtnSliderUpload.TabIndex = 68
        Me.BtnSliderUpload.Text = "Update Data"
        Me.BtnSliderUpload.UseVisualStyleBackColor = True
        '
        'Btn_SliderSearch
        '
        Me.Btn_SliderSearch.Location = New System.Drawing.Point(274, 76)
        Me.Btn_SliderSearch.Name = "Btn_SliderSearch"
        Me.Btn_SliderSearch.Size = New System.Drawing.Size(192, 25)
        Me.Btn_SliderSearch.TabIndex = 65
        Me.Btn_SliderSearch.Text = "Select Offer Image"
        Me.Btn_SliderSearch.UseVisualStyleBackColor = True
        '
        'Txt_SliderCode
        '
        Me.Txt_SliderCode.Location = New System.Drawing.Point(7, 112)
        Me.Txt_SliderCode.Name = "Txt_SliderCode"
        Me.Txt_SliderCode.Size = New System.Drawing.Size(74, 23)
        Me.Txt_SliderCode.TabIndex = 63
        Me.Txt_SliderCode.Visible = False
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(4, 76)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(78, 25)
        Me.Label21.TabIndex = 62
        Me.Label21.Text = "Image :"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_SliderPasteImg
        '
        Me.Btn_SliderPasteImg.Location = New System.Drawing.Point(89, 234)
        Me.Btn_SliderPasteImg.Name = "Btn_SliderPasteImg"
        Me.Btn_SliderPasteImg.Size = New System.Drawing.Size(180, 23)
        Me.Btn_SliderPasteImg.TabIndex = 66
        Me.Btn_SliderPasteImg.Text = "Paste Image"
        Me.Btn_SliderPasteImg.UseVisualStyleBackColor = True
        '
        'Pic_SliderImg
        '
        Me.Pic_SliderImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic_SliderImg.Location = New System.Drawing.Point(88, 76)
        Me.Pic_SliderImg.Name = "Pic_SliderImg"
        Me.Pic_SliderImg.Size = New System.Drawing.Size(180, 180)
        Me.Pic_SliderImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_SliderImg.TabIndex = 59
        Me.Pic_SliderImg.TabStop = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(4, 7)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(78, 23)
        Me.Label22.TabIndex = 61
        Me.Label22.Text = "Name :"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_SliderName
        '
        Me.Txt_SliderName.Location = New System.Drawing.Point(88, 7)
        Me.Txt_SliderName.Name = "Txt_SliderName"
        Me.Txt_SliderName.Size = New System.Drawing.Size(378, 23)
        Me.Txt_SliderName.TabIndex = 60
        '
        'Dgv
        '
        Me.Dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv.Location = New System.Drawing.Point(Field_Item_Cat_Major, 169)
        Me.Dgv.Name = "Dgv"
        Me.Dgv.ReadOnly = True
        Me.Dgv.RowHeadersVisible = False
        Me.Dgv.Size = New System.Drawing.Size(805, 503)
        Me.Dgv.TabIndex = Field_Item_Cat_Inter_Code
        Me.Dgv.Visible = False
        '
        'Btn_Expo_Webcart
        '
        Me.Btn_Expo_Webcart.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Expo_Webcart.Location = New System.Drawing.Point(1084, 9)
        Me.Btn_Expo_Webcart.Name = "Btn_Expo_Webcart"
        Me.Btn_Expo_Webcart.Size = New System.Drawing.Size(103, 23)
        Me.Btn_Expo_Webcart.TabIndex = Field_Item_Selling
        Me.Btn_Expo_Webcart.Text = "Sync Item"
        Me.Btn_Expo_Webcart.UseVisualStyleBackColor = True
        Me.Btn_Expo_Webcart.Visible = False
        '
        'Btn_MapImage
        '
        Me.Btn_MapImage.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_MapImage.Location = New System.Drawing.Point(968, 9)
        Me.Btn_MapImage.Name = "Btn_MapImage"
        Me.Btn_MapImage.Size = New System.Drawing.Size(103, 23)
        Me.Btn_MapImage.TabIndex = Field_Item_Mrp
        Me.Btn_MapImage.Text = "Sync Images"
        Me.Btn_MapImage.UseVisualStyleBackColor = True
        Me.Btn_MapImage.Visible = False
        '
        'Cmb_Shop
        '
        Me.Cmb_Shop.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Shop.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Shop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Shop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_Shop.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Shop.FormattingEnabled = True
        Me.Cmb_Shop.Location = New System.Drawing.Point(59, 9)
        Me.Cmb_Shop.Name = "Cmb_Shop"
        Me.Cmb_Shop.Size = New System.Drawing.Size(378, Field_Item_Rows)
        Me.Cmb_Shop.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(11, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 23)
        Me.Label3.TabIndex = Field_Item_Rows
        Me.Label3.Text = "Shop :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_Expo_Customer
        '
        Me.Btn_Expo_Customer.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Expo_Customer.Location = New System.Drawing.Point(1198, 9)
        Me.Btn_Expo_Customer.Name = "Btn_Expo_Customer"
        Me.Btn_Expo_Customer.Size = New System.Drawing.Size(103, 23)
        Me.Btn_Expo_Customer.TabIndex = 23
        Me.Btn_Expo_Customer.Text = "Sync Customer"
        Me.Btn_Expo_Customer.UseVisualStyleBackColor = True
        Me.Btn_Expo_Customer.Visible = False
        '
        'TxtFilter
        '
        Me.TxtFilter.Location = New System.Drawing.Point(494, 101)
        Me.TxtFilter.Name = "TxtFilter"
        Me.TxtFilter.Size = New System.Drawing.Size(238, Field_Item_Status)
        Me.TxtFilter.TabIndex = 60
        '
        'CmbCondition
        '
        Me.CmbCondition.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbCondition.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCondition.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbCondition.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbCondition.FormattingEnabled = True
        Me.CmbCondition.Location = New System.Drawing.Point(253, 97)
        Me.CmbCondition.Name = "CmbCondition"
        Me.CmbCondition.Size = New System.Drawing.Size(235, 24)
        Me.CmbCondition.TabIndex = 59
        '
        'CmbType
        '
        Me.CmbType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbType.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbType.FormattingEnabled = True
        Me.CmbType.Location = New System.Drawing.Point(71, 96)
        Me.CmbType.Name = "CmbType"
        Me.CmbType.Size = New System.Drawing.Size(172, 24)
        Me.CmbType.TabIndex = 58
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(8, 96)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(57, 23)
        Me.Label26.TabIndex = 57
        Me.Label26.Text = "Type :"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_IntFilter
        '
        Me.Lbl_IntFilter.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_IntFilter.Location = New System.Drawing.Point(428, 39)
        Me.Lbl_IntFilter.Name = "Lbl_IntFilter"
        Me.Lbl_IntFilter.Size = New System.Drawing.Size(200, 23)
        Me.Lbl_IntFilter.TabIndex = 56
        Me.Lbl_IntFilter.Text = "Inter"
        Me.Lbl_IntFilter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(218, 39)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(200, 23)
        Me.Label24.TabIndex = 55
        Me.Label24.Text = "Minor"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(8, 39)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(200, 23)
        Me.Label23.TabIndex = 54
        Me.Label23.Text = "Major"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cmb_IntFilter
        '
        Me.Cmb_IntFilter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_IntFilter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_IntFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_IntFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_IntFilter.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_IntFilter.FormattingEnabled = True
        Me.Cmb_IntFilter.Location = New System.Drawing.Point(428, 65)
        Me.Cmb_IntFilter.Name = "Cmb_IntFilter"
        Me.Cmb_IntFilter.Size = New System.Drawing.Size(200, 24)
        Me.Cmb_IntFilter.TabIndex = 53
        '
        'Cmb_MinFilter
        '
        Me.Cmb_MinFilter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_MinFilter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_MinFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_MinFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_MinFilter.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_MinFilter.FormattingEnabled = True
        Me.Cmb_MinFilter.Location = New System.Drawing.Point(218, 65)
        Me.Cmb_MinFilter.Name = "Cmb_MinFilter"
        Me.Cmb_MinFilter.Size = New System.Drawing.Size(200, 24)
        Me.Cmb_MinFilter.TabIndex = 52
        '
        'Cmb_MajFilter
        '
        Me.Cmb_MajFilter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_MajFilter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_MajFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_MajFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_MajFilter.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_MajFilter.FormattingEnabled = True
        Me.Cmb_MajFilter.Location = New System.Drawing.Point(8, 65)
        Me.Cmb_MajFilter.Name = "Cmb_MajFilter"
        Me.Cmb_MajFilter.Size = New System.Drawing.Size(200, 24)
        Me.Cmb_MajFilter.TabIndex = 51
        '
        'BtnRefresh
        '
        Me.BtnRefresh.BackColor = System.Drawing.Color.Green
        Me.BtnRefresh.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRefresh.ForeColor = System.Drawing.Color.White
        Me.BtnRefresh.Location = New System.Drawing.Point(738, 54)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New System.Drawing.Size(75, 67)
        Me.BtnRefresh.TabIndex = 50
        Me.BtnRefresh.Text = "Filter"
        Me.BtnRefresh.UseVisualStyleBackColor = False
        '
        'PanEdit
        '
        Me.PanEdit.Controls.Add(Me.LblEdit)
        Me.PanEdit.Controls.Add(Me.BtnSetUpload)
        Me.PanEdit.Controls.Add(Me.BtnSetValue)
        Me.PanEdit.Controls.Add(Me.Cmb_IntSet)
        Me.PanEdit.Controls.Add(Me.Cmb_MinSet)
        Me.PanEdit.Controls.Add(Me.Cmb_MajSet)
        Me.PanEdit.Location = New System.Drawing.Point(5, 131)
        Me.PanEdit.Name = "PanEdit"
        Me.PanEdit.Size = New System.Drawing.Size(805, 32)
        Me.PanEdit.TabIndex = 61
        Me.PanEdit.Visible = False
        '
        'LblEdit
        '
        Me.LblEdit.BackColor = System.Drawing.Color.Transparent
        Me.LblEdit.Font = New System.Drawing.Font("Verdana", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEdit.ForeColor = System.Drawing.Color.Red
        Me.LblEdit.Location = New System.Drawing.Point(0, 4)
        Me.LblEdit.Name = "LblEdit"
        Me.LblEdit.Size = New System.Drawing.Size(660, 23)
        Me.LblEdit.TabIndex = 61
        Me.LblEdit.Tag = "."
        Me.LblEdit.Text = "Press F2 to edit Category"
        Me.LblEdit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblEdit.Visible = False
        '
        'BtnSetUpload
        '
        Me.BtnSetUpload.BackColor = System.Drawing.Color.Crimson
        Me.BtnSetUpload.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSetUpload.ForeColor = System.Drawing.Color.White
        Me.BtnSetUpload.Location = New System.Drawing.Point(725, 2)
        Me.BtnSetUpload.Name = "BtnSetUpload"
        Me.BtnSetUpload.Size = New System.Drawing.Size(61, 30)
        Me.BtnSetUpload.TabIndex = 66
        Me.BtnSetUpload.Tag = "."
        Me.BtnSetUpload.Text = "Upload"
        Me.BtnSetUpload.UseVisualStyleBackColor = False
        '
        'BtnSetValue
        '
        Me.BtnSetValue.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.BtnSetValue.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSetValue.ForeColor = System.Drawing.Color.White
        Me.BtnSetValue.Location = New System.Drawing.Point(657, 2)
        Me.BtnSetValue.Name = "BtnSetValue"
        Me.BtnSetValue.Size = New System.Drawing.Size(61, 30)
        Me.BtnSetValue.TabIndex = 65
        Me.BtnSetValue.Text = "Set"
        Me.BtnSetValue.UseVisualStyleBackColor = False
        '
        'Cmb_IntSet
        '
        Me.Cmb_IntSet.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_IntSet.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_IntSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_IntSet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_IntSet.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_IntSet.FormattingEnabled = True
        Me.Cmb_IntSet.Location = New System.Drawing.Point(423, 6)
        Me.Cmb_IntSet.Name = "Cmb_IntSet"
        Me.Cmb_IntSet.Size = New System.Drawing.Size(200, 24)
        Me.Cmb_IntSet.TabIndex = 64
        '
        'Cmb_MinSet
        '
        Me.Cmb_MinSet.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_MinSet.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_MinSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_MinSet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_MinSet.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_MinSet.FormattingEnabled = True
        Me.Cmb_MinSet.Location = New System.Drawing.Point(213, 6)
        Me.Cmb_MinSet.Name = "Cmb_MinSet"
        Me.Cmb_MinSet.Size = New System.Drawing.Size(200, 24)
        Me.Cmb_MinSet.TabIndex = 62
        '
        'Cmb_MajSet
        '
        Me.Cmb_MajSet.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_MajSet.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_MajSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_MajSet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_MajSet.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_MajSet.FormattingEnabled = True
        Me.Cmb_MajSet.Location = New System.Drawing.Point(3, 6)
        Me.Cmb_MajSet.Name = "Cmb_MajSet"
        Me.Cmb_MajSet.Size = New System.Drawing.Size(200, 24)
        Me.Cmb_MajSet.TabIndex = 60
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1309, 726)
        Me.Controls.Add(Me.PanEdit)
        Me.Controls.Add(Me.TxtFilter)
        Me.Controls.Add(Me.CmbCondition)
        Me.Controls.Add(Me.CmbType)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Lbl_IntFilter)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Cmb_IntFilter)
        Me.Controls.Add(Me.Cmb_MinFilter)
        Me.Controls.Add(Me.Cmb_MajFilter)
        Me.Controls.Add(Me.BtnRefresh)
        Me.Controls.Add(Me.Btn_Expo_Customer)
        Me.Controls.Add(Me.Cmb_Shop)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Btn_MapImage)
        Me.Controls.Add(Me.Dgv)
        Me.Controls.Add(Me.Btn_Expo_Webcart)
        Me.Controls.Add(Me.Tab)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.WebBrow_Search)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SydaRel"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Pic_ItemImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Tab.ResumeLayout(False)
        Me.TabItem.ResumeLayout(False)
        Me.TabItem.PerformLayout()
        CType(Me.Pic_ItemMinorImg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_ItemMajorImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMajor.ResumeLayout(False)
        Me.TabMajor.PerformLayout()
        CType(Me.Pic_MajorImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMinor.ResumeLayout(False)
        Me.TabMinor.PerformLayout()
        CType(Me.Pic_MinorImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabOffer.ResumeLayout(False)
        Me.TabOffer.PerformLayout()
        CType(Me.Pic_OfferImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSlider.ResumeLayout(False)
        Me.TabSlider.PerformLayout()
        CType(Me.Pic_SliderImg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanEdit.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
