<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGridEditBase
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
        Me.PanButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.DgvEdit = New System.Windows.Forms.DataGridView()
        CType(Me.DgvEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.LblHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblHead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblHead.Height = 32
        Me.LblHead.Name = "LblHead"
        Me.LblHead.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PanButtons.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnSave, Me.BtnExit})
        Me.PanButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanButtons.Height = 34
        Me.PanButtons.Name = "PanButtons"
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Text = "F2 &Save"
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Text = "Esc E&xit"
        Me.DgvEdit.AllowUserToAddRows = False
        Me.DgvEdit.AllowUserToDeleteRows = False
        Me.DgvEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvEdit.Name = "DgvEdit"
        Me.DgvEdit.RowHeadersVisible = False
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.DgvEdit)
        Me.Controls.Add(Me.PanButtons)
        Me.Controls.Add(Me.LblHead)
        Me.KeyPreview = True
        Me.Name = "FrmGridEditBase"
        CType(Me.DgvEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LblHead As System.Windows.Forms.Label
    Friend WithEvents PanButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents DgvEdit As System.Windows.Forms.DataGridView
End Class
