<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSmsService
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
        Me.Lbl_Hq_Ip = New System.Windows.Forms.Label()
        Me.NotifyRelaxSMSService = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Lbl_Ip = New System.Windows.Forms.Label()
        Me.Lbl_Status = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Lbl_Hq_Ip
        '
        Me.Lbl_Hq_Ip.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Hq_Ip.Location = New System.Drawing.Point(6, 9)
        Me.Lbl_Hq_Ip.Name = "Lbl_Hq_Ip"
        Me.Lbl_Hq_Ip.Size = New System.Drawing.Size(386, 16)
        Me.Lbl_Hq_Ip.TabIndex = 6
        Me.Lbl_Hq_Ip.Text = "Mobile :"
        '
        'NotifyRelaxSMSService
        '
        Me.NotifyRelaxSMSService.Text = "NotifySMS"
        Me.NotifyRelaxSMSService.Visible = True
        '
        'Lbl_Ip
        '
        Me.Lbl_Ip.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Ip.Location = New System.Drawing.Point(6, 35)
        Me.Lbl_Ip.Name = "Lbl_Ip"
        Me.Lbl_Ip.Size = New System.Drawing.Size(496, 141)
        Me.Lbl_Ip.TabIndex = 4
        Me.Lbl_Ip.Text = "Message"
        '
        'Lbl_Status
        '
        Me.Lbl_Status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Status.Location = New System.Drawing.Point(6, 249)
        Me.Lbl_Status.Name = "Lbl_Status"
        Me.Lbl_Status.Size = New System.Drawing.Size(496, 42)
        Me.Lbl_Status.TabIndex = 7
        Me.Lbl_Status.Text = "Status"
        '
        'FrmSmsService
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(514, 300)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lbl_Status)
        Me.Controls.Add(Me.Lbl_Hq_Ip)
        Me.Controls.Add(Me.Lbl_Ip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmSmsService"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Lbl_Hq_Ip As System.Windows.Forms.Label
    Friend WithEvents NotifyRelaxSMSService As System.Windows.Forms.NotifyIcon
    Friend WithEvents Lbl_Ip As System.Windows.Forms.Label
    Friend WithEvents Lbl_Status As System.Windows.Forms.Label
End Class
