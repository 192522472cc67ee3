<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDlgBase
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
        Me.PanInputs = New System.Windows.Forms.FlowLayoutPanel()
        Me.PanButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.DgvList = New System.Windows.Forms.DataGridView()
        CType(Me.DgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.LblHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblHead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblHead.Height = 32
        Me.LblHead.Name = "LblHead"
        Me.LblHead.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PanInputs.AutoSize = True
        Me.PanInputs.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanInputs.Name = "PanInputs"
        Me.PanInputs.Padding = New System.Windows.Forms.Padding(4)
        Me.PanButtons.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnOk, Me.BtnCancel})
        Me.PanButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanButtons.Height = 34
        Me.PanButtons.Name = "PanButtons"
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Text = "F2 &Ok"
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Text = "Esc &Cancel"
        Me.DgvList.AllowUserToAddRows = False
        Me.DgvList.AllowUserToDeleteRows = False
        Me.DgvList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DgvList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvList.Name = "DgvList"
        Me.DgvList.ReadOnly = True
        Me.DgvList.RowHeadersVisible = False
        Me.DgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvList.Visible = False
        Me.ClientSize = New System.Drawing.Size(640, 400)
        Me.Controls.Add(Me.DgvList)
        Me.Controls.Add(Me.PanButtons)
        Me.Controls.Add(Me.PanInputs)
        Me.Controls.Add(Me.LblHead)
        Me.KeyPreview = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "FrmDlgBase"
        CType(Me.DgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents LblHead As System.Windows.Forms.Label
    Friend WithEvents PanInputs As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PanButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents DgvList As System.Windows.Forms.DataGridView
End Class
