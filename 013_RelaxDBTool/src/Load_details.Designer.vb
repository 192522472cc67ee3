<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Load_details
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Load_details))
        Me.dgvdb = New System.Windows.Forms.DataGridView()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.butcheckdb = New System.Windows.Forms.Button()
        Me.butrepdb = New System.Windows.Forms.Button()
        Me.butexit = New System.Windows.Forms.Button()
        Me.pnldesc = New System.Windows.Forms.RichTextBox()
        Me.butshrink = New System.Windows.Forms.Button()
        Me.txtdiff = New System.Windows.Forms.TextBox()
        Me.lblfullbak = New System.Windows.Forms.Label()
        Me.butdiff = New System.Windows.Forms.Button()
        Me.pnlrestore = New System.Windows.Forms.Panel()
        Me.lbldiffbak = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.butrestore = New System.Windows.Forms.Button()
        Me.butopen = New System.Windows.Forms.Button()
        Me.lbldbname = New System.Windows.Forms.Label()
        Me.txtfull = New System.Windows.Forms.TextBox()
        Me.butrest = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.butmigrate = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.grp1 = New System.Windows.Forms.GroupBox()
        Me.Radioimport = New System.Windows.Forms.RadioButton()
        Me.Radioexport = New System.Windows.Forms.RadioButton()
        Me.ButAttach = New System.Windows.Forms.Button()
        Me.ButAth = New System.Windows.Forms.Button()
        CType(Me.dgvdb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlrestore.SuspendLayout()
        Me.grp1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvdb
        '
        Me.dgvdb.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvdb.Location = New System.Drawing.Point(15, 49)
        Me.dgvdb.Name = "dgvdb"
        Me.dgvdb.Size = New System.Drawing.Size(240, 150)
        Me.dgvdb.TabIndex = 0
        '
        'lbltitle
        '
        Me.lbltitle.AutoSize = True
        Me.lbltitle.Location = New System.Drawing.Point(187, 18)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(39, 13)
        Me.lbltitle.TabIndex = 1
        Me.lbltitle.Text = "Label1"
        '
        'butcheckdb
        '
        Me.butcheckdb.Location = New System.Drawing.Point(51, 439)
        Me.butcheckdb.Name = "butcheckdb"
        Me.butcheckdb.Size = New System.Drawing.Size(75, 23)
        Me.butcheckdb.TabIndex = 3
        Me.butcheckdb.Text = "Button1"
        Me.butcheckdb.UseVisualStyleBackColor = True
        '
        'butrepdb
        '
        Me.butrepdb.Location = New System.Drawing.Point(251, 232)
        Me.butrepdb.Name = "butrepdb"
        Me.butrepdb.Size = New System.Drawing.Size(75, 23)
        Me.butrepdb.TabIndex = 4
        Me.butrepdb.Text = "Button2"
        Me.butrepdb.UseVisualStyleBackColor = True
        '
        'butexit
        '
        Me.butexit.Location = New System.Drawing.Point(180, 379)
        Me.butexit.Name = "butexit"
        Me.butexit.Size = New System.Drawing.Size(75, 23)
        Me.butexit.TabIndex = 5
        Me.butexit.Text = "Button2"
        Me.butexit.UseVisualStyleBackColor = True
        '
        'pnldesc
        '
        Me.pnldesc.Location = New System.Drawing.Point(338, 49)
        Me.pnldesc.Name = "pnldesc"
        Me.pnldesc.Size = New System.Drawing.Size(100, 96)
        Me.pnldesc.TabIndex = 6
        Me.pnldesc.Text = ""
        '
        'butshrink
        '
        Me.butshrink.Location = New System.Drawing.Point(294, 349)
        Me.butshrink.Name = "butshrink"
        Me.butshrink.Size = New System.Drawing.Size(75, 23)
        Me.butshrink.TabIndex = 7
        Me.butshrink.Text = "Button2"
        Me.butshrink.UseVisualStyleBackColor = True
        '
        'txtdiff
        '
        Me.txtdiff.Location = New System.Drawing.Point(25, 124)
        Me.txtdiff.Name = "txtdiff"
        Me.txtdiff.Size = New System.Drawing.Size(377, 20)
        Me.txtdiff.TabIndex = 7
        '
        'lblfullbak
        '
        Me.lblfullbak.AutoSize = True
        Me.lblfullbak.Location = New System.Drawing.Point(22, 42)
        Me.lblfullbak.Name = "lblfullbak"
        Me.lblfullbak.Size = New System.Drawing.Size(39, 13)
        Me.lblfullbak.TabIndex = 5
        Me.lblfullbak.Text = "Label1"
        '
        'butdiff
        '
        Me.butdiff.Location = New System.Drawing.Point(408, 122)
        Me.butdiff.Name = "butdiff"
        Me.butdiff.Size = New System.Drawing.Size(33, 23)
        Me.butdiff.TabIndex = 8
        Me.butdiff.Text = "Button1"
        Me.butdiff.UseVisualStyleBackColor = True
        '
        'pnlrestore
        '
        Me.pnlrestore.Controls.Add(Me.ButAth)
        Me.pnlrestore.Controls.Add(Me.butdiff)
        Me.pnlrestore.Controls.Add(Me.txtdiff)
        Me.pnlrestore.Controls.Add(Me.lbldiffbak)
        Me.pnlrestore.Controls.Add(Me.lblfullbak)
        Me.pnlrestore.Controls.Add(Me.ProgressBar1)
        Me.pnlrestore.Controls.Add(Me.butrestore)
        Me.pnlrestore.Controls.Add(Me.butopen)
        Me.pnlrestore.Controls.Add(Me.lbldbname)
        Me.pnlrestore.Controls.Add(Me.txtfull)
        Me.pnlrestore.Location = New System.Drawing.Point(433, 96)
        Me.pnlrestore.Name = "pnlrestore"
        Me.pnlrestore.Size = New System.Drawing.Size(534, 295)
        Me.pnlrestore.TabIndex = 10
        '
        'lbldiffbak
        '
        Me.lbldiffbak.AutoSize = True
        Me.lbldiffbak.Location = New System.Drawing.Point(22, 96)
        Me.lbldiffbak.Name = "lbldiffbak"
        Me.lbldiffbak.Size = New System.Drawing.Size(39, 13)
        Me.lbldiffbak.TabIndex = 6
        Me.lbldiffbak.Text = "Label1"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(25, 250)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(389, 32)
        Me.ProgressBar1.TabIndex = 4
        '
        'butrestore
        '
        Me.butrestore.Location = New System.Drawing.Point(25, 181)
        Me.butrestore.Name = "butrestore"
        Me.butrestore.Size = New System.Drawing.Size(377, 35)
        Me.butrestore.TabIndex = 3
        Me.butrestore.Text = "Button1"
        Me.butrestore.UseVisualStyleBackColor = True
        '
        'butopen
        '
        Me.butopen.Location = New System.Drawing.Point(408, 60)
        Me.butopen.Name = "butopen"
        Me.butopen.Size = New System.Drawing.Size(33, 23)
        Me.butopen.TabIndex = 2
        Me.butopen.Text = "Button1"
        Me.butopen.UseVisualStyleBackColor = True
        '
        'lbldbname
        '
        Me.lbldbname.AutoSize = True
        Me.lbldbname.Location = New System.Drawing.Point(22, 13)
        Me.lbldbname.Name = "lbldbname"
        Me.lbldbname.Size = New System.Drawing.Size(39, 13)
        Me.lbldbname.TabIndex = 1
        Me.lbldbname.Text = "Label1"
        '
        'txtfull
        '
        Me.txtfull.Location = New System.Drawing.Point(25, 60)
        Me.txtfull.Name = "txtfull"
        Me.txtfull.Size = New System.Drawing.Size(377, 20)
        Me.txtfull.TabIndex = 0
        '
        'butrest
        '
        Me.butrest.Location = New System.Drawing.Point(294, 261)
        Me.butrest.Name = "butrest"
        Me.butrest.Size = New System.Drawing.Size(75, 23)
        Me.butrest.TabIndex = 11
        Me.butrest.Text = "Button2"
        Me.butrest.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'butmigrate
        '
        Me.butmigrate.Location = New System.Drawing.Point(537, 439)
        Me.butmigrate.Name = "butmigrate"
        Me.butmigrate.Size = New System.Drawing.Size(75, 23)
        Me.butmigrate.TabIndex = 12
        Me.butmigrate.Text = "Button2"
        Me.butmigrate.UseVisualStyleBackColor = True
        '
        'grp1
        '
        Me.grp1.Controls.Add(Me.Radioimport)
        Me.grp1.Controls.Add(Me.Radioexport)
        Me.grp1.Location = New System.Drawing.Point(829, 33)
        Me.grp1.Name = "grp1"
        Me.grp1.Size = New System.Drawing.Size(368, 57)
        Me.grp1.TabIndex = 13
        Me.grp1.TabStop = False
        Me.grp1.Text = "GroupBox1"
        '
        'Radioimport
        '
        Me.Radioimport.AutoSize = True
        Me.Radioimport.Location = New System.Drawing.Point(159, 16)
        Me.Radioimport.Name = "Radioimport"
        Me.Radioimport.Size = New System.Drawing.Size(90, 17)
        Me.Radioimport.TabIndex = 1
        Me.Radioimport.TabStop = True
        Me.Radioimport.Text = "RadioButton2"
        Me.Radioimport.UseVisualStyleBackColor = True
        '
        'Radioexport
        '
        Me.Radioexport.AutoSize = True
        Me.Radioexport.Location = New System.Drawing.Point(21, 16)
        Me.Radioexport.Name = "Radioexport"
        Me.Radioexport.Size = New System.Drawing.Size(90, 17)
        Me.Radioexport.TabIndex = 0
        Me.Radioexport.TabStop = True
        Me.Radioexport.Text = "RadioButton1"
        Me.Radioexport.UseVisualStyleBackColor = True
        '
        'ButAttach
        '
        Me.ButAttach.Location = New System.Drawing.Point(338, 426)
        Me.ButAttach.Name = "ButAttach"
        Me.ButAttach.Size = New System.Drawing.Size(75, 23)
        Me.ButAttach.TabIndex = 14
        Me.ButAttach.Text = "Button2"
        Me.ButAttach.UseVisualStyleBackColor = True
        '
        'ButAth
        '
        Me.ButAth.Location = New System.Drawing.Point(417, 26)
        Me.ButAth.Name = "ButAth"
        Me.ButAth.Size = New System.Drawing.Size(33, 23)
        Me.ButAth.TabIndex = 9
        Me.ButAth.Text = "Button1"
        Me.ButAth.UseVisualStyleBackColor = True
        '
        'Load_details
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1241, 487)
        Me.Controls.Add(Me.ButAttach)
        Me.Controls.Add(Me.grp1)
        Me.Controls.Add(Me.butmigrate)
        Me.Controls.Add(Me.pnlrestore)
        Me.Controls.Add(Me.butrest)
        Me.Controls.Add(Me.butshrink)
        Me.Controls.Add(Me.pnldesc)
        Me.Controls.Add(Me.butexit)
        Me.Controls.Add(Me.butrepdb)
        Me.Controls.Add(Me.butcheckdb)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.dgvdb)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Load_details"
        Me.Text = "MibeVan Solutions"
        CType(Me.dgvdb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlrestore.ResumeLayout(False)
        Me.pnlrestore.PerformLayout()
        Me.grp1.ResumeLayout(False)
        Me.grp1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvdb As System.Windows.Forms.DataGridView
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents butcheckdb As System.Windows.Forms.Button
    Friend WithEvents butrepdb As System.Windows.Forms.Button
    Friend WithEvents butexit As System.Windows.Forms.Button
    Friend WithEvents pnldesc As System.Windows.Forms.RichTextBox
    Friend WithEvents butshrink As System.Windows.Forms.Button
    Friend WithEvents txtdiff As System.Windows.Forms.TextBox
    Friend WithEvents lblfullbak As System.Windows.Forms.Label
    Friend WithEvents butdiff As System.Windows.Forms.Button
    Friend WithEvents pnlrestore As System.Windows.Forms.Panel
    Friend WithEvents lbldiffbak As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents butrestore As System.Windows.Forms.Button
    Friend WithEvents butopen As System.Windows.Forms.Button
    Friend WithEvents lbldbname As System.Windows.Forms.Label
    Friend WithEvents txtfull As System.Windows.Forms.TextBox
    Friend WithEvents butrest As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents butmigrate As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents grp1 As System.Windows.Forms.GroupBox
    Friend WithEvents Radioimport As System.Windows.Forms.RadioButton
    Friend WithEvents Radioexport As System.Windows.Forms.RadioButton
    Friend WithEvents ButAttach As System.Windows.Forms.Button
    Friend WithEvents ButAth As System.Windows.Forms.Button

End Class
