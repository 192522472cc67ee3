<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRepBase
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblHead = New System.Windows.Forms.Label()
        Me.PanTop = New System.Windows.Forms.FlowLayoutPanel()
        Me.LblFrom = New System.Windows.Forms.Label()
        Me.DtpFromDt = New System.Windows.Forms.DateTimePicker()
        Me.LblTo = New System.Windows.Forms.Label()
        Me.DtpToDt = New System.Windows.Forms.DateTimePicker()
        Me.BtnShow = New System.Windows.Forms.Button()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.Pan_Rep = New Bp_Panel.Bp_Panel()
        Me.SuspendLayout()
        Me.LblHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblHead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblHead.Height = 32
        Me.LblHead.Name = "LblHead"
        Me.LblHead.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PanTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.LblFrom, Me.DtpFromDt, Me.LblTo, Me.DtpToDt, Me.BtnShow, Me.BtnExit})
        Me.PanTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanTop.Height = 34
        Me.PanTop.Name = "PanTop"
        Me.LblFrom.Text = "From"
        Me.LblFrom.Width = 40
        Me.LblFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblTo.Text = "To"
        Me.LblTo.Width = 30
        Me.LblTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DtpFromDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpFromDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpFromDt.Name = "DtpFromDt"
        Me.DtpFromDt.Width = 110
        Me.DtpToDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpToDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpToDt.Name = "DtpToDt"
        Me.DtpToDt.Width = 110
        Me.BtnShow.Name = "BtnShow"
        Me.BtnShow.Text = "F5 &Show"
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Text = "Esc E&xit"
        Me.Pan_Rep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pan_Rep.Name = "Pan_Rep"
        Me.ClientSize = New System.Drawing.Size(900, 550)
        Me.Controls.Add(Me.Pan_Rep)
        Me.Controls.Add(Me.PanTop)
        Me.Controls.Add(Me.LblHead)
        Me.KeyPreview = True
        Me.Name = "FrmRepBase"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LblHead As System.Windows.Forms.Label
    Friend WithEvents PanTop As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LblFrom As System.Windows.Forms.Label
    Friend WithEvents DtpFromDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblTo As System.Windows.Forms.Label
    Friend WithEvents DtpToDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents BtnShow As System.Windows.Forms.Button
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents Pan_Rep As Bp_Panel.Bp_Panel
End Class
