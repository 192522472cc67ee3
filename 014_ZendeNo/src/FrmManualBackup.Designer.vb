<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmManualBackup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmManualBackup))
        Me.Pan_Top = New Bp_Panel.Bp_Panel()
        Me.Pan_Bot = New Bp_Panel.Bp_Panel()
        Me.Update = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Pan_Dtl = New Bp_Panel.Bp_Panel()
        Me.Pbar = New System.Windows.Forms.ProgressBar()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.Cmb_External = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblDiffBackup = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LblFullBackup = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LblBackup = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblManBackup = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PbLogo = New System.Windows.Forms.PictureBox()
        Me.Pan_Bot.SuspendLayout()
        Me.Pan_Dtl.SuspendLayout()
        CType(Me.PbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.Pan_Top.Size = New System.Drawing.Size(851, 48)
        Me.Pan_Top.TabIndex = 43
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Bot.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Bot.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Bot.Controls.Add(Me.Update)
        Me.Pan_Bot.Controls.Add(Me.Cancel)
        Me.Pan_Bot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pan_Bot.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Bot.Location = New System.Drawing.Point(0, 231)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(851, 40)
        Me.Pan_Bot.TabIndex = 45
        '
        'Update
        '
        Me.Update.BackColor = System.Drawing.Color.White
        Me.Update.Enabled = False
        Me.Update.Location = New System.Drawing.Point(545, 8)
        Me.Update.Name = "Update"
        Me.Update.Size = New System.Drawing.Size(175, 23)
        Me.Update.TabIndex = 5
        Me.Update.Text = "Start External &Backup"
        Me.Update.UseVisualStyleBackColor = False
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.Color.White
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(751, 8)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(94, 23)
        Me.Cancel.TabIndex = 4
        Me.Cancel.Text = "&Exit"
        Me.Cancel.UseVisualStyleBackColor = False
        '
        'Pan_Dtl
        '
        Me.Pan_Dtl.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Dtl.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Dtl.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Dtl.Controls.Add(Me.Pbar)
        Me.Pan_Dtl.Controls.Add(Me.LblStatus)
        Me.Pan_Dtl.Controls.Add(Me.Cmb_External)
        Me.Pan_Dtl.Controls.Add(Me.Label3)
        Me.Pan_Dtl.Controls.Add(Me.LblDiffBackup)
        Me.Pan_Dtl.Controls.Add(Me.Label6)
        Me.Pan_Dtl.Controls.Add(Me.LblFullBackup)
        Me.Pan_Dtl.Controls.Add(Me.Label4)
        Me.Pan_Dtl.Controls.Add(Me.LblBackup)
        Me.Pan_Dtl.Controls.Add(Me.Label2)
        Me.Pan_Dtl.Controls.Add(Me.LblManBackup)
        Me.Pan_Dtl.Controls.Add(Me.Label15)
        Me.Pan_Dtl.Dock = System.Windows.Forms.DockStyle.Right
        Me.Pan_Dtl.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Dtl.Location = New System.Drawing.Point(170, 48)
        Me.Pan_Dtl.Name = "Pan_Dtl"
        Me.Pan_Dtl.Size = New System.Drawing.Size(681, 183)
        Me.Pan_Dtl.TabIndex = 48
        '
        'Pbar
        '
        Me.Pbar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pbar.Location = New System.Drawing.Point(0, 145)
        Me.Pbar.Name = "Pbar"
        Me.Pbar.Size = New System.Drawing.Size(681, 14)
        Me.Pbar.TabIndex = 92
        Me.Pbar.Visible = False
        '
        'LblStatus
        '
        Me.LblStatus.BackColor = System.Drawing.Color.Transparent
        Me.LblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LblStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStatus.ForeColor = System.Drawing.Color.Red
        Me.LblStatus.Location = New System.Drawing.Point(0, 159)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(681, 24)
        Me.LblStatus.TabIndex = 91
        Me.LblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cmb_External
        '
        Me.Cmb_External.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_External.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_External.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_External.FormattingEnabled = True
        Me.Cmb_External.Location = New System.Drawing.Point(130, 6)
        Me.Cmb_External.Name = "Cmb_External"
        Me.Cmb_External.Size = New System.Drawing.Size(545, 21)
        Me.Cmb_External.TabIndex = 90
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(2, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(131, 20)
        Me.Label3.TabIndex = 89
        Me.Label3.Text = "External Device :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblDiffBackup
        '
        Me.LblDiffBackup.BackColor = System.Drawing.Color.Transparent
        Me.LblDiffBackup.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDiffBackup.Location = New System.Drawing.Point(130, 123)
        Me.LblDiffBackup.Name = "LblDiffBackup"
        Me.LblDiffBackup.Size = New System.Drawing.Size(545, 20)
        Me.LblDiffBackup.TabIndex = 88
        Me.LblDiffBackup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(2, 123)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(131, 20)
        Me.Label6.TabIndex = 87
        Me.Label6.Text = "Last Diff Backup :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblFullBackup
        '
        Me.LblFullBackup.BackColor = System.Drawing.Color.Transparent
        Me.LblFullBackup.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFullBackup.Location = New System.Drawing.Point(130, 99)
        Me.LblFullBackup.Name = "LblFullBackup"
        Me.LblFullBackup.Size = New System.Drawing.Size(545, 20)
        Me.LblFullBackup.TabIndex = 86
        Me.LblFullBackup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(2, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(131, 20)
        Me.Label4.TabIndex = 85
        Me.Label4.Text = "Last Full Backup :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblBackup
        '
        Me.LblBackup.BackColor = System.Drawing.Color.Transparent
        Me.LblBackup.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBackup.Location = New System.Drawing.Point(130, 62)
        Me.LblBackup.Name = "LblBackup"
        Me.LblBackup.Size = New System.Drawing.Size(545, 20)
        Me.LblBackup.TabIndex = 84
        Me.LblBackup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(2, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 20)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "Last Backup Time :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblManBackup
        '
        Me.LblManBackup.BackColor = System.Drawing.Color.Transparent
        Me.LblManBackup.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblManBackup.Location = New System.Drawing.Point(130, 38)
        Me.LblManBackup.Name = "LblManBackup"
        Me.LblManBackup.Size = New System.Drawing.Size(545, 20)
        Me.LblManBackup.TabIndex = 82
        Me.LblManBackup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(2, 38)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(131, 20)
        Me.Label15.TabIndex = 81
        Me.Label15.Text = "Last External Backup :"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PbLogo
        '
        Me.PbLogo.BackColor = System.Drawing.Color.White
        Me.PbLogo.BackgroundImage = CType(resources.GetObject("PbLogo.BackgroundImage"), System.Drawing.Image)
        Me.PbLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PbLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PbLogo.Location = New System.Drawing.Point(0, 48)
        Me.PbLogo.Name = "PbLogo"
        Me.PbLogo.Size = New System.Drawing.Size(170, 183)
        Me.PbLogo.TabIndex = 49
        Me.PbLogo.TabStop = False
        '
        'FrmManualBackup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(851, 271)
        Me.Controls.Add(Me.PbLogo)
        Me.Controls.Add(Me.Pan_Dtl)
        Me.Controls.Add(Me.Pan_Bot)
        Me.Controls.Add(Me.Pan_Top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmManualBackup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Backup"
        Me.Pan_Bot.ResumeLayout(False)
        Me.Pan_Dtl.ResumeLayout(False)
        CType(Me.PbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pan_Top As Bp_Panel.Bp_Panel
    Friend WithEvents Pan_Bot As Bp_Panel.Bp_Panel
    Friend WithEvents Update As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents Pan_Dtl As Bp_Panel.Bp_Panel
    Friend WithEvents PbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents LblManBackup As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LblDiffBackup As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LblFullBackup As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LblBackup As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Cmb_External As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents Pbar As System.Windows.Forms.ProgressBar
End Class
