<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSettlement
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
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSettlement))
        Dim cBlendItems3 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Lblformhead = New CButtonLib.CButton()
        Me.DgvNavigator = New System.Windows.Forms.DataGridView()
        Me.PanDtl = New System.Windows.Forms.Panel()
        Me.BtnPrint = New System.Windows.Forms.Button()
        Me.Rtb_Print = New System.Windows.Forms.RichTextBox()
        Me.BtnSettlement = New System.Windows.Forms.Button()
        Me.Dgv_Tender_Dtl = New System.Windows.Forms.DataGridView()
        Me.PanStatus_Head = New Bp_Panel.Bp_Panel()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.LblStatusLbl = New System.Windows.Forms.Label()
        Me.LblHand = New System.Windows.Forms.Label()
        Me.LblHandLbl = New System.Windows.Forms.Label()
        Me.LblStart = New System.Windows.Forms.Label()
        Me.LblStartLbl = New System.Windows.Forms.Label()
        Me.LblSettle = New System.Windows.Forms.Label()
        Me.LblSettleLbl = New System.Windows.Forms.Label()
        Me.LblUser = New System.Windows.Forms.Label()
        Me.LblUserLbl = New System.Windows.Forms.Label()
        Me.LblCtr = New System.Windows.Forms.Label()
        Me.LblCtrLbl = New System.Windows.Forms.Label()
        Me.Dgv_Tender = New System.Windows.Forms.DataGridView()
        Me.LblCashOpen = New System.Windows.Forms.Label()
        Me.LblCashOpenlbl = New System.Windows.Forms.Label()
        Me.LblCashOut = New System.Windows.Forms.Label()
        Me.LblCashOutlbl = New System.Windows.Forms.Label()
        Me.LblCashIn = New System.Windows.Forms.Label()
        Me.LblCashInlbl = New System.Windows.Forms.Label()
        CType(Me.DgvNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanDtl.SuspendLayout()
        CType(Me.Dgv_Tender_Dtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanStatus_Head.SuspendLayout()
        CType(Me.Dgv_Tender, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(12, 66)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(608, 143)
        Me.Panel1.TabIndex = 58
        '
        'Lblformhead
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker3
        cBlendItems3.iColor = New System.Drawing.Color() {Global.System.Drawing.SystemColors.ActiveCaption, Global.System.Drawing.Color.White, Global.System.Drawing.Color.LightSteelBlue, Global.System.Drawing.Color.White}
        cBlendItems3.iPoint = New Single() {0.0!, 0.003105590062!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems3
        Me.Lblformhead.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lblformhead.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker4
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(1053, 20)
        Me.Lblformhead.TabIndex = 64
        Me.Lblformhead.Text = "CButton1"
        '
        'DgvNavigator
        '
        Me.DgvNavigator.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvNavigator.Location = New System.Drawing.Point(670, 72)
        Me.DgvNavigator.Name = "DgvNavigator"
        Me.DgvNavigator.Size = New System.Drawing.Size(240, 150)
        Me.DgvNavigator.TabIndex = 65
        '
        'PanDtl
        '
        Me.PanDtl.Controls.Add(Me.BtnPrint)
        Me.PanDtl.Controls.Add(Me.Rtb_Print)
        Me.PanDtl.Controls.Add(Me.BtnSettlement)
        Me.PanDtl.Controls.Add(Me.Dgv_Tender_Dtl)
        Me.PanDtl.Controls.Add(Me.PanStatus_Head)
        Me.PanDtl.Controls.Add(Me.Dgv_Tender)
        Me.PanDtl.Location = New System.Drawing.Point(12, 215)
        Me.PanDtl.Name = "PanDtl"
        Me.PanDtl.Size = New System.Drawing.Size(884, 242)
        Me.PanDtl.TabIndex = 66
        Me.PanDtl.Visible = False
        '
        'BtnPrint
        '
        Me.BtnPrint.Location = New System.Drawing.Point(706, 219)
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.Size = New System.Drawing.Size(75, 23)
        Me.BtnPrint.TabIndex = 73
        Me.BtnPrint.Text = "&Print"
        Me.BtnPrint.UseVisualStyleBackColor = True
        '
        'Rtb_Print
        '
        Me.Rtb_Print.Location = New System.Drawing.Point(672, 3)
        Me.Rtb_Print.Name = "Rtb_Print"
        Me.Rtb_Print.Size = New System.Drawing.Size(100, 96)
        Me.Rtb_Print.TabIndex = 72
        Me.Rtb_Print.Text = ""
        Me.Rtb_Print.Visible = False
        '
        'BtnSettlement
        '
        Me.BtnSettlement.Location = New System.Drawing.Point(787, 216)
        Me.BtnSettlement.Name = "BtnSettlement"
        Me.BtnSettlement.Size = New System.Drawing.Size(75, 23)
        Me.BtnSettlement.TabIndex = 71
        Me.BtnSettlement.Text = "&Settlement"
        Me.BtnSettlement.UseVisualStyleBackColor = True
        '
        'Dgv_Tender_Dtl
        '
        Me.Dgv_Tender_Dtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Tender_Dtl.Location = New System.Drawing.Point(3, 126)
        Me.Dgv_Tender_Dtl.Name = "Dgv_Tender_Dtl"
        Me.Dgv_Tender_Dtl.Size = New System.Drawing.Size(118, 12)
        Me.Dgv_Tender_Dtl.TabIndex = 70
        '
        'PanStatus_Head
        '
        Me.PanStatus_Head.BackColor = System.Drawing.SystemColors.Control
        Me.PanStatus_Head.BackColour1 = System.Drawing.SystemColors.Control
        Me.PanStatus_Head.BackColour2 = System.Drawing.SystemColors.Control
        Me.PanStatus_Head.Controls.Add(Me.LblCashIn)
        Me.PanStatus_Head.Controls.Add(Me.LblCashInlbl)
        Me.PanStatus_Head.Controls.Add(Me.LblCashOut)
        Me.PanStatus_Head.Controls.Add(Me.LblCashOutlbl)
        Me.PanStatus_Head.Controls.Add(Me.LblCashOpen)
        Me.PanStatus_Head.Controls.Add(Me.LblCashOpenlbl)
        Me.PanStatus_Head.Controls.Add(Me.LblStatus)
        Me.PanStatus_Head.Controls.Add(Me.LblStatusLbl)
        Me.PanStatus_Head.Controls.Add(Me.LblHand)
        Me.PanStatus_Head.Controls.Add(Me.LblHandLbl)
        Me.PanStatus_Head.Controls.Add(Me.LblStart)
        Me.PanStatus_Head.Controls.Add(Me.LblStartLbl)
        Me.PanStatus_Head.Controls.Add(Me.LblSettle)
        Me.PanStatus_Head.Controls.Add(Me.LblSettleLbl)
        Me.PanStatus_Head.Controls.Add(Me.LblUser)
        Me.PanStatus_Head.Controls.Add(Me.LblUserLbl)
        Me.PanStatus_Head.Controls.Add(Me.LblCtr)
        Me.PanStatus_Head.Controls.Add(Me.LblCtrLbl)
        Me.PanStatus_Head.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.PanStatus_Head.Location = New System.Drawing.Point(3, 3)
        Me.PanStatus_Head.Name = "PanStatus_Head"
        Me.PanStatus_Head.Size = New System.Drawing.Size(646, 87)
        Me.PanStatus_Head.TabIndex = 69
        '
        'LblStatus
        '
        Me.LblStatus.AutoSize = True
        Me.LblStatus.Location = New System.Drawing.Point(460, 11)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(39, 13)
        Me.LblStatus.TabIndex = 11
        Me.LblStatus.Text = "Label1"
        '
        'LblStatusLbl
        '
        Me.LblStatusLbl.AutoSize = True
        Me.LblStatusLbl.Location = New System.Drawing.Point(415, 11)
        Me.LblStatusLbl.Name = "LblStatusLbl"
        Me.LblStatusLbl.Size = New System.Drawing.Size(39, 13)
        Me.LblStatusLbl.TabIndex = 10
        Me.LblStatusLbl.Text = "Label1"
        '
        'LblHand
        '
        Me.LblHand.AutoSize = True
        Me.LblHand.Location = New System.Drawing.Point(183, 57)
        Me.LblHand.Name = "LblHand"
        Me.LblHand.Size = New System.Drawing.Size(39, 13)
        Me.LblHand.TabIndex = 9
        Me.LblHand.Text = "Label1"
        '
        'LblHandLbl
        '
        Me.LblHandLbl.AutoSize = True
        Me.LblHandLbl.Location = New System.Drawing.Point(138, 57)
        Me.LblHandLbl.Name = "LblHandLbl"
        Me.LblHandLbl.Size = New System.Drawing.Size(39, 13)
        Me.LblHandLbl.TabIndex = 8
        Me.LblHandLbl.Text = "Label1"
        '
        'LblStart
        '
        Me.LblStart.AutoSize = True
        Me.LblStart.Location = New System.Drawing.Point(93, 57)
        Me.LblStart.Name = "LblStart"
        Me.LblStart.Size = New System.Drawing.Size(39, 13)
        Me.LblStart.TabIndex = 7
        Me.LblStart.Text = "Label1"
        '
        'LblStartLbl
        '
        Me.LblStartLbl.AutoSize = True
        Me.LblStartLbl.Location = New System.Drawing.Point(48, 57)
        Me.LblStartLbl.Name = "LblStartLbl"
        Me.LblStartLbl.Size = New System.Drawing.Size(39, 13)
        Me.LblStartLbl.TabIndex = 6
        Me.LblStartLbl.Text = "Label1"
        '
        'LblSettle
        '
        Me.LblSettle.AutoSize = True
        Me.LblSettle.Location = New System.Drawing.Point(285, 57)
        Me.LblSettle.Name = "LblSettle"
        Me.LblSettle.Size = New System.Drawing.Size(39, 13)
        Me.LblSettle.TabIndex = 5
        Me.LblSettle.Text = "Label1"
        '
        'LblSettleLbl
        '
        Me.LblSettleLbl.AutoSize = True
        Me.LblSettleLbl.Location = New System.Drawing.Point(240, 57)
        Me.LblSettleLbl.Name = "LblSettleLbl"
        Me.LblSettleLbl.Size = New System.Drawing.Size(39, 13)
        Me.LblSettleLbl.TabIndex = 4
        Me.LblSettleLbl.Text = "Label1"
        '
        'LblUser
        '
        Me.LblUser.AutoSize = True
        Me.LblUser.Location = New System.Drawing.Point(57, 33)
        Me.LblUser.Name = "LblUser"
        Me.LblUser.Size = New System.Drawing.Size(39, 13)
        Me.LblUser.TabIndex = 3
        Me.LblUser.Text = "Label1"
        '
        'LblUserLbl
        '
        Me.LblUserLbl.AutoSize = True
        Me.LblUserLbl.Location = New System.Drawing.Point(12, 33)
        Me.LblUserLbl.Name = "LblUserLbl"
        Me.LblUserLbl.Size = New System.Drawing.Size(39, 13)
        Me.LblUserLbl.TabIndex = 2
        Me.LblUserLbl.Text = "Label1"
        '
        'LblCtr
        '
        Me.LblCtr.AutoSize = True
        Me.LblCtr.Location = New System.Drawing.Point(57, 11)
        Me.LblCtr.Name = "LblCtr"
        Me.LblCtr.Size = New System.Drawing.Size(39, 13)
        Me.LblCtr.TabIndex = 1
        Me.LblCtr.Text = "Label1"
        '
        'LblCtrLbl
        '
        Me.LblCtrLbl.AutoSize = True
        Me.LblCtrLbl.Location = New System.Drawing.Point(12, 11)
        Me.LblCtrLbl.Name = "LblCtrLbl"
        Me.LblCtrLbl.Size = New System.Drawing.Size(39, 13)
        Me.LblCtrLbl.TabIndex = 0
        Me.LblCtrLbl.Text = "Label1"
        '
        'Dgv_Tender
        '
        Me.Dgv_Tender.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Tender.Location = New System.Drawing.Point(3, 108)
        Me.Dgv_Tender.Name = "Dgv_Tender"
        Me.Dgv_Tender.Size = New System.Drawing.Size(118, 12)
        Me.Dgv_Tender.TabIndex = 66
        '
        'LblCashOpen
        '
        Me.LblCashOpen.AutoSize = True
        Me.LblCashOpen.Location = New System.Drawing.Point(404, 57)
        Me.LblCashOpen.Name = "LblCashOpen"
        Me.LblCashOpen.Size = New System.Drawing.Size(39, 13)
        Me.LblCashOpen.TabIndex = 13
        Me.LblCashOpen.Text = "Label1"
        '
        'LblCashOpenlbl
        '
        Me.LblCashOpenlbl.AutoSize = True
        Me.LblCashOpenlbl.Location = New System.Drawing.Point(359, 57)
        Me.LblCashOpenlbl.Name = "LblCashOpenlbl"
        Me.LblCashOpenlbl.Size = New System.Drawing.Size(39, 13)
        Me.LblCashOpenlbl.TabIndex = 12
        Me.LblCashOpenlbl.Text = "Label1"
        '
        'LblCashOut
        '
        Me.LblCashOut.AutoSize = True
        Me.LblCashOut.Location = New System.Drawing.Point(498, 57)
        Me.LblCashOut.Name = "LblCashOut"
        Me.LblCashOut.Size = New System.Drawing.Size(39, 13)
        Me.LblCashOut.TabIndex = 15
        Me.LblCashOut.Text = "Label1"
        '
        'LblCashOutlbl
        '
        Me.LblCashOutlbl.AutoSize = True
        Me.LblCashOutlbl.Location = New System.Drawing.Point(453, 57)
        Me.LblCashOutlbl.Name = "LblCashOutlbl"
        Me.LblCashOutlbl.Size = New System.Drawing.Size(39, 13)
        Me.LblCashOutlbl.TabIndex = 14
        Me.LblCashOutlbl.Text = "Label1"
        '
        'LblCashIn
        '
        Me.LblCashIn.AutoSize = True
        Me.LblCashIn.Location = New System.Drawing.Point(591, 57)
        Me.LblCashIn.Name = "LblCashIn"
        Me.LblCashIn.Size = New System.Drawing.Size(39, 13)
        Me.LblCashIn.TabIndex = 17
        Me.LblCashIn.Text = "Label1"
        '
        'LblCashInlbl
        '
        Me.LblCashInlbl.AutoSize = True
        Me.LblCashInlbl.Location = New System.Drawing.Point(546, 57)
        Me.LblCashInlbl.Name = "LblCashInlbl"
        Me.LblCashInlbl.Size = New System.Drawing.Size(39, 13)
        Me.LblCashInlbl.TabIndex = 16
        Me.LblCashInlbl.Text = "Label1"
        '
        'FrmSettlement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1053, 502)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanDtl)
        Me.Controls.Add(Me.DgvNavigator)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.Name = "FrmSettlement"
        Me.Text = "FrmSettlement"
        CType(Me.DgvNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanDtl.ResumeLayout(False)
        CType(Me.Dgv_Tender_Dtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanStatus_Head.ResumeLayout(False)
        Me.PanStatus_Head.PerformLayout()
        CType(Me.Dgv_Tender, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents DgvNavigator As System.Windows.Forms.DataGridView
    Friend WithEvents PanDtl As System.Windows.Forms.Panel
    Friend WithEvents Dgv_Tender As System.Windows.Forms.DataGridView
    Friend WithEvents PanStatus_Head As Bp_Panel.Bp_Panel
    Friend WithEvents Dgv_Tender_Dtl As System.Windows.Forms.DataGridView
    Friend WithEvents BtnSettlement As System.Windows.Forms.Button
    Friend WithEvents LblUser As System.Windows.Forms.Label
    Friend WithEvents LblUserLbl As System.Windows.Forms.Label
    Friend WithEvents LblCtr As System.Windows.Forms.Label
    Friend WithEvents LblCtrLbl As System.Windows.Forms.Label
    Friend WithEvents LblHand As System.Windows.Forms.Label
    Friend WithEvents LblHandLbl As System.Windows.Forms.Label
    Friend WithEvents LblStart As System.Windows.Forms.Label
    Friend WithEvents LblStartLbl As System.Windows.Forms.Label
    Friend WithEvents LblSettle As System.Windows.Forms.Label
    Friend WithEvents LblSettleLbl As System.Windows.Forms.Label
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents LblStatusLbl As System.Windows.Forms.Label
    Friend WithEvents Rtb_Print As System.Windows.Forms.RichTextBox
    Friend WithEvents BtnPrint As System.Windows.Forms.Button
    Friend WithEvents LblCashIn As System.Windows.Forms.Label
    Friend WithEvents LblCashInlbl As System.Windows.Forms.Label
    Friend WithEvents LblCashOut As System.Windows.Forms.Label
    Friend WithEvents LblCashOutlbl As System.Windows.Forms.Label
    Friend WithEvents LblCashOpen As System.Windows.Forms.Label
    Friend WithEvents LblCashOpenlbl As System.Windows.Forms.Label
End Class
