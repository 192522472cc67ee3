<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogin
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
        Me.Pan_Top = New Bp_Panel.Bp_Panel()
        Me.Pan_fill = New Bp_Panel.Bp_Panel()
        Me.TxtLoginDate = New ZendeNo.Bp_TextBox()
        Me.TxtPassword = New ZendeNo.Bp_TextBox()
        Me.TxtUsername = New ZendeNo.Bp_TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.Pan_Bot = New Bp_Panel.Bp_Panel()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Pan_fill.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Bot.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pan_Top
        '
        Me.Pan_Top.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Top.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Top.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Top.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_Top.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Top.Location = New System.Drawing.Point(0, 0)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(524, 50)
        Me.Pan_Top.TabIndex = 37
        '
        'Pan_fill
        '
        Me.Pan_fill.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_fill.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_fill.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_fill.Controls.Add(Me.TxtLoginDate)
        Me.Pan_fill.Controls.Add(Me.TxtPassword)
        Me.Pan_fill.Controls.Add(Me.TxtUsername)
        Me.Pan_fill.Controls.Add(Me.PictureBox1)
        Me.Pan_fill.Controls.Add(Me.Label1)
        Me.Pan_fill.Controls.Add(Me.PasswordLabel)
        Me.Pan_fill.Controls.Add(Me.UsernameLabel)
        Me.Pan_fill.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_fill.Location = New System.Drawing.Point(0, 49)
        Me.Pan_fill.Name = "Pan_fill"
        Me.Pan_fill.Size = New System.Drawing.Size(524, 142)
        Me.Pan_fill.TabIndex = 38
        '
        'TxtLoginDate
        '
        Me.TxtLoginDate.After_Date = New Date(CType(0, Long))
        Me.TxtLoginDate.After_Days = -1
        Me.TxtLoginDate.Allow_Minus = False
        Me.TxtLoginDate.Allow_UpperCase = False
        Me.TxtLoginDate.Before_Date = New Date(CType(0, Long))
        Me.TxtLoginDate.Before_Days = -1
        Me.TxtLoginDate.Date_Validation_Error_Msg = ""
        Me.TxtLoginDate.Date_Validation_Error_Msg_Title = ""
        Me.TxtLoginDate.DecimalPlace = 0
        Me.TxtLoginDate.DecimalRoundOff = 1
        Me.TxtLoginDate.DownKey_Move_NextControl = True
        Me.TxtLoginDate.EnterKey_Move_NextControl = True
        Me.TxtLoginDate.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Date
        Me.TxtLoginDate.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Format_24_Hours
        Me.TxtLoginDate.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Format_Year_YYYY
        Me.TxtLoginDate.Location = New System.Drawing.Point(297, 115)
        Me.TxtLoginDate.MaimumValue = 0R
        Me.TxtLoginDate.Name = "TxtLoginDate"
        Me.TxtLoginDate.Regional_Language = ""
        Me.TxtLoginDate.Restrict_Background_Color = False
        Me.TxtLoginDate.ShortcutsEnabled = False
        Me.TxtLoginDate.Size = New System.Drawing.Size(220, 20)
        Me.TxtLoginDate.TabIndex = 2
        Me.TxtLoginDate.Text = "__/__/____"
        Me.TxtLoginDate.UpKey_Move_NextControl = True
        '
        'TxtPassword
        '
        Me.TxtPassword.After_Date = New Date(CType(0, Long))
        Me.TxtPassword.After_Days = -1
        Me.TxtPassword.Allow_Minus = False
        Me.TxtPassword.Allow_UpperCase = False
        Me.TxtPassword.Before_Date = New Date(CType(0, Long))
        Me.TxtPassword.Before_Days = -1
        Me.TxtPassword.Date_Validation_Error_Msg = ""
        Me.TxtPassword.Date_Validation_Error_Msg_Title = ""
        Me.TxtPassword.DecimalPlace = 0
        Me.TxtPassword.DecimalRoundOff = 1
        Me.TxtPassword.DownKey_Move_NextControl = True
        Me.TxtPassword.EnterKey_Move_NextControl = True
        Me.TxtPassword.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Capital
        Me.TxtPassword.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Format_24_Hours
        Me.TxtPassword.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Format_Year_YY
        Me.TxtPassword.Location = New System.Drawing.Point(298, 72)
        Me.TxtPassword.MaimumValue = 0R
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassword.Regional_Language = ""
        Me.TxtPassword.Restrict_Background_Color = False
        Me.TxtPassword.Size = New System.Drawing.Size(220, 20)
        Me.TxtPassword.TabIndex = 1
        Me.TxtPassword.UpKey_Move_NextControl = True
        Me.TxtPassword.UseSystemPasswordChar = True
        '
        'TxtUsername
        '
        Me.TxtUsername.After_Date = New Date(CType(0, Long))
        Me.TxtUsername.After_Days = -1
        Me.TxtUsername.Allow_Minus = False
        Me.TxtUsername.Allow_UpperCase = False
        Me.TxtUsername.Before_Date = New Date(CType(0, Long))
        Me.TxtUsername.Before_Days = -1
        Me.TxtUsername.Date_Validation_Error_Msg = ""
        Me.TxtUsername.Date_Validation_Error_Msg_Title = ""
        Me.TxtUsername.DecimalPlace = 0
        Me.TxtUsername.DecimalRoundOff = 1
        Me.TxtUsername.DownKey_Move_NextControl = True
        Me.TxtUsername.EnterKey_Move_NextControl = True
        Me.TxtUsername.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Text_Capital
        Me.TxtUsername.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Format_24_Hours
        Me.TxtUsername.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.Format_Year_YY
        Me.TxtUsername.Location = New System.Drawing.Point(298, 28)
        Me.TxtUsername.MaimumValue = 0R
        Me.TxtUsername.Name = "TxtUsername"
        Me.TxtUsername.Regional_Language = ""
        Me.TxtUsername.Restrict_Background_Color = False
        Me.TxtUsername.Size = New System.Drawing.Size(220, 20)
        Me.TxtUsername.TabIndex = 0
        Me.TxtUsername.UpKey_Move_NextControl = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(240, 136)
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(295, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(220, 23)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "&Today's Date [DD/MM/YYYY]"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PasswordLabel
        '
        Me.PasswordLabel.BackColor = System.Drawing.Color.Transparent
        Me.PasswordLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordLabel.Location = New System.Drawing.Point(296, 52)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(220, 23)
        Me.PasswordLabel.TabIndex = 10
        Me.PasswordLabel.Text = "&Password"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UsernameLabel
        '
        Me.UsernameLabel.BackColor = System.Drawing.Color.Transparent
        Me.UsernameLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsernameLabel.Location = New System.Drawing.Point(296, 8)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.Size = New System.Drawing.Size(220, 23)
        Me.UsernameLabel.TabIndex = 8
        Me.UsernameLabel.Text = "&User Id"
        Me.UsernameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Bot.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Bot.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Bot.Controls.Add(Me.Cancel)
        Me.Pan_Bot.Controls.Add(Me.OK)
        Me.Pan_Bot.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Bot.Location = New System.Drawing.Point(0, 190)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(524, 40)
        Me.Pan_Bot.TabIndex = 39
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(424, 13)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(94, 23)
        Me.Cancel.TabIndex = 4
        Me.Cancel.Text = "&Cancel"
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(321, 13)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(94, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "&Login"
        '
        'FrmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(525, 230)
        Me.Controls.Add(Me.Pan_Bot)
        Me.Controls.Add(Me.Pan_fill)
        Me.Controls.Add(Me.Pan_Top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLogin"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Pan_fill.ResumeLayout(False)
        Me.Pan_fill.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Bot.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pan_Top As Bp_Panel.Bp_Panel
    Friend WithEvents Pan_fill As Bp_Panel.Bp_Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents UsernameLabel As System.Windows.Forms.Label
    Friend WithEvents Pan_Bot As Bp_Panel.Bp_Panel
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TxtUsername As ZendeNo.Bp_TextBox
    Friend WithEvents TxtPassword As ZendeNo.Bp_TextBox
    Friend WithEvents TxtLoginDate As ZendeNo.Bp_TextBox
End Class
