<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBackup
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBackup))
        Me.PicBox_Backup = New System.Windows.Forms.PictureBox
        Me.Pbar = New System.Windows.Forms.ProgressBar
        Me.NotifyBackup = New System.Windows.Forms.NotifyIcon(Me.components)
        CType(Me.PicBox_Backup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicBox_Backup
        '
        Me.PicBox_Backup.Location = New System.Drawing.Point(5, 5)
        Me.PicBox_Backup.Name = "PicBox_Backup"
        Me.PicBox_Backup.Size = New System.Drawing.Size(250, 270)
        Me.PicBox_Backup.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicBox_Backup.TabIndex = 0
        Me.PicBox_Backup.TabStop = False
        '
        'Pbar
        '
        Me.Pbar.Location = New System.Drawing.Point(0, 278)
        Me.Pbar.Name = "Pbar"
        Me.Pbar.Size = New System.Drawing.Size(514, 20)
        Me.Pbar.TabIndex = 3
        '
        'NotifyBackup
        '
        Me.NotifyBackup.Text = "NotifyBackup"
        Me.NotifyBackup.Visible = True
        '
        'FrmBackup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(514, 300)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pbar)
        Me.Controls.Add(Me.PicBox_Backup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmBackup"
        Me.Text = "Relax_Backup"
        CType(Me.PicBox_Backup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicBox_Backup As System.Windows.Forms.PictureBox
    Friend WithEvents Pbar As System.Windows.Forms.ProgressBar
    Friend WithEvents NotifyBackup As System.Windows.Forms.NotifyIcon
End Class
