<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmItemCatalouge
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
        Dim DesignerRectTracker1 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmItemCatalouge))
        Dim cBlendItems1 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker2 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Me.LblFormHead = New CButtonLib.CButton()
        Me.lblitemname = New System.Windows.Forms.Label()
        Me.Lbloutputitemname = New System.Windows.Forms.Label()
        Me.Pnlhead = New System.Windows.Forms.Panel()
        Me.ButNewupload = New System.Windows.Forms.Button()
        Me.Butupdt = New System.Windows.Forms.Button()
        Me.Butexit = New System.Windows.Forms.Button()
        Me.Zoombar = New System.Windows.Forms.TrackBar()
        Me.Pnlhead.SuspendLayout()
        CType(Me.Zoombar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblFormHead
        '
        DesignerRectTracker1.IsActive = False
        DesignerRectTracker1.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker1.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblFormHead.CenterPtTracker = DesignerRectTracker1
        cBlendItems1.iColor = New System.Drawing.Color() {Global.System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems1.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.LblFormHead.ColorFillBlend = cBlendItems1
        Me.LblFormHead.Enabled = False
        DesignerRectTracker2.IsActive = False
        DesignerRectTracker2.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker2.TrackerRectangle"), System.Drawing.RectangleF)
        Me.LblFormHead.FocusPtTracker = DesignerRectTracker2
        Me.LblFormHead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblFormHead.ImageIndex = 0
        Me.LblFormHead.LabelType = True
        Me.LblFormHead.Location = New System.Drawing.Point(1, 1)
        Me.LblFormHead.Name = "LblFormHead"
        Me.LblFormHead.Size = New System.Drawing.Size(90, 25)
        Me.LblFormHead.TabIndex = 33
        Me.LblFormHead.Text = "CButton1"
        '
        'lblitemname
        '
        Me.lblitemname.AutoSize = True
        Me.lblitemname.Location = New System.Drawing.Point(18, 21)
        Me.lblitemname.Name = "lblitemname"
        Me.lblitemname.Size = New System.Drawing.Size(39, 13)
        Me.lblitemname.TabIndex = 34
        Me.lblitemname.Text = "Label1"
        '
        'Lbloutputitemname
        '
        Me.Lbloutputitemname.AutoSize = True
        Me.Lbloutputitemname.Location = New System.Drawing.Point(73, 21)
        Me.Lbloutputitemname.Name = "Lbloutputitemname"
        Me.Lbloutputitemname.Size = New System.Drawing.Size(39, 13)
        Me.Lbloutputitemname.TabIndex = 35
        Me.Lbloutputitemname.Text = "Label2"
        '
        'Pnlhead
        '
        Me.Pnlhead.Controls.Add(Me.lblitemname)
        Me.Pnlhead.Controls.Add(Me.Lbloutputitemname)
        Me.Pnlhead.Location = New System.Drawing.Point(358, 12)
        Me.Pnlhead.Name = "Pnlhead"
        Me.Pnlhead.Size = New System.Drawing.Size(200, 40)
        Me.Pnlhead.TabIndex = 37
        '
        'ButNewupload
        '
        Me.ButNewupload.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ButNewupload.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButNewupload.Location = New System.Drawing.Point(1, 365)
        Me.ButNewupload.Name = "ButNewupload"
        Me.ButNewupload.Size = New System.Drawing.Size(141, 43)
        Me.ButNewupload.TabIndex = 38
        Me.ButNewupload.TabStop = False
        Me.ButNewupload.UseVisualStyleBackColor = False
        '
        'Butupdt
        '
        Me.Butupdt.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Butupdt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Butupdt.Location = New System.Drawing.Point(148, 374)
        Me.Butupdt.Name = "Butupdt"
        Me.Butupdt.Size = New System.Drawing.Size(120, 34)
        Me.Butupdt.TabIndex = 39
        Me.Butupdt.TabStop = False
        Me.Butupdt.UseVisualStyleBackColor = False
        '
        'Butexit
        '
        Me.Butexit.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Butexit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Butexit.Location = New System.Drawing.Point(274, 374)
        Me.Butexit.Name = "Butexit"
        Me.Butexit.Size = New System.Drawing.Size(107, 34)
        Me.Butexit.TabIndex = 40
        Me.Butexit.TabStop = False
        Me.Butexit.UseVisualStyleBackColor = False
        '
        'Zoombar
        '
        Me.Zoombar.Location = New System.Drawing.Point(379, 303)
        Me.Zoombar.Name = "Zoombar"
        Me.Zoombar.Size = New System.Drawing.Size(227, 45)
        Me.Zoombar.TabIndex = 43
        '
        'FrmItemCatalouge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(692, 443)
        Me.ControlBox = False
        Me.Controls.Add(Me.Zoombar)
        Me.Controls.Add(Me.Butexit)
        Me.Controls.Add(Me.Butupdt)
        Me.Controls.Add(Me.ButNewupload)
        Me.Controls.Add(Me.Pnlhead)
        Me.Controls.Add(Me.LblFormHead)
        Me.KeyPreview = True
        Me.Name = "FrmItemCatalouge"
        Me.Text = "FrmItemCatalouge"
        Me.Pnlhead.ResumeLayout(False)
        Me.Pnlhead.PerformLayout()
        CType(Me.Zoombar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblFormHead As CButtonLib.CButton
    Friend WithEvents lblitemname As Windows.Forms.Label
    Friend WithEvents Lbloutputitemname As Windows.Forms.Label
    Friend WithEvents Pnlhead As Windows.Forms.Panel
    Friend WithEvents ButNewupload As Windows.Forms.Button
    Friend WithEvents Butupdt As Windows.Forms.Button
    Friend WithEvents Butexit As Windows.Forms.Button
    Friend WithEvents Zoombar As TrackBar
End Class
